<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormControlDisp
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormControlDisp))
        Me.TextControl = New System.Windows.Forms.TextBox
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.SuspendLayout()
        '
        'TextControl
        '
        Me.TextControl.Location = New System.Drawing.Point(12, 12)
        Me.TextControl.Multiline = True
        Me.TextControl.Name = "TextControl"
        Me.TextControl.ReadOnly = True
        Me.TextControl.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextControl.Size = New System.Drawing.Size(760, 400)
        Me.TextControl.TabIndex = 0
        Me.TextControl.WordWrap = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 424)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Location = New System.Drawing.Point(678, 424)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(94, 27)
        Me.ButtonPrint.TabIndex = 2
        Me.ButtonPrint.Text = "印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonPrint, "コントロール情報を印刷します。")
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'FormControlDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 463)
        Me.Controls.Add(Me.TextControl)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormControlDisp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "コントロール情報表示"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextControl As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
End Class
