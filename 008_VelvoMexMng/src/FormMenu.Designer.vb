<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMenu
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabSection As System.Windows.Forms.TabPage
    Friend WithEvents TabUser As System.Windows.Forms.TabPage
    Friend WithEvents TabData As System.Windows.Forms.TabPage
    Friend WithEvents TabControl As System.Windows.Forms.TabPage
    Friend WithEvents TabLog As System.Windows.Forms.TabPage
    Friend WithEvents ButtonSectionCSVAppend As System.Windows.Forms.Button
    Friend WithEvents ButtonSectionCSVALL As System.Windows.Forms.Button
    Friend WithEvents ButtonSectionMamualEntry As System.Windows.Forms.Button
    Friend WithEvents ButtonSectionEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonSectionDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonIndSectionEntry As System.Windows.Forms.Button
    Friend WithEvents ButtonIndSectionEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonIndSectionDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonUserCSVALL As System.Windows.Forms.Button
    Friend WithEvents ButtonUserEdit As System.Windows.Forms.Button
    Friend WithEvents ButtonUserManualEntry As System.Windows.Forms.Button
    Friend WithEvents ButtonUserDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonReaderChange As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonDeleteRecover As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonExpireDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonExpireDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonExpireRecover As System.Windows.Forms.Button
    Friend WithEvents ButtonDeleteDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonTotalyDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonDBInitialize As System.Windows.Forms.Button
    Friend WithEvents ButtonDBCleanUp As System.Windows.Forms.Button
    Friend WithEvents ButtonLoginControl As System.Windows.Forms.Button
    Friend WithEvents ButtonLoginRef As System.Windows.Forms.Button
    Friend WithEvents ButtonDBBackUp As System.Windows.Forms.Button
    Friend WithEvents ButtonTimerOperationDef As System.Windows.Forms.Button
    Friend WithEvents ButtonLogTimeLomitDay As System.Windows.Forms.Button
    Friend WithEvents ButtonTimeLimitDate As System.Windows.Forms.Button
    Friend WithEvents ButtonSelfEntry As System.Windows.Forms.Button
    Friend WithEvents ButtonMailNoticeChange As System.Windows.Forms.Button
    Friend WithEvents ButtonIndSectionMOdeChange As System.Windows.Forms.Button
    Friend WithEvents ButtonSectionModeChange As System.Windows.Forms.Button
    Friend WithEvents ButtonTotalModeChange As System.Windows.Forms.Button
    Friend WithEvents ButtonLoggingKind As System.Windows.Forms.Button
    Friend WithEvents ButtonLogOutTimeChange As System.Windows.Forms.Button
    Friend WithEvents ButtonReadControl As System.Windows.Forms.Button
    Friend WithEvents ButtonExpiredData As System.Windows.Forms.Button
    Friend WithEvents ButtonLogClear As System.Windows.Forms.Button
    Friend WithEvents ButtonLogFileOut As System.Windows.Forms.Button
    Friend WithEvents ButtonLogPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonLogDisp As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DDTPTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents DDTPFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents RbTermAppoint As System.Windows.Forms.RadioButton
    Friend WithEvents RbTermAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxUID As System.Windows.Forms.TextBox
    Friend WithEvents RbUID As System.Windows.Forms.RadioButton
    Friend WithEvents RbAll As System.Windows.Forms.RadioButton
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents 終了XToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ヘルプHF1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョンAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonMatchingCheck As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonUserCSVAppend As System.Windows.Forms.Button
    Friend WithEvents OfdCSV As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonControlInfoDisp As System.Windows.Forms.Button
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ButtonUserInfoDef As System.Windows.Forms.Button
    Friend WithEvents 登録RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ButtonTransfer As System.Windows.Forms.Button
    Friend WithEvents RbSys As System.Windows.Forms.RadioButton
    Friend WithEvents dlgCommonDialogSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ButtonRightMethod As System.Windows.Forms.Button
    Friend WithEvents ButtonNoActionTimeOut As System.Windows.Forms.Button
    Friend WithEvents ButtonNoAuthSectDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonAbsDel As System.Windows.Forms.Button
    Friend WithEvents ButtonStat As System.Windows.Forms.Button
End Class
