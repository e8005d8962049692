<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTotalAuthorityMode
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTotalAuthorityMode))
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.Rbn = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Rby = New System.Windows.Forms.RadioButton
        Me.ButtonSet = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(23, 77)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'Rbn
        '
        Me.Rbn.AutoSize = True
        Me.Rbn.Location = New System.Drawing.Point(118, 18)
        Me.Rbn.Name = "Rbn"
        Me.Rbn.Size = New System.Drawing.Size(42, 16)
        Me.Rbn.TabIndex = 1
        Me.Rbn.Text = "なし"
        Me.ToolTip1.SetToolTip(Me.Rbn, "総合権限モードを「なし」にします。")
        Me.Rbn.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rbn)
        Me.GroupBox1.Controls.Add(Me.Rby)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(258, 49)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "総合権限モード"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "総合権限モードを設定します。")
        '
        'Rby
        '
        Me.Rby.AutoSize = True
        Me.Rby.Checked = True
        Me.Rby.Location = New System.Drawing.Point(14, 17)
        Me.Rby.Name = "Rby"
        Me.Rby.Size = New System.Drawing.Size(41, 16)
        Me.Rby.TabIndex = 0
        Me.Rby.TabStop = True
        Me.Rby.Text = "あり"
        Me.ToolTip1.SetToolTip(Me.Rby, "総合権限モードを「あり」にします。")
        Me.Rby.UseVisualStyleBackColor = True
        '
        'ButtonSet
        '
        Me.ButtonSet.Location = New System.Drawing.Point(165, 77)
        Me.ButtonSet.Name = "ButtonSet"
        Me.ButtonSet.Size = New System.Drawing.Size(94, 27)
        Me.ButtonSet.TabIndex = 8
        Me.ButtonSet.Text = "設定"
        Me.ToolTip1.SetToolTip(Me.ButtonSet, "指定したモードに変更します。")
        Me.ButtonSet.UseVisualStyleBackColor = True
        '
        'FormTotalAuthorityMode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 119)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonSet)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormTotalAuthorityMode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "総合権限モード変更"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Rbn As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rby As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonSet As System.Windows.Forms.Button
End Class
