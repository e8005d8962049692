<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormRegister
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormRegister))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtRegName = New System.Windows.Forms.TextBox
        Me.cmbLicense = New System.Windows.Forms.ComboBox
        Me.txtPWD = New System.Windows.Forms.TextBox
        Me.ButtonReg = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "登録者名"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "登録ライセンス数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(41, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "パスワード"
        '
        'txtRegName
        '
        Me.txtRegName.Location = New System.Drawing.Point(107, 21)
        Me.txtRegName.MaxLength = 255
        Me.txtRegName.Name = "txtRegName"
        Me.txtRegName.Size = New System.Drawing.Size(136, 19)
        Me.txtRegName.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtRegName, "登録する人(組織）の名前を入力します。")
        '
        'cmbLicense
        '
        Me.cmbLicense.FormattingEnabled = True
        Me.cmbLicense.Items.AddRange(New Object() {"100人", "200人", "300人", "500人", "1000人", "1500人", "2000人", "それ以上"})
        Me.cmbLicense.Location = New System.Drawing.Point(109, 51)
        Me.cmbLicense.Name = "cmbLicense"
        Me.cmbLicense.Size = New System.Drawing.Size(133, 20)
        Me.cmbLicense.TabIndex = 4
        Me.cmbLicense.Text = "選択してください"
        Me.ToolTip1.SetToolTip(Me.cmbLicense, "ライセンス数を選択します")
        '
        'txtPWD
        '
        Me.txtPWD.Location = New System.Drawing.Point(109, 81)
        Me.txtPWD.MaxLength = 255
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(133, 19)
        Me.txtPWD.TabIndex = 5
        '
        'ButtonReg
        '
        Me.ButtonReg.Location = New System.Drawing.Point(108, 111)
        Me.ButtonReg.Name = "ButtonReg"
        Me.ButtonReg.Size = New System.Drawing.Size(134, 24)
        Me.ButtonReg.TabIndex = 6
        Me.ButtonReg.Text = "登録"
        Me.ButtonReg.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(108, 141)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(134, 24)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "キャンセル"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "登録作業を中止します。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormRegister
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(265, 179)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonReg)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.cmbLicense)
        Me.Controls.Add(Me.txtRegName)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormRegister"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "VelvoMex登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtRegName As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbLicense As System.Windows.Forms.ComboBox
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents ButtonReg As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button

End Class
