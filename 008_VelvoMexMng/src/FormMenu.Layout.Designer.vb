Partial Class FormMenu
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMenu))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabSection = New System.Windows.Forms.TabPage
        Me.ButtonNoAuthSectDisp = New System.Windows.Forms.Button
        Me.ButtonMatchingCheck = New System.Windows.Forms.Button
        Me.ButtonIndSectionEdit = New System.Windows.Forms.Button
        Me.ButtonIndSectionDisp = New System.Windows.Forms.Button
        Me.ButtonSectionDisp = New System.Windows.Forms.Button
        Me.ButtonIndSectionEntry = New System.Windows.Forms.Button
        Me.ButtonSectionEdit = New System.Windows.Forms.Button
        Me.ButtonSectionMamualEntry = New System.Windows.Forms.Button
        Me.ButtonSectionCSVAppend = New System.Windows.Forms.Button
        Me.ButtonSectionCSVALL = New System.Windows.Forms.Button
        Me.TabUser = New System.Windows.Forms.TabPage
        Me.ButtonTransfer = New System.Windows.Forms.Button
        Me.ButtonUserCSVAppend = New System.Windows.Forms.Button
        Me.ButtonUserDisp = New System.Windows.Forms.Button
        Me.ButtonUserManualEntry = New System.Windows.Forms.Button
        Me.ButtonUserEdit = New System.Windows.Forms.Button
        Me.ButtonUserCSVALL = New System.Windows.Forms.Button
        Me.TabData = New System.Windows.Forms.TabPage
        Me.ButtonStat = New System.Windows.Forms.Button
        Me.ButtonAbsDel = New System.Windows.Forms.Button
        Me.ButtonLoginControl = New System.Windows.Forms.Button
        Me.ButtonLoginRef = New System.Windows.Forms.Button
        Me.ButtonDBBackUp = New System.Windows.Forms.Button
        Me.ButtonDBInitialize = New System.Windows.Forms.Button
        Me.ButtonDBCleanUp = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.ButtonExpireDisp = New System.Windows.Forms.Button
        Me.ButtonExpireDelete = New System.Windows.Forms.Button
        Me.ButtonExpireRecover = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ButtonDeleteDisp = New System.Windows.Forms.Button
        Me.ButtonTotalyDelete = New System.Windows.Forms.Button
        Me.ButtonDeleteRecover = New System.Windows.Forms.Button
        Me.ButtonReaderChange = New System.Windows.Forms.Button
        Me.TabControl = New System.Windows.Forms.TabPage
        Me.ButtonNoActionTimeOut = New System.Windows.Forms.Button
        Me.ButtonRightMethod = New System.Windows.Forms.Button
        Me.ButtonUserInfoDef = New System.Windows.Forms.Button
        Me.ButtonControlInfoDisp = New System.Windows.Forms.Button
        Me.ButtonLoggingKind = New System.Windows.Forms.Button
        Me.ButtonLogOutTimeChange = New System.Windows.Forms.Button
        Me.ButtonReadControl = New System.Windows.Forms.Button
        Me.ButtonExpiredData = New System.Windows.Forms.Button
        Me.ButtonTimerOperationDef = New System.Windows.Forms.Button
        Me.ButtonLogTimeLomitDay = New System.Windows.Forms.Button
        Me.ButtonTimeLimitDate = New System.Windows.Forms.Button
        Me.ButtonSelfEntry = New System.Windows.Forms.Button
        Me.ButtonMailNoticeChange = New System.Windows.Forms.Button
        Me.ButtonIndSectionMOdeChange = New System.Windows.Forms.Button
        Me.ButtonSectionModeChange = New System.Windows.Forms.Button
        Me.ButtonTotalModeChange = New System.Windows.Forms.Button
        Me.TabLog = New System.Windows.Forms.TabPage
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RbSys = New System.Windows.Forms.RadioButton
        Me.TextBoxUID = New System.Windows.Forms.TextBox
        Me.RbUID = New System.Windows.Forms.RadioButton
        Me.RbAll = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.DDTPTo = New System.Windows.Forms.DateTimePicker
        Me.DDTPFrom = New System.Windows.Forms.DateTimePicker
        Me.RbTermAppoint = New System.Windows.Forms.RadioButton
        Me.RbTermAll = New System.Windows.Forms.RadioButton
        Me.ButtonLogClear = New System.Windows.Forms.Button
        Me.ButtonLogFileOut = New System.Windows.Forms.Button
        Me.ButtonLogPrint = New System.Windows.Forms.Button
        Me.ButtonLogDisp = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.終了XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHF1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.登録RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.バージョンAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ButtonEnd = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OfdCSV = New System.Windows.Forms.OpenFileDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PrintPreviewDialog1 = New System.Windows.Forms.PrintPreviewDialog
        Me.dlgCommonDialogSave = New System.Windows.Forms.SaveFileDialog
        Me.TabControl1.SuspendLayout()
        Me.TabSection.SuspendLayout()
        Me.TabUser.SuspendLayout()
        Me.TabData.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabLog.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabSection)
        Me.TabControl1.Controls.Add(Me.TabUser)
        Me.TabControl1.Controls.Add(Me.TabData)
        Me.TabControl1.Controls.Add(Me.TabControl)
        Me.TabControl1.Controls.Add(Me.TabLog)
        Me.TabControl1.Location = New System.Drawing.Point(0, 29)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(494, 385)
        Me.TabControl1.TabIndex = 0
        '
        'TabSection
        '
        Me.TabSection.Controls.Add(Me.ButtonNoAuthSectDisp)
        Me.TabSection.Controls.Add(Me.ButtonMatchingCheck)
        Me.TabSection.Controls.Add(Me.ButtonIndSectionEdit)
        Me.TabSection.Controls.Add(Me.ButtonIndSectionDisp)
        Me.TabSection.Controls.Add(Me.ButtonSectionDisp)
        Me.TabSection.Controls.Add(Me.ButtonIndSectionEntry)
        Me.TabSection.Controls.Add(Me.ButtonSectionEdit)
        Me.TabSection.Controls.Add(Me.ButtonSectionMamualEntry)
        Me.TabSection.Controls.Add(Me.ButtonSectionCSVAppend)
        Me.TabSection.Controls.Add(Me.ButtonSectionCSVALL)
        Me.TabSection.Location = New System.Drawing.Point(4, 21)
        Me.TabSection.Name = "TabSection"
        Me.TabSection.Padding = New System.Windows.Forms.Padding(3)
        Me.TabSection.Size = New System.Drawing.Size(486, 360)
        Me.TabSection.TabIndex = 0
        Me.TabSection.Text = "セクション情報"
        Me.TabSection.UseVisualStyleBackColor = True
        '
        'ButtonNoAuthSectDisp
        '
        Me.ButtonNoAuthSectDisp.Location = New System.Drawing.Point(269, 223)
        Me.ButtonNoAuthSectDisp.Name = "ButtonNoAuthSectDisp"
        Me.ButtonNoAuthSectDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonNoAuthSectDisp.TabIndex = 9
        Me.ButtonNoAuthSectDisp.Text = "送信権限なしセクション表示方法"
        Me.ToolTip1.SetToolTip(Me.ButtonNoAuthSectDisp, "送信権限のないセクションをセクションツリーで見せるかどうかを変更します。")
        Me.ButtonNoAuthSectDisp.UseVisualStyleBackColor = True
        '
        'ButtonMatchingCheck
        '
        Me.ButtonMatchingCheck.Location = New System.Drawing.Point(269, 173)
        Me.ButtonMatchingCheck.Name = "ButtonMatchingCheck"
        Me.ButtonMatchingCheck.Size = New System.Drawing.Size(198, 26)
        Me.ButtonMatchingCheck.TabIndex = 8
        Me.ButtonMatchingCheck.Text = "所属セクションチェック"
        Me.ToolTip1.SetToolTip(Me.ButtonMatchingCheck, "登録されていないセクションに所属しているユーザが」いるかどうかチェックします。")
        Me.ButtonMatchingCheck.UseVisualStyleBackColor = True
        '
        'ButtonIndSectionEdit
        '
        Me.ButtonIndSectionEdit.Location = New System.Drawing.Point(269, 73)
        Me.ButtonIndSectionEdit.Name = "ButtonIndSectionEdit"
        Me.ButtonIndSectionEdit.Size = New System.Drawing.Size(198, 26)
        Me.ButtonIndSectionEdit.TabIndex = 6
        Me.ButtonIndSectionEdit.Text = "独立セクション編集（編集、削除)"
        Me.ToolTip1.SetToolTip(Me.ButtonIndSectionEdit, "登録されている独立セクション情報を画面から編集、削除します。")
        Me.ButtonIndSectionEdit.UseVisualStyleBackColor = True
        '
        'ButtonIndSectionDisp
        '
        Me.ButtonIndSectionDisp.Location = New System.Drawing.Point(269, 123)
        Me.ButtonIndSectionDisp.Name = "ButtonIndSectionDisp"
        Me.ButtonIndSectionDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonIndSectionDisp.TabIndex = 7
        Me.ButtonIndSectionDisp.Text = "独立セクション表示、印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonIndSectionDisp, "登録されている独立セクション情報を表示、印刷します。")
        Me.ButtonIndSectionDisp.UseVisualStyleBackColor = True
        '
        'ButtonSectionDisp
        '
        Me.ButtonSectionDisp.Location = New System.Drawing.Point(15, 223)
        Me.ButtonSectionDisp.Name = "ButtonSectionDisp"
        Me.ButtonSectionDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSectionDisp.TabIndex = 4
        Me.ButtonSectionDisp.Text = "セクション表示、印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonSectionDisp, "登録されているセクション情報を表示、印刷します。")
        Me.ButtonSectionDisp.UseVisualStyleBackColor = True
        '
        'ButtonIndSectionEntry
        '
        Me.ButtonIndSectionEntry.Location = New System.Drawing.Point(269, 23)
        Me.ButtonIndSectionEntry.Name = "ButtonIndSectionEntry"
        Me.ButtonIndSectionEntry.Size = New System.Drawing.Size(198, 26)
        Me.ButtonIndSectionEntry.TabIndex = 5
        Me.ButtonIndSectionEntry.Text = "独立セクション登録"
        Me.ToolTip1.SetToolTip(Me.ButtonIndSectionEntry, "独立セクション情報を画面から個別に登録します。")
        Me.ButtonIndSectionEntry.UseVisualStyleBackColor = True
        '
        'ButtonSectionEdit
        '
        Me.ButtonSectionEdit.Location = New System.Drawing.Point(15, 173)
        Me.ButtonSectionEdit.Name = "ButtonSectionEdit"
        Me.ButtonSectionEdit.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSectionEdit.TabIndex = 3
        Me.ButtonSectionEdit.Text = "セクション編集（編集、削除)"
        Me.ToolTip1.SetToolTip(Me.ButtonSectionEdit, "登録されているセクション情報を画面から編集、削除します。")
        Me.ButtonSectionEdit.UseVisualStyleBackColor = True
        '
        'ButtonSectionMamualEntry
        '
        Me.ButtonSectionMamualEntry.Location = New System.Drawing.Point(15, 123)
        Me.ButtonSectionMamualEntry.Name = "ButtonSectionMamualEntry"
        Me.ButtonSectionMamualEntry.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSectionMamualEntry.TabIndex = 2
        Me.ButtonSectionMamualEntry.Text = "セクション登録（個別追加登録)"
        Me.ToolTip1.SetToolTip(Me.ButtonSectionMamualEntry, "セクション情報を画面から個別に登録します。")
        Me.ButtonSectionMamualEntry.UseVisualStyleBackColor = True
        '
        'ButtonSectionCSVAppend
        '
        Me.ButtonSectionCSVAppend.Location = New System.Drawing.Point(15, 73)
        Me.ButtonSectionCSVAppend.Name = "ButtonSectionCSVAppend"
        Me.ButtonSectionCSVAppend.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSectionCSVAppend.TabIndex = 1
        Me.ButtonSectionCSVAppend.Text = "セクション登録（CSV一括追加登録)"
        Me.ToolTip1.SetToolTip(Me.ButtonSectionCSVAppend, "セクション情報をCSVファイルで読み込み、現在のセクション情報に追加します。")
        Me.ButtonSectionCSVAppend.UseVisualStyleBackColor = True
        '
        'ButtonSectionCSVALL
        '
        Me.ButtonSectionCSVALL.Location = New System.Drawing.Point(15, 23)
        Me.ButtonSectionCSVALL.Name = "ButtonSectionCSVALL"
        Me.ButtonSectionCSVALL.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSectionCSVALL.TabIndex = 0
        Me.ButtonSectionCSVALL.Text = "セクション登録（CSV一括新規登録)"
        Me.ToolTip1.SetToolTip(Me.ButtonSectionCSVALL, "セクション情報をCSVファイルで読み込み、新規に作り直します。")
        Me.ButtonSectionCSVALL.UseVisualStyleBackColor = True
        '
        'TabUser
        '
        Me.TabUser.Controls.Add(Me.ButtonTransfer)
        Me.TabUser.Controls.Add(Me.ButtonUserCSVAppend)
        Me.TabUser.Controls.Add(Me.ButtonUserDisp)
        Me.TabUser.Controls.Add(Me.ButtonUserManualEntry)
        Me.TabUser.Controls.Add(Me.ButtonUserEdit)
        Me.TabUser.Controls.Add(Me.ButtonUserCSVALL)
        Me.TabUser.Location = New System.Drawing.Point(4, 21)
        Me.TabUser.Name = "TabUser"
        Me.TabUser.Padding = New System.Windows.Forms.Padding(3)
        Me.TabUser.Size = New System.Drawing.Size(486, 360)
        Me.TabUser.TabIndex = 1
        Me.TabUser.Text = "ユーザ情報"
        Me.TabUser.UseVisualStyleBackColor = True
        '
        'ButtonTransfer
        '
        Me.ButtonTransfer.Location = New System.Drawing.Point(269, 23)
        Me.ButtonTransfer.Name = "ButtonTransfer"
        Me.ButtonTransfer.Size = New System.Drawing.Size(198, 26)
        Me.ButtonTransfer.TabIndex = 6
        Me.ButtonTransfer.Text = "ユーザ異動"
        Me.ToolTip1.SetToolTip(Me.ButtonTransfer, "指定されたセクションに所属するメンバーを異動します。")
        Me.ButtonTransfer.UseVisualStyleBackColor = True
        '
        'ButtonUserCSVAppend
        '
        Me.ButtonUserCSVAppend.Location = New System.Drawing.Point(15, 73)
        Me.ButtonUserCSVAppend.Name = "ButtonUserCSVAppend"
        Me.ButtonUserCSVAppend.Size = New System.Drawing.Size(198, 26)
        Me.ButtonUserCSVAppend.TabIndex = 2
        Me.ButtonUserCSVAppend.Text = "ユーザ登録（CSV一括追加登録)"
        Me.ToolTip1.SetToolTip(Me.ButtonUserCSVAppend, "ユーザ情報をCSVファイルで読み込み、現在のセクション情報に追加します。")
        Me.ButtonUserCSVAppend.UseVisualStyleBackColor = True
        '
        'ButtonUserDisp
        '
        Me.ButtonUserDisp.Location = New System.Drawing.Point(15, 223)
        Me.ButtonUserDisp.Name = "ButtonUserDisp"
        Me.ButtonUserDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonUserDisp.TabIndex = 5
        Me.ButtonUserDisp.Text = "ユーザ表示、印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonUserDisp, "登録されているユーザ情報を表示、印刷します。")
        Me.ButtonUserDisp.UseVisualStyleBackColor = True
        '
        'ButtonUserManualEntry
        '
        Me.ButtonUserManualEntry.Location = New System.Drawing.Point(15, 123)
        Me.ButtonUserManualEntry.Name = "ButtonUserManualEntry"
        Me.ButtonUserManualEntry.Size = New System.Drawing.Size(198, 26)
        Me.ButtonUserManualEntry.TabIndex = 3
        Me.ButtonUserManualEntry.Text = "ユーザ登録（個別追加登録)"
        Me.ToolTip1.SetToolTip(Me.ButtonUserManualEntry, "ユーザ情報を画面から個別に登録します。")
        Me.ButtonUserManualEntry.UseVisualStyleBackColor = True
        '
        'ButtonUserEdit
        '
        Me.ButtonUserEdit.Location = New System.Drawing.Point(15, 173)
        Me.ButtonUserEdit.Name = "ButtonUserEdit"
        Me.ButtonUserEdit.Size = New System.Drawing.Size(198, 26)
        Me.ButtonUserEdit.TabIndex = 4
        Me.ButtonUserEdit.Text = "ユーザ編集（編集、削除）"
        Me.ToolTip1.SetToolTip(Me.ButtonUserEdit, "登録されているユーザ情報を画面から編集、削除します。")
        Me.ButtonUserEdit.UseVisualStyleBackColor = True
        '
        'ButtonUserCSVALL
        '
        Me.ButtonUserCSVALL.Location = New System.Drawing.Point(15, 23)
        Me.ButtonUserCSVALL.Name = "ButtonUserCSVALL"
        Me.ButtonUserCSVALL.Size = New System.Drawing.Size(198, 26)
        Me.ButtonUserCSVALL.TabIndex = 1
        Me.ButtonUserCSVALL.Text = "ユーザ登録（CSV一括新規登録)"
        Me.ToolTip1.SetToolTip(Me.ButtonUserCSVALL, "ユーザ情報をCSVファイルで読み込み、新規に作り直します。")
        Me.ButtonUserCSVALL.UseVisualStyleBackColor = True
        '
        'TabData
        '
        Me.TabData.Controls.Add(Me.ButtonStat)
        Me.TabData.Controls.Add(Me.ButtonAbsDel)
        Me.TabData.Controls.Add(Me.ButtonLoginControl)
        Me.TabData.Controls.Add(Me.ButtonLoginRef)
        Me.TabData.Controls.Add(Me.ButtonDBBackUp)
        Me.TabData.Controls.Add(Me.ButtonDBInitialize)
        Me.TabData.Controls.Add(Me.ButtonDBCleanUp)
        Me.TabData.Controls.Add(Me.GroupBox2)
        Me.TabData.Controls.Add(Me.GroupBox1)
        Me.TabData.Controls.Add(Me.ButtonReaderChange)
        Me.TabData.Location = New System.Drawing.Point(4, 21)
        Me.TabData.Name = "TabData"
        Me.TabData.Size = New System.Drawing.Size(486, 360)
        Me.TabData.TabIndex = 2
        Me.TabData.Text = "データメンテナンス"
        Me.TabData.UseVisualStyleBackColor = True
        '
        'ButtonStat
        '
        Me.ButtonStat.Location = New System.Drawing.Point(21, 203)
        Me.ButtonStat.Name = "ButtonStat"
        Me.ButtonStat.Size = New System.Drawing.Size(198, 26)
        Me.ButtonStat.TabIndex = 9
        Me.ButtonStat.Text = "データ統計情報表示"
        Me.ToolTip1.SetToolTip(Me.ButtonStat, "格納されている伝達情報の統計情報を表示します。")
        Me.ButtonStat.UseVisualStyleBackColor = True
        '
        'ButtonAbsDel
        '
        Me.ButtonAbsDel.Location = New System.Drawing.Point(262, 323)
        Me.ButtonAbsDel.Name = "ButtonAbsDel"
        Me.ButtonAbsDel.Size = New System.Drawing.Size(198, 26)
        Me.ButtonAbsDel.TabIndex = 16
        Me.ButtonAbsDel.Text = "無期限データ強制削除"
        Me.ToolTip1.SetToolTip(Me.ButtonAbsDel, "指定した閲覧期限が無制限の伝達情報を強制的に削除します。")
        Me.ButtonAbsDel.UseVisualStyleBackColor = True
        '
        'ButtonLoginControl
        '
        Me.ButtonLoginControl.Location = New System.Drawing.Point(262, 283)
        Me.ButtonLoginControl.Name = "ButtonLoginControl"
        Me.ButtonLoginControl.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLoginControl.TabIndex = 15
        Me.ButtonLoginControl.Text = "ログイン制御"
        Me.ToolTip1.SetToolTip(Me.ButtonLoginControl, "新規ログイン禁止、許可の状態を変更します。")
        Me.ButtonLoginControl.UseVisualStyleBackColor = True
        '
        'ButtonLoginRef
        '
        Me.ButtonLoginRef.Location = New System.Drawing.Point(262, 243)
        Me.ButtonLoginRef.Name = "ButtonLoginRef"
        Me.ButtonLoginRef.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLoginRef.TabIndex = 14
        Me.ButtonLoginRef.Text = "ログインステータス照合"
        Me.ToolTip1.SetToolTip(Me.ButtonLoginRef, "オンライン／オフラインの状態を確認します。")
        Me.ButtonLoginRef.UseVisualStyleBackColor = True
        '
        'ButtonDBBackUp
        '
        Me.ButtonDBBackUp.Location = New System.Drawing.Point(262, 203)
        Me.ButtonDBBackUp.Name = "ButtonDBBackUp"
        Me.ButtonDBBackUp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonDBBackUp.TabIndex = 13
        Me.ButtonDBBackUp.Text = "DBバックアップ、リストア"
        Me.ToolTip1.SetToolTip(Me.ButtonDBBackUp, "データベースをバックアップ、リストアします。")
        Me.ButtonDBBackUp.UseVisualStyleBackColor = True
        '
        'ButtonDBInitialize
        '
        Me.ButtonDBInitialize.Location = New System.Drawing.Point(21, 323)
        Me.ButtonDBInitialize.Name = "ButtonDBInitialize"
        Me.ButtonDBInitialize.Size = New System.Drawing.Size(198, 26)
        Me.ButtonDBInitialize.TabIndex = 12
        Me.ButtonDBInitialize.Text = "DB初期化"
        Me.ToolTip1.SetToolTip(Me.ButtonDBInitialize, "データベースを初期化します。")
        Me.ButtonDBInitialize.UseVisualStyleBackColor = True
        '
        'ButtonDBCleanUp
        '
        Me.ButtonDBCleanUp.Location = New System.Drawing.Point(21, 283)
        Me.ButtonDBCleanUp.Name = "ButtonDBCleanUp"
        Me.ButtonDBCleanUp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonDBCleanUp.TabIndex = 11
        Me.ButtonDBCleanUp.Text = "DBクリーンアップ"
        Me.ToolTip1.SetToolTip(Me.ButtonDBCleanUp, "データベースをクリーンアップします。")
        Me.ButtonDBCleanUp.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ButtonExpireDisp)
        Me.GroupBox2.Controls.Add(Me.ButtonExpireDelete)
        Me.GroupBox2.Controls.Add(Me.ButtonExpireRecover)
        Me.GroupBox2.Location = New System.Drawing.Point(256, 23)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(216, 166)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "期限切れデータメンテナンス"
        '
        'ButtonExpireDisp
        '
        Me.ButtonExpireDisp.Location = New System.Drawing.Point(6, 123)
        Me.ButtonExpireDisp.Name = "ButtonExpireDisp"
        Me.ButtonExpireDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonExpireDisp.TabIndex = 8
        Me.ButtonExpireDisp.Text = "表示、印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonExpireDisp, "期限切れデータを表示、印刷します。")
        Me.ButtonExpireDisp.UseVisualStyleBackColor = True
        '
        'ButtonExpireDelete
        '
        Me.ButtonExpireDelete.Location = New System.Drawing.Point(6, 75)
        Me.ButtonExpireDelete.Name = "ButtonExpireDelete"
        Me.ButtonExpireDelete.Size = New System.Drawing.Size(198, 26)
        Me.ButtonExpireDelete.TabIndex = 7
        Me.ButtonExpireDelete.Text = "本削除"
        Me.ToolTip1.SetToolTip(Me.ButtonExpireDelete, "期限切れデータを完全に削除します。")
        Me.ButtonExpireDelete.UseVisualStyleBackColor = True
        '
        'ButtonExpireRecover
        '
        Me.ButtonExpireRecover.Location = New System.Drawing.Point(6, 28)
        Me.ButtonExpireRecover.Name = "ButtonExpireRecover"
        Me.ButtonExpireRecover.Size = New System.Drawing.Size(198, 26)
        Me.ButtonExpireRecover.TabIndex = 6
        Me.ButtonExpireRecover.Text = "復旧"
        Me.ToolTip1.SetToolTip(Me.ButtonExpireRecover, "期限切れデータを復旧します。")
        Me.ButtonExpireRecover.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ButtonDeleteDisp)
        Me.GroupBox1.Controls.Add(Me.ButtonTotalyDelete)
        Me.GroupBox1.Controls.Add(Me.ButtonDeleteRecover)
        Me.GroupBox1.Location = New System.Drawing.Point(15, 23)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(216, 166)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "仮削除データメンテナンス"
        '
        'ButtonDeleteDisp
        '
        Me.ButtonDeleteDisp.Location = New System.Drawing.Point(6, 123)
        Me.ButtonDeleteDisp.Name = "ButtonDeleteDisp"
        Me.ButtonDeleteDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonDeleteDisp.TabIndex = 4
        Me.ButtonDeleteDisp.Text = "表示、印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonDeleteDisp, "仮削除データを表示、印刷します。")
        Me.ButtonDeleteDisp.UseVisualStyleBackColor = True
        '
        'ButtonTotalyDelete
        '
        Me.ButtonTotalyDelete.Location = New System.Drawing.Point(6, 75)
        Me.ButtonTotalyDelete.Name = "ButtonTotalyDelete"
        Me.ButtonTotalyDelete.Size = New System.Drawing.Size(198, 26)
        Me.ButtonTotalyDelete.TabIndex = 3
        Me.ButtonTotalyDelete.Text = "本削除"
        Me.ToolTip1.SetToolTip(Me.ButtonTotalyDelete, "仮削除データを完全に削除します。")
        Me.ButtonTotalyDelete.UseVisualStyleBackColor = True
        '
        'ButtonDeleteRecover
        '
        Me.ButtonDeleteRecover.Location = New System.Drawing.Point(6, 28)
        Me.ButtonDeleteRecover.Name = "ButtonDeleteRecover"
        Me.ButtonDeleteRecover.Size = New System.Drawing.Size(198, 26)
        Me.ButtonDeleteRecover.TabIndex = 2
        Me.ButtonDeleteRecover.Text = "復旧"
        Me.ToolTip1.SetToolTip(Me.ButtonDeleteRecover, "仮削除データを復旧します。")
        Me.ButtonDeleteRecover.UseVisualStyleBackColor = True
        '
        'ButtonReaderChange
        '
        Me.ButtonReaderChange.Location = New System.Drawing.Point(21, 243)
        Me.ButtonReaderChange.Name = "ButtonReaderChange"
        Me.ButtonReaderChange.Size = New System.Drawing.Size(198, 26)
        Me.ButtonReaderChange.TabIndex = 10
        Me.ButtonReaderChange.Text = "閲覧者変更"
        Me.ToolTip1.SetToolTip(Me.ButtonReaderChange, "伝達情報の閲覧者を変更します。")
        Me.ButtonReaderChange.UseVisualStyleBackColor = True
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.ButtonNoActionTimeOut)
        Me.TabControl.Controls.Add(Me.ButtonRightMethod)
        Me.TabControl.Controls.Add(Me.ButtonUserInfoDef)
        Me.TabControl.Controls.Add(Me.ButtonControlInfoDisp)
        Me.TabControl.Controls.Add(Me.ButtonLoggingKind)
        Me.TabControl.Controls.Add(Me.ButtonLogOutTimeChange)
        Me.TabControl.Controls.Add(Me.ButtonReadControl)
        Me.TabControl.Controls.Add(Me.ButtonExpiredData)
        Me.TabControl.Controls.Add(Me.ButtonTimerOperationDef)
        Me.TabControl.Controls.Add(Me.ButtonLogTimeLomitDay)
        Me.TabControl.Controls.Add(Me.ButtonTimeLimitDate)
        Me.TabControl.Controls.Add(Me.ButtonSelfEntry)
        Me.TabControl.Controls.Add(Me.ButtonMailNoticeChange)
        Me.TabControl.Controls.Add(Me.ButtonIndSectionMOdeChange)
        Me.TabControl.Controls.Add(Me.ButtonSectionModeChange)
        Me.TabControl.Controls.Add(Me.ButtonTotalModeChange)
        Me.TabControl.Location = New System.Drawing.Point(4, 21)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.Size = New System.Drawing.Size(486, 360)
        Me.TabControl.TabIndex = 4
        Me.TabControl.Text = "コントロール情報"
        Me.TabControl.UseVisualStyleBackColor = True
        '
        'ButtonNoActionTimeOut
        '
        Me.ButtonNoActionTimeOut.Location = New System.Drawing.Point(269, 190)
        Me.ButtonNoActionTimeOut.Name = "ButtonNoActionTimeOut"
        Me.ButtonNoActionTimeOut.Size = New System.Drawing.Size(198, 26)
        Me.ButtonNoActionTimeOut.TabIndex = 14
        Me.ButtonNoActionTimeOut.Text = "ノーアクションタイムアウト時間変更"
        Me.ToolTip1.SetToolTip(Me.ButtonNoActionTimeOut, "ノーアクション時のタイムアウト時間を変更します。")
        Me.ButtonNoActionTimeOut.UseVisualStyleBackColor = True
        '
        'ButtonRightMethod
        '
        Me.ButtonRightMethod.Location = New System.Drawing.Point(15, 58)
        Me.ButtonRightMethod.Name = "ButtonRightMethod"
        Me.ButtonRightMethod.Size = New System.Drawing.Size(198, 26)
        Me.ButtonRightMethod.TabIndex = 3
        Me.ButtonRightMethod.Text = "送信権限指定方法変更"
        Me.ToolTip1.SetToolTip(Me.ButtonRightMethod, "伝達情報の送信権限の指定方法を変更します。")
        Me.ButtonRightMethod.UseVisualStyleBackColor = True
        '
        'ButtonUserInfoDef
        '
        Me.ButtonUserInfoDef.Location = New System.Drawing.Point(269, 322)
        Me.ButtonUserInfoDef.Name = "ButtonUserInfoDef"
        Me.ButtonUserInfoDef.Size = New System.Drawing.Size(198, 26)
        Me.ButtonUserInfoDef.TabIndex = 17
        Me.ButtonUserInfoDef.Text = "ユーザ情報必須項目変更"
        Me.ToolTip1.SetToolTip(Me.ButtonUserInfoDef, "ユーザ情報登録時の必須項目を変更します。")
        Me.ButtonUserInfoDef.UseVisualStyleBackColor = True
        '
        'ButtonControlInfoDisp
        '
        Me.ButtonControlInfoDisp.Location = New System.Drawing.Point(269, 278)
        Me.ButtonControlInfoDisp.Name = "ButtonControlInfoDisp"
        Me.ButtonControlInfoDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonControlInfoDisp.TabIndex = 16
        Me.ButtonControlInfoDisp.Text = "コントロール情報表示、印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonControlInfoDisp, "コントロール情報を表示、印刷します。")
        Me.ButtonControlInfoDisp.UseVisualStyleBackColor = True
        '
        'ButtonLoggingKind
        '
        Me.ButtonLoggingKind.Location = New System.Drawing.Point(269, 234)
        Me.ButtonLoggingKind.Name = "ButtonLoggingKind"
        Me.ButtonLoggingKind.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLoggingKind.TabIndex = 15
        Me.ButtonLoggingKind.Text = "ログ取得情報変更"
        Me.ToolTip1.SetToolTip(Me.ButtonLoggingKind, "ログを取得する項目を変更します。")
        Me.ButtonLoggingKind.UseVisualStyleBackColor = True
        '
        'ButtonLogOutTimeChange
        '
        Me.ButtonLogOutTimeChange.Location = New System.Drawing.Point(269, 146)
        Me.ButtonLogOutTimeChange.Name = "ButtonLogOutTimeChange"
        Me.ButtonLogOutTimeChange.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLogOutTimeChange.TabIndex = 13
        Me.ButtonLogOutTimeChange.Text = "ログインタイムアウト時間変更"
        Me.ToolTip1.SetToolTip(Me.ButtonLogOutTimeChange, "ログイン制限時間を変更します。")
        Me.ButtonLogOutTimeChange.UseVisualStyleBackColor = True
        '
        'ButtonReadControl
        '
        Me.ButtonReadControl.Location = New System.Drawing.Point(269, 102)
        Me.ButtonReadControl.Name = "ButtonReadControl"
        Me.ButtonReadControl.Size = New System.Drawing.Size(198, 26)
        Me.ButtonReadControl.TabIndex = 12
        Me.ButtonReadControl.Text = "閲覧制限変更"
        Me.ToolTip1.SetToolTip(Me.ButtonReadControl, "所属が変わったときに旧所属宛の伝達情報の閲覧を許可／不許可を変更します。")
        Me.ButtonReadControl.UseVisualStyleBackColor = True
        '
        'ButtonExpiredData
        '
        Me.ButtonExpiredData.Location = New System.Drawing.Point(269, 58)
        Me.ButtonExpiredData.Name = "ButtonExpiredData"
        Me.ButtonExpiredData.Size = New System.Drawing.Size(198, 26)
        Me.ButtonExpiredData.TabIndex = 11
        Me.ButtonExpiredData.Text = "期限切れデータ表示方法変更"
        Me.ToolTip1.SetToolTip(Me.ButtonExpiredData, "閲覧期限切れの伝達情報の一覧表での表示方法を変更します。")
        Me.ButtonExpiredData.UseVisualStyleBackColor = True
        '
        'ButtonTimerOperationDef
        '
        Me.ButtonTimerOperationDef.Location = New System.Drawing.Point(269, 14)
        Me.ButtonTimerOperationDef.Name = "ButtonTimerOperationDef"
        Me.ButtonTimerOperationDef.Size = New System.Drawing.Size(198, 26)
        Me.ButtonTimerOperationDef.TabIndex = 10
        Me.ButtonTimerOperationDef.Text = "タイマオペレーション定義変更"
        Me.ToolTip1.SetToolTip(Me.ButtonTimerOperationDef, "タイマーオペレーションを行うための各種定義情報を変更します。")
        Me.ButtonTimerOperationDef.UseVisualStyleBackColor = True
        '
        'ButtonLogTimeLomitDay
        '
        Me.ButtonLogTimeLomitDay.Location = New System.Drawing.Point(15, 322)
        Me.ButtonLogTimeLomitDay.Name = "ButtonLogTimeLomitDay"
        Me.ButtonLogTimeLomitDay.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLogTimeLomitDay.TabIndex = 9
        Me.ButtonLogTimeLomitDay.Text = "ログ削除タイムリミット日数変更"
        Me.ToolTip1.SetToolTip(Me.ButtonLogTimeLomitDay, "古いログ情報を削除する日数を変更します。")
        Me.ButtonLogTimeLomitDay.UseVisualStyleBackColor = True
        '
        'ButtonTimeLimitDate
        '
        Me.ButtonTimeLimitDate.Location = New System.Drawing.Point(15, 278)
        Me.ButtonTimeLimitDate.Name = "ButtonTimeLimitDate"
        Me.ButtonTimeLimitDate.Size = New System.Drawing.Size(198, 26)
        Me.ButtonTimeLimitDate.TabIndex = 8
        Me.ButtonTimeLimitDate.Text = "データ消去タイムリミット日数変更"
        Me.ToolTip1.SetToolTip(Me.ButtonTimeLimitDate, "古い伝達情報を完全に削除する日数を変更します。")
        Me.ButtonTimeLimitDate.UseVisualStyleBackColor = True
        '
        'ButtonSelfEntry
        '
        Me.ButtonSelfEntry.Location = New System.Drawing.Point(15, 234)
        Me.ButtonSelfEntry.Name = "ButtonSelfEntry"
        Me.ButtonSelfEntry.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSelfEntry.TabIndex = 7
        Me.ButtonSelfEntry.Text = "ユーザセルフ登録許可／不許可"
        Me.ToolTip1.SetToolTip(Me.ButtonSelfEntry, "ユーザが独自に登録することの許可／不許可を指定します。")
        Me.ButtonSelfEntry.UseVisualStyleBackColor = True
        '
        'ButtonMailNoticeChange
        '
        Me.ButtonMailNoticeChange.Location = New System.Drawing.Point(15, 190)
        Me.ButtonMailNoticeChange.Name = "ButtonMailNoticeChange"
        Me.ButtonMailNoticeChange.Size = New System.Drawing.Size(198, 26)
        Me.ButtonMailNoticeChange.TabIndex = 6
        Me.ButtonMailNoticeChange.Text = "メール通知指定変更"
        Me.ToolTip1.SetToolTip(Me.ButtonMailNoticeChange, "伝達情報の受信、返信の受信をメールで知らせるかどうかの指定を変更します。")
        Me.ButtonMailNoticeChange.UseVisualStyleBackColor = True
        '
        'ButtonIndSectionMOdeChange
        '
        Me.ButtonIndSectionMOdeChange.Location = New System.Drawing.Point(15, 146)
        Me.ButtonIndSectionMOdeChange.Name = "ButtonIndSectionMOdeChange"
        Me.ButtonIndSectionMOdeChange.Size = New System.Drawing.Size(198, 26)
        Me.ButtonIndSectionMOdeChange.TabIndex = 5
        Me.ButtonIndSectionMOdeChange.Text = "独立セクション権限モード変更"
        Me.ToolTip1.SetToolTip(Me.ButtonIndSectionMOdeChange, "独立セクションの権限モードを変更します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "総合権限モードがオンの場合のみ、意味があります。")
        Me.ButtonIndSectionMOdeChange.UseVisualStyleBackColor = True
        '
        'ButtonSectionModeChange
        '
        Me.ButtonSectionModeChange.Location = New System.Drawing.Point(15, 102)
        Me.ButtonSectionModeChange.Name = "ButtonSectionModeChange"
        Me.ButtonSectionModeChange.Size = New System.Drawing.Size(198, 26)
        Me.ButtonSectionModeChange.TabIndex = 4
        Me.ButtonSectionModeChange.Text = "通常セクション権限モード変更"
        Me.ToolTip1.SetToolTip(Me.ButtonSectionModeChange, "通常セクションの権限モードを変更します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "総合権限モードがオンの場合のみ、意味が" & _
                "あります。")
        Me.ButtonSectionModeChange.UseVisualStyleBackColor = True
        '
        'ButtonTotalModeChange
        '
        Me.ButtonTotalModeChange.Location = New System.Drawing.Point(15, 14)
        Me.ButtonTotalModeChange.Name = "ButtonTotalModeChange"
        Me.ButtonTotalModeChange.Size = New System.Drawing.Size(198, 26)
        Me.ButtonTotalModeChange.TabIndex = 2
        Me.ButtonTotalModeChange.Text = "総合権限モード変更"
        Me.ToolTip1.SetToolTip(Me.ButtonTotalModeChange, "システム全体の権限モードを変更します。")
        Me.ButtonTotalModeChange.UseVisualStyleBackColor = True
        '
        'TabLog
        '
        Me.TabLog.Controls.Add(Me.GroupBox4)
        Me.TabLog.Controls.Add(Me.GroupBox3)
        Me.TabLog.Controls.Add(Me.ButtonLogClear)
        Me.TabLog.Controls.Add(Me.ButtonLogFileOut)
        Me.TabLog.Controls.Add(Me.ButtonLogPrint)
        Me.TabLog.Controls.Add(Me.ButtonLogDisp)
        Me.TabLog.Location = New System.Drawing.Point(4, 21)
        Me.TabLog.Name = "TabLog"
        Me.TabLog.Size = New System.Drawing.Size(486, 360)
        Me.TabLog.TabIndex = 5
        Me.TabLog.Text = "ログ情報"
        Me.TabLog.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RbSys)
        Me.GroupBox4.Controls.Add(Me.TextBoxUID)
        Me.GroupBox4.Controls.Add(Me.RbUID)
        Me.GroupBox4.Controls.Add(Me.RbAll)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 185)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(234, 136)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "処理対象"
        Me.ToolTip1.SetToolTip(Me.GroupBox4, "ログ操作の処理対象を指定します。")
        '
        'RbSys
        '
        Me.RbSys.AutoSize = True
        Me.RbSys.Location = New System.Drawing.Point(18, 101)
        Me.RbSys.Name = "RbSys"
        Me.RbSys.Size = New System.Drawing.Size(61, 16)
        Me.RbSys.TabIndex = 10
        Me.RbSys.TabStop = True
        Me.RbSys.Text = "システム"
        Me.ToolTip1.SetToolTip(Me.RbSys, "タイマ処理等、システムログが対象となります。")
        Me.RbSys.UseVisualStyleBackColor = True
        '
        'TextBoxUID
        '
        Me.TextBoxUID.Enabled = False
        Me.TextBoxUID.Location = New System.Drawing.Point(18, 69)
        Me.TextBoxUID.Name = "TextBoxUID"
        Me.TextBoxUID.Size = New System.Drawing.Size(179, 19)
        Me.TextBoxUID.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.TextBoxUID, "対象ユーザのユーザIDを入力します。")
        '
        'RbUID
        '
        Me.RbUID.AutoSize = True
        Me.RbUID.Location = New System.Drawing.Point(18, 45)
        Me.RbUID.Name = "RbUID"
        Me.RbUID.Size = New System.Drawing.Size(88, 16)
        Me.RbUID.TabIndex = 8
        Me.RbUID.TabStop = True
        Me.RbUID.Text = "ユーザID指定"
        Me.ToolTip1.SetToolTip(Me.RbUID, "対象ユーザをユーザIDで指定します。")
        Me.RbUID.UseVisualStyleBackColor = True
        '
        'RbAll
        '
        Me.RbAll.AutoSize = True
        Me.RbAll.Checked = True
        Me.RbAll.Location = New System.Drawing.Point(18, 23)
        Me.RbAll.Name = "RbAll"
        Me.RbAll.Size = New System.Drawing.Size(44, 16)
        Me.RbAll.TabIndex = 7
        Me.RbAll.TabStop = True
        Me.RbAll.Text = "全て"
        Me.ToolTip1.SetToolTip(Me.RbAll, "全てのユーザを対象とします。")
        Me.RbAll.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.DDTPTo)
        Me.GroupBox3.Controls.Add(Me.DDTPFrom)
        Me.GroupBox3.Controls.Add(Me.RbTermAppoint)
        Me.GroupBox3.Controls.Add(Me.RbTermAll)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 23)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(234, 144)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "対象期間"
        Me.ToolTip1.SetToolTip(Me.GroupBox3, "ログ操作の期間を指定します。")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(195, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 12)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "まで"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(194, 81)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 12)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "から"
        '
        'DDTPTo
        '
        Me.DDTPTo.Enabled = False
        Me.DDTPTo.Location = New System.Drawing.Point(15, 108)
        Me.DDTPTo.Name = "DDTPTo"
        Me.DDTPTo.Size = New System.Drawing.Size(167, 19)
        Me.DDTPTo.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.DDTPTo, "対象期間の最終日を指定します。")
        '
        'DDTPFrom
        '
        Me.DDTPFrom.Enabled = False
        Me.DDTPFrom.Location = New System.Drawing.Point(15, 78)
        Me.DDTPFrom.Name = "DDTPFrom"
        Me.DDTPFrom.Size = New System.Drawing.Size(167, 19)
        Me.DDTPFrom.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.DDTPFrom, "対象期間の初日を指定します。")
        '
        'RbTermAppoint
        '
        Me.RbTermAppoint.AutoSize = True
        Me.RbTermAppoint.Location = New System.Drawing.Point(18, 45)
        Me.RbTermAppoint.Name = "RbTermAppoint"
        Me.RbTermAppoint.Size = New System.Drawing.Size(71, 16)
        Me.RbTermAppoint.TabIndex = 3
        Me.RbTermAppoint.TabStop = True
        Me.RbTermAppoint.Text = "期間指定"
        Me.ToolTip1.SetToolTip(Me.RbTermAppoint, "期間を初日と最終日で指定します。")
        Me.RbTermAppoint.UseVisualStyleBackColor = True
        '
        'RbTermAll
        '
        Me.RbTermAll.AutoSize = True
        Me.RbTermAll.Checked = True
        Me.RbTermAll.Location = New System.Drawing.Point(18, 23)
        Me.RbTermAll.Name = "RbTermAll"
        Me.RbTermAll.Size = New System.Drawing.Size(44, 16)
        Me.RbTermAll.TabIndex = 2
        Me.RbTermAll.TabStop = True
        Me.RbTermAll.Text = "全て"
        Me.ToolTip1.SetToolTip(Me.RbTermAll, "全ての期間を対象とします。")
        Me.RbTermAll.UseVisualStyleBackColor = True
        '
        'ButtonLogClear
        '
        Me.ButtonLogClear.Location = New System.Drawing.Point(269, 173)
        Me.ButtonLogClear.Name = "ButtonLogClear"
        Me.ButtonLogClear.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLogClear.TabIndex = 13
        Me.ButtonLogClear.Text = "ログクリア"
        Me.ToolTip1.SetToolTip(Me.ButtonLogClear, "ログ情報をクリアします。")
        Me.ButtonLogClear.UseVisualStyleBackColor = True
        '
        'ButtonLogFileOut
        '
        Me.ButtonLogFileOut.Location = New System.Drawing.Point(269, 123)
        Me.ButtonLogFileOut.Name = "ButtonLogFileOut"
        Me.ButtonLogFileOut.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLogFileOut.TabIndex = 12
        Me.ButtonLogFileOut.Text = "ファイル出力"
        Me.ToolTip1.SetToolTip(Me.ButtonLogFileOut, "ログ情報をCSVファイルで出力します。")
        Me.ButtonLogFileOut.UseVisualStyleBackColor = True
        '
        'ButtonLogPrint
        '
        Me.ButtonLogPrint.Location = New System.Drawing.Point(269, 73)
        Me.ButtonLogPrint.Name = "ButtonLogPrint"
        Me.ButtonLogPrint.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLogPrint.TabIndex = 11
        Me.ButtonLogPrint.Text = "ログ印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonLogPrint, "ログ情報を印刷します。")
        Me.ButtonLogPrint.UseVisualStyleBackColor = True
        '
        'ButtonLogDisp
        '
        Me.ButtonLogDisp.Location = New System.Drawing.Point(269, 23)
        Me.ButtonLogDisp.Name = "ButtonLogDisp"
        Me.ButtonLogDisp.Size = New System.Drawing.Size(198, 26)
        Me.ButtonLogDisp.TabIndex = 10
        Me.ButtonLogDisp.Text = "ログ表示"
        Me.ToolTip1.SetToolTip(Me.ButtonLogDisp, "ログ情報を表示します。")
        Me.ButtonLogDisp.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(504, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.終了XToolStripMenuItem})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(66, 20)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        '終了XToolStripMenuItem
        '
        Me.終了XToolStripMenuItem.Name = "終了XToolStripMenuItem"
        Me.終了XToolStripMenuItem.Size = New System.Drawing.Size(109, 22)
        Me.終了XToolStripMenuItem.Text = "終了(&X)"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ヘルプHF1ToolStripMenuItem, Me.登録RToolStripMenuItem, Me.バージョンAToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(62, 20)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'ヘルプHF1ToolStripMenuItem
        '
        Me.ヘルプHF1ToolStripMenuItem.Name = "ヘルプHF1ToolStripMenuItem"
        Me.ヘルプHF1ToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.ヘルプHF1ToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ヘルプHF1ToolStripMenuItem.Text = "ヘルプ('&H)"
        '
        '登録RToolStripMenuItem
        '
        Me.登録RToolStripMenuItem.Name = "登録RToolStripMenuItem"
        Me.登録RToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.登録RToolStripMenuItem.Text = "登録、アップグレード(&R)"
        '
        'バージョンAToolStripMenuItem
        '
        Me.バージョンAToolStripMenuItem.Name = "バージョンAToolStripMenuItem"
        Me.バージョンAToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.バージョンAToolStripMenuItem.Text = "バージョン(&A)"
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(292, 420)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(198, 26)
        Me.ButtonEnd.TabIndex = 14
        Me.ButtonEnd.Text = "終了"
        Me.ToolTip1.SetToolTip(Me.ButtonEnd, "管理ツールを終了します。")
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'OfdCSV
        '
        Me.OfdCSV.DefaultExt = "*.csv"
        Me.OfdCSV.FileName = "OpenFileDialog1"
        Me.OfdCSV.Filter = "CSVファイル(*.csv)|*.csv"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintPreviewDialog1
        '
        Me.PrintPreviewDialog1.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreviewDialog1.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreviewDialog1.Enabled = True
        Me.PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), System.Drawing.Icon)
        Me.PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        Me.PrintPreviewDialog1.Visible = False
        '
        'FormMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(504, 455)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelvoMex管理ツール"
        Me.TabControl1.ResumeLayout(False)
        Me.TabSection.ResumeLayout(False)
        Me.TabUser.ResumeLayout(False)
        Me.TabData.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabControl.ResumeLayout(False)
        Me.TabLog.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
