<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSectionKindChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSectionKindChoice))
        Me.ButtonN = New System.Windows.Forms.Button
        Me.ButtonI = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'ButtonN
        '
        Me.ButtonN.Location = New System.Drawing.Point(42, 12)
        Me.ButtonN.Name = "ButtonN"
        Me.ButtonN.Size = New System.Drawing.Size(138, 25)
        Me.ButtonN.TabIndex = 0
        Me.ButtonN.Text = "通常セクション選択"
        Me.ToolTip1.SetToolTip(Me.ButtonN, "通常セクションから選択します。")
        Me.ButtonN.UseVisualStyleBackColor = True
        '
        'ButtonI
        '
        Me.ButtonI.Location = New System.Drawing.Point(42, 43)
        Me.ButtonI.Name = "ButtonI"
        Me.ButtonI.Size = New System.Drawing.Size(138, 25)
        Me.ButtonI.TabIndex = 1
        Me.ButtonI.Text = "独立セクション選択"
        Me.ToolTip1.SetToolTip(Me.ButtonI, "独立セクションから選択します。")
        Me.ButtonI.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(42, 74)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(138, 25)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "選択作業を中止します。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormSectionKindChoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(222, 111)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonI)
        Me.Controls.Add(Me.ButtonN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormSectionKindChoice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "セクション種別選択"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonN As System.Windows.Forms.Button
    Friend WithEvents ButtonI As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
