<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogin
    Inherits System.Windows.Forms.Form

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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogin))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.TextID = New System.Windows.Forms.TextBox
        Me.TextPwd = New System.Windows.Forms.TextBox
        Me.ButtonLogin = New System.Windows.Forms.Button
        Me.cmbQ = New System.Windows.Forms.ComboBox
        Me.TextA = New System.Windows.Forms.TextBox
        Me.ButtonEnter = New System.Windows.Forms.Button
        Me.LabelPwd = New System.Windows.Forms.Label
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(44, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "User ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Password"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Question"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(18, 147)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(43, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Answer"
        '
        'TextID
        '
        Me.TextID.Location = New System.Drawing.Point(85, 24)
        Me.TextID.Name = "TextID"
        Me.TextID.Size = New System.Drawing.Size(150, 19)
        Me.TextID.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TextID, "ユーザIDを入力します。")
        '
        'TextPwd
        '
        Me.TextPwd.Location = New System.Drawing.Point(85, 50)
        Me.TextPwd.Name = "TextPwd"
        Me.TextPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextPwd.Size = New System.Drawing.Size(150, 19)
        Me.TextPwd.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.TextPwd, "パスワードを入力します。")
        '
        'ButtonLogin
        '
        Me.ButtonLogin.Location = New System.Drawing.Point(85, 78)
        Me.ButtonLogin.Name = "ButtonLogin"
        Me.ButtonLogin.Size = New System.Drawing.Size(150, 25)
        Me.ButtonLogin.TabIndex = 6
        Me.ButtonLogin.Text = "Login"
        Me.ToolTip1.SetToolTip(Me.ButtonLogin, "ログインします。")
        Me.ButtonLogin.UseVisualStyleBackColor = True
        '
        'cmbQ
        '
        Me.cmbQ.FormattingEnabled = True
        Me.cmbQ.Items.AddRange(New Object() {"ペットの名前", "母親の旧姓", "好きな食べ物", "嫌いな食べ物", "出身小学校"})
        Me.cmbQ.Location = New System.Drawing.Point(87, 118)
        Me.cmbQ.Name = "cmbQ"
        Me.cmbQ.Size = New System.Drawing.Size(148, 20)
        Me.cmbQ.TabIndex = 7
        Me.cmbQ.Text = "選択してください"
        Me.ToolTip1.SetToolTip(Me.cmbQ, "パスワードを忘れたときの質問を選択します。")
        '
        'TextA
        '
        Me.TextA.Location = New System.Drawing.Point(85, 144)
        Me.TextA.Name = "TextA"
        Me.TextA.Size = New System.Drawing.Size(150, 19)
        Me.TextA.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.TextA, "質問の答えを入力します。")
        '
        'ButtonEnter
        '
        Me.ButtonEnter.Location = New System.Drawing.Point(85, 169)
        Me.ButtonEnter.Name = "ButtonEnter"
        Me.ButtonEnter.Size = New System.Drawing.Size(150, 25)
        Me.ButtonEnter.TabIndex = 9
        Me.ButtonEnter.Text = "Enter"
        Me.ToolTip1.SetToolTip(Me.ButtonEnter, "質問の答えを入力して、パスワードを表示します。")
        Me.ButtonEnter.UseVisualStyleBackColor = True
        '
        'LabelPwd
        '
        Me.LabelPwd.AutoSize = True
        Me.LabelPwd.Location = New System.Drawing.Point(89, 204)
        Me.LabelPwd.Name = "LabelPwd"
        Me.LabelPwd.Size = New System.Drawing.Size(29, 12)
        Me.LabelPwd.TabIndex = 10
        Me.LabelPwd.Text = "PWD"
        Me.LabelPwd.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(85, 226)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(150, 25)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "Cancel"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "管理ツールへのログインを取りやめます。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormLogin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 263)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.LabelPwd)
        Me.Controls.Add(Me.ButtonEnter)
        Me.Controls.Add(Me.TextA)
        Me.Controls.Add(Me.cmbQ)
        Me.Controls.Add(Me.ButtonLogin)
        Me.Controls.Add(Me.TextPwd)
        Me.Controls.Add(Me.TextID)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLogin"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelvoMex管理ツールログイン"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextID As System.Windows.Forms.TextBox
    Friend WithEvents TextPwd As System.Windows.Forms.TextBox
    Friend WithEvents ButtonLogin As System.Windows.Forms.Button
    Friend WithEvents cmbQ As System.Windows.Forms.ComboBox
    Friend WithEvents TextA As System.Windows.Forms.TextBox
    Friend WithEvents ButtonEnter As System.Windows.Forms.Button
    Friend WithEvents LabelPwd As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
