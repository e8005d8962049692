<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLogGetDef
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLogGetDef))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbLoginN = New System.Windows.Forms.RadioButton
        Me.RbLoginY = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RbPWDN = New System.Windows.Forms.RadioButton
        Me.RbPWDY = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.RbQAN = New System.Windows.Forms.RadioButton
        Me.RbQAY = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.RbDaN = New System.Windows.Forms.RadioButton
        Me.RbDaY = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.RbRaN = New System.Windows.Forms.RadioButton
        Me.RbRaY = New System.Windows.Forms.RadioButton
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.RbRoleN = New System.Windows.Forms.RadioButton
        Me.RbRoleY = New System.Windows.Forms.RadioButton
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.RbProfileN = New System.Windows.Forms.RadioButton
        Me.RbProfileY = New System.Windows.Forms.RadioButton
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.RbSendN = New System.Windows.Forms.RadioButton
        Me.RbSendY = New System.Windows.Forms.RadioButton
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.RbSConfN = New System.Windows.Forms.RadioButton
        Me.RbSConfY = New System.Windows.Forms.RadioButton
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.RbResSaveN = New System.Windows.Forms.RadioButton
        Me.RbResSaveY = New System.Windows.Forms.RadioButton
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.RbResASaveN = New System.Windows.Forms.RadioButton
        Me.RbResASaveY = New System.Windows.Forms.RadioButton
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.RbSendCN = New System.Windows.Forms.RadioButton
        Me.RbSendCY = New System.Windows.Forms.RadioButton
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.RbReadN = New System.Windows.Forms.RadioButton
        Me.RbReadY = New System.Windows.Forms.RadioButton
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.RbAttachSaveN = New System.Windows.Forms.RadioButton
        Me.RbAttachSaveY = New System.Windows.Forms.RadioButton
        Me.GroupBox15 = New System.Windows.Forms.GroupBox
        Me.RbAttachResSaveN = New System.Windows.Forms.RadioButton
        Me.RbAttachResSaveY = New System.Windows.Forms.RadioButton
        Me.GroupBox16 = New System.Windows.Forms.GroupBox
        Me.RbResN = New System.Windows.Forms.RadioButton
        Me.RbResY = New System.Windows.Forms.RadioButton
        Me.GroupBox17 = New System.Windows.Forms.GroupBox
        Me.RbResAttachN = New System.Windows.Forms.RadioButton
        Me.RbResAttachY = New System.Windows.Forms.RadioButton
        Me.GroupBox18 = New System.Windows.Forms.GroupBox
        Me.RbExpireDelN = New System.Windows.Forms.RadioButton
        Me.RbExpireDelY = New System.Windows.Forms.RadioButton
        Me.GroupBox19 = New System.Windows.Forms.GroupBox
        Me.RbDelN = New System.Windows.Forms.RadioButton
        Me.RbDelY = New System.Windows.Forms.RadioButton
        Me.ButtonSet = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbLoginN)
        Me.GroupBox1.Controls.Add(Me.RbLoginY)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ログイン/ログアウト"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "ユーザのログイン/ログアウトのログ取得を設定します。")
        '
        'RbLoginN
        '
        Me.RbLoginN.AutoSize = True
        Me.RbLoginN.Checked = True
        Me.RbLoginN.Location = New System.Drawing.Point(86, 22)
        Me.RbLoginN.Name = "RbLoginN"
        Me.RbLoginN.Size = New System.Drawing.Size(63, 16)
        Me.RbLoginN.TabIndex = 1
        Me.RbLoginN.TabStop = True
        Me.RbLoginN.Text = "取らない"
        Me.RbLoginN.UseVisualStyleBackColor = True
        '
        'RbLoginY
        '
        Me.RbLoginY.AutoSize = True
        Me.RbLoginY.Location = New System.Drawing.Point(16, 22)
        Me.RbLoginY.Name = "RbLoginY"
        Me.RbLoginY.Size = New System.Drawing.Size(44, 16)
        Me.RbLoginY.TabIndex = 0
        Me.RbLoginY.Text = "取る"
        Me.RbLoginY.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbPWDN)
        Me.GroupBox2.Controls.Add(Me.RbPWDY)
        Me.GroupBox2.Location = New System.Drawing.Point(18, 70)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "パスワード変更"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "ユーザのパスワード変更のログ取得を設定します。")
        '
        'RbPWDN
        '
        Me.RbPWDN.AutoSize = True
        Me.RbPWDN.Location = New System.Drawing.Point(86, 22)
        Me.RbPWDN.Name = "RbPWDN"
        Me.RbPWDN.Size = New System.Drawing.Size(63, 16)
        Me.RbPWDN.TabIndex = 3
        Me.RbPWDN.Text = "取らない"
        Me.RbPWDN.UseVisualStyleBackColor = True
        '
        'RbPWDY
        '
        Me.RbPWDY.AutoSize = True
        Me.RbPWDY.Checked = True
        Me.RbPWDY.Location = New System.Drawing.Point(16, 22)
        Me.RbPWDY.Name = "RbPWDY"
        Me.RbPWDY.Size = New System.Drawing.Size(44, 16)
        Me.RbPWDY.TabIndex = 2
        Me.RbPWDY.TabStop = True
        Me.RbPWDY.Text = "取る"
        Me.RbPWDY.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbQAN)
        Me.GroupBox3.Controls.Add(Me.RbQAY)
        Me.GroupBox3.Location = New System.Drawing.Point(18, 128)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Q&&A変更"
        Me.ToolTip1.SetToolTip(Me.GroupBox3, "ユーザのQ&A変更のログ取得を設定します。")
        '
        'RbQAN
        '
        Me.RbQAN.AutoSize = True
        Me.RbQAN.Location = New System.Drawing.Point(86, 22)
        Me.RbQAN.Name = "RbQAN"
        Me.RbQAN.Size = New System.Drawing.Size(63, 16)
        Me.RbQAN.TabIndex = 3
        Me.RbQAN.Text = "取らない"
        Me.RbQAN.UseVisualStyleBackColor = True
        '
        'RbQAY
        '
        Me.RbQAY.AutoSize = True
        Me.RbQAY.Checked = True
        Me.RbQAY.Location = New System.Drawing.Point(16, 22)
        Me.RbQAY.Name = "RbQAY"
        Me.RbQAY.Size = New System.Drawing.Size(44, 16)
        Me.RbQAY.TabIndex = 2
        Me.RbQAY.TabStop = True
        Me.RbQAY.Text = "取る"
        Me.RbQAY.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RbDaN)
        Me.GroupBox4.Controls.Add(Me.RbDaY)
        Me.GroupBox4.Location = New System.Drawing.Point(18, 186)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "伝達情報受信通知アドレス変更"
        Me.ToolTip1.SetToolTip(Me.GroupBox4, "ユーザの伝達情報受信通知アドレス変更のログ取得を設定します。")
        '
        'RbDaN
        '
        Me.RbDaN.AutoSize = True
        Me.RbDaN.Location = New System.Drawing.Point(86, 22)
        Me.RbDaN.Name = "RbDaN"
        Me.RbDaN.Size = New System.Drawing.Size(63, 16)
        Me.RbDaN.TabIndex = 3
        Me.RbDaN.Text = "取らない"
        Me.RbDaN.UseVisualStyleBackColor = True
        '
        'RbDaY
        '
        Me.RbDaY.AutoSize = True
        Me.RbDaY.Checked = True
        Me.RbDaY.Location = New System.Drawing.Point(16, 22)
        Me.RbDaY.Name = "RbDaY"
        Me.RbDaY.Size = New System.Drawing.Size(44, 16)
        Me.RbDaY.TabIndex = 2
        Me.RbDaY.TabStop = True
        Me.RbDaY.Text = "取る"
        Me.RbDaY.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RbRaN)
        Me.GroupBox5.Controls.Add(Me.RbRaY)
        Me.GroupBox5.Location = New System.Drawing.Point(18, 244)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "返信情報受信通知アドレス変更"
        Me.ToolTip1.SetToolTip(Me.GroupBox5, "ユーザの返信情報受信通知アドレス変更のログ取得を設定します。")
        '
        'RbRaN
        '
        Me.RbRaN.AutoSize = True
        Me.RbRaN.Location = New System.Drawing.Point(86, 22)
        Me.RbRaN.Name = "RbRaN"
        Me.RbRaN.Size = New System.Drawing.Size(63, 16)
        Me.RbRaN.TabIndex = 3
        Me.RbRaN.Text = "取らない"
        Me.RbRaN.UseVisualStyleBackColor = True
        '
        'RbRaY
        '
        Me.RbRaY.AutoSize = True
        Me.RbRaY.Checked = True
        Me.RbRaY.Location = New System.Drawing.Point(16, 22)
        Me.RbRaY.Name = "RbRaY"
        Me.RbRaY.Size = New System.Drawing.Size(44, 16)
        Me.RbRaY.TabIndex = 2
        Me.RbRaY.TabStop = True
        Me.RbRaY.Text = "取る"
        Me.RbRaY.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RbRoleN)
        Me.GroupBox6.Controls.Add(Me.RbRoleY)
        Me.GroupBox6.Location = New System.Drawing.Point(18, 302)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "役割名変更"
        Me.ToolTip1.SetToolTip(Me.GroupBox6, "ユーザの役割名変更のログ取得を設定します。")
        '
        'RbRoleN
        '
        Me.RbRoleN.AutoSize = True
        Me.RbRoleN.Checked = True
        Me.RbRoleN.Location = New System.Drawing.Point(86, 22)
        Me.RbRoleN.Name = "RbRoleN"
        Me.RbRoleN.Size = New System.Drawing.Size(63, 16)
        Me.RbRoleN.TabIndex = 3
        Me.RbRoleN.TabStop = True
        Me.RbRoleN.Text = "取らない"
        Me.RbRoleN.UseVisualStyleBackColor = True
        '
        'RbRoleY
        '
        Me.RbRoleY.AutoSize = True
        Me.RbRoleY.Location = New System.Drawing.Point(16, 22)
        Me.RbRoleY.Name = "RbRoleY"
        Me.RbRoleY.Size = New System.Drawing.Size(44, 16)
        Me.RbRoleY.TabIndex = 2
        Me.RbRoleY.Text = "取る"
        Me.RbRoleY.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RbProfileN)
        Me.GroupBox7.Controls.Add(Me.RbProfileY)
        Me.GroupBox7.Location = New System.Drawing.Point(18, 360)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "その他Profile変更"
        Me.ToolTip1.SetToolTip(Me.GroupBox7, "その他Profile変更のログ取得を設定します。")
        '
        'RbProfileN
        '
        Me.RbProfileN.AutoSize = True
        Me.RbProfileN.Checked = True
        Me.RbProfileN.Location = New System.Drawing.Point(86, 22)
        Me.RbProfileN.Name = "RbProfileN"
        Me.RbProfileN.Size = New System.Drawing.Size(63, 16)
        Me.RbProfileN.TabIndex = 3
        Me.RbProfileN.TabStop = True
        Me.RbProfileN.Text = "取らない"
        Me.RbProfileN.UseVisualStyleBackColor = True
        '
        'RbProfileY
        '
        Me.RbProfileY.AutoSize = True
        Me.RbProfileY.Location = New System.Drawing.Point(16, 22)
        Me.RbProfileY.Name = "RbProfileY"
        Me.RbProfileY.Size = New System.Drawing.Size(44, 16)
        Me.RbProfileY.TabIndex = 2
        Me.RbProfileY.Text = "取る"
        Me.RbProfileY.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RbSendN)
        Me.GroupBox8.Controls.Add(Me.RbSendY)
        Me.GroupBox8.Location = New System.Drawing.Point(214, 12)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "伝達情報送信"
        Me.ToolTip1.SetToolTip(Me.GroupBox8, "ユーザが伝達情報を送信したときのログ取得を設定します。")
        '
        'RbSendN
        '
        Me.RbSendN.AutoSize = True
        Me.RbSendN.Checked = True
        Me.RbSendN.Location = New System.Drawing.Point(86, 22)
        Me.RbSendN.Name = "RbSendN"
        Me.RbSendN.Size = New System.Drawing.Size(63, 16)
        Me.RbSendN.TabIndex = 3
        Me.RbSendN.TabStop = True
        Me.RbSendN.Text = "取らない"
        Me.RbSendN.UseVisualStyleBackColor = True
        '
        'RbSendY
        '
        Me.RbSendY.AutoSize = True
        Me.RbSendY.Location = New System.Drawing.Point(16, 22)
        Me.RbSendY.Name = "RbSendY"
        Me.RbSendY.Size = New System.Drawing.Size(44, 16)
        Me.RbSendY.TabIndex = 2
        Me.RbSendY.Text = "取る"
        Me.RbSendY.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.RbSConfN)
        Me.GroupBox9.Controls.Add(Me.RbSConfY)
        Me.GroupBox9.Location = New System.Drawing.Point(214, 70)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox9.TabIndex = 8
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "送信確認"
        Me.ToolTip1.SetToolTip(Me.GroupBox9, "ユーザが送信確認を行ったときのログ取得を設定します。")
        '
        'RbSConfN
        '
        Me.RbSConfN.AutoSize = True
        Me.RbSConfN.Checked = True
        Me.RbSConfN.Location = New System.Drawing.Point(86, 22)
        Me.RbSConfN.Name = "RbSConfN"
        Me.RbSConfN.Size = New System.Drawing.Size(63, 16)
        Me.RbSConfN.TabIndex = 3
        Me.RbSConfN.TabStop = True
        Me.RbSConfN.Text = "取らない"
        Me.RbSConfN.UseVisualStyleBackColor = True
        '
        'RbSConfY
        '
        Me.RbSConfY.AutoSize = True
        Me.RbSConfY.Location = New System.Drawing.Point(16, 22)
        Me.RbSConfY.Name = "RbSConfY"
        Me.RbSConfY.Size = New System.Drawing.Size(44, 16)
        Me.RbSConfY.TabIndex = 2
        Me.RbSConfY.Text = "取る"
        Me.RbSConfY.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.RbResSaveN)
        Me.GroupBox10.Controls.Add(Me.RbResSaveY)
        Me.GroupBox10.Location = New System.Drawing.Point(214, 128)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox10.TabIndex = 9
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "結果保存"
        Me.ToolTip1.SetToolTip(Me.GroupBox10, "ユーザが結果保存を行ったときのログ取得を設定します。")
        '
        'RbResSaveN
        '
        Me.RbResSaveN.AutoSize = True
        Me.RbResSaveN.Checked = True
        Me.RbResSaveN.Location = New System.Drawing.Point(86, 22)
        Me.RbResSaveN.Name = "RbResSaveN"
        Me.RbResSaveN.Size = New System.Drawing.Size(63, 16)
        Me.RbResSaveN.TabIndex = 3
        Me.RbResSaveN.TabStop = True
        Me.RbResSaveN.Text = "取らない"
        Me.RbResSaveN.UseVisualStyleBackColor = True
        '
        'RbResSaveY
        '
        Me.RbResSaveY.AutoSize = True
        Me.RbResSaveY.Location = New System.Drawing.Point(16, 22)
        Me.RbResSaveY.Name = "RbResSaveY"
        Me.RbResSaveY.Size = New System.Drawing.Size(44, 16)
        Me.RbResSaveY.TabIndex = 2
        Me.RbResSaveY.Text = "取る"
        Me.RbResSaveY.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.RbResASaveN)
        Me.GroupBox11.Controls.Add(Me.RbResASaveY)
        Me.GroupBox11.Location = New System.Drawing.Point(214, 186)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox11.TabIndex = 10
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "添付返信結果保存"
        Me.ToolTip1.SetToolTip(Me.GroupBox11, "ユーザが添付返信の結果保存を行ったときのログ取得を設定します。")
        '
        'RbResASaveN
        '
        Me.RbResASaveN.AutoSize = True
        Me.RbResASaveN.Checked = True
        Me.RbResASaveN.Location = New System.Drawing.Point(86, 22)
        Me.RbResASaveN.Name = "RbResASaveN"
        Me.RbResASaveN.Size = New System.Drawing.Size(63, 16)
        Me.RbResASaveN.TabIndex = 3
        Me.RbResASaveN.TabStop = True
        Me.RbResASaveN.Text = "取らない"
        Me.RbResASaveN.UseVisualStyleBackColor = True
        '
        'RbResASaveY
        '
        Me.RbResASaveY.AutoSize = True
        Me.RbResASaveY.Location = New System.Drawing.Point(16, 22)
        Me.RbResASaveY.Name = "RbResASaveY"
        Me.RbResASaveY.Size = New System.Drawing.Size(44, 16)
        Me.RbResASaveY.TabIndex = 2
        Me.RbResASaveY.Text = "取る"
        Me.RbResASaveY.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.RbSendCN)
        Me.GroupBox12.Controls.Add(Me.RbSendCY)
        Me.GroupBox12.Location = New System.Drawing.Point(214, 244)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox12.TabIndex = 11
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "送信取り消し"
        Me.ToolTip1.SetToolTip(Me.GroupBox12, "ユーザが伝達情報の送信を取り消したときのログ取得を設定します。")
        '
        'RbSendCN
        '
        Me.RbSendCN.AutoSize = True
        Me.RbSendCN.Checked = True
        Me.RbSendCN.Location = New System.Drawing.Point(86, 22)
        Me.RbSendCN.Name = "RbSendCN"
        Me.RbSendCN.Size = New System.Drawing.Size(63, 16)
        Me.RbSendCN.TabIndex = 3
        Me.RbSendCN.TabStop = True
        Me.RbSendCN.Text = "取らない"
        Me.RbSendCN.UseVisualStyleBackColor = True
        '
        'RbSendCY
        '
        Me.RbSendCY.AutoSize = True
        Me.RbSendCY.Location = New System.Drawing.Point(16, 22)
        Me.RbSendCY.Name = "RbSendCY"
        Me.RbSendCY.Size = New System.Drawing.Size(44, 16)
        Me.RbSendCY.TabIndex = 2
        Me.RbSendCY.Text = "取る"
        Me.RbSendCY.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.RbReadN)
        Me.GroupBox13.Controls.Add(Me.RbReadY)
        Me.GroupBox13.Location = New System.Drawing.Point(214, 302)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox13.TabIndex = 12
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "閲覧"
        Me.ToolTip1.SetToolTip(Me.GroupBox13, "ユーザが伝達情報を閲覧したときのログ取得を設定します。")
        '
        'RbReadN
        '
        Me.RbReadN.AutoSize = True
        Me.RbReadN.Checked = True
        Me.RbReadN.Location = New System.Drawing.Point(86, 22)
        Me.RbReadN.Name = "RbReadN"
        Me.RbReadN.Size = New System.Drawing.Size(63, 16)
        Me.RbReadN.TabIndex = 3
        Me.RbReadN.TabStop = True
        Me.RbReadN.Text = "取らない"
        Me.RbReadN.UseVisualStyleBackColor = True
        '
        'RbReadY
        '
        Me.RbReadY.AutoSize = True
        Me.RbReadY.Location = New System.Drawing.Point(16, 22)
        Me.RbReadY.Name = "RbReadY"
        Me.RbReadY.Size = New System.Drawing.Size(44, 16)
        Me.RbReadY.TabIndex = 2
        Me.RbReadY.Text = "取る"
        Me.RbReadY.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.RbAttachSaveN)
        Me.GroupBox14.Controls.Add(Me.RbAttachSaveY)
        Me.GroupBox14.Location = New System.Drawing.Point(410, 12)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox14.TabIndex = 13
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "単純添付保存"
        Me.ToolTip1.SetToolTip(Me.GroupBox14, "ユーザが伝達情報の単純添付ファイルを保存したときのログ取得を設定します。")
        '
        'RbAttachSaveN
        '
        Me.RbAttachSaveN.AutoSize = True
        Me.RbAttachSaveN.Checked = True
        Me.RbAttachSaveN.Location = New System.Drawing.Point(86, 22)
        Me.RbAttachSaveN.Name = "RbAttachSaveN"
        Me.RbAttachSaveN.Size = New System.Drawing.Size(63, 16)
        Me.RbAttachSaveN.TabIndex = 3
        Me.RbAttachSaveN.TabStop = True
        Me.RbAttachSaveN.Text = "取らない"
        Me.RbAttachSaveN.UseVisualStyleBackColor = True
        '
        'RbAttachSaveY
        '
        Me.RbAttachSaveY.AutoSize = True
        Me.RbAttachSaveY.Location = New System.Drawing.Point(16, 22)
        Me.RbAttachSaveY.Name = "RbAttachSaveY"
        Me.RbAttachSaveY.Size = New System.Drawing.Size(44, 16)
        Me.RbAttachSaveY.TabIndex = 2
        Me.RbAttachSaveY.Text = "取る"
        Me.RbAttachSaveY.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.RbAttachResSaveN)
        Me.GroupBox15.Controls.Add(Me.RbAttachResSaveY)
        Me.GroupBox15.Location = New System.Drawing.Point(410, 70)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox15.TabIndex = 14
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "返信添付保存"
        Me.ToolTip1.SetToolTip(Me.GroupBox15, "ユーザが伝達情報の返信添付ファイルを保存したときのログ取得を設定します。")
        '
        'RbAttachResSaveN
        '
        Me.RbAttachResSaveN.AutoSize = True
        Me.RbAttachResSaveN.Checked = True
        Me.RbAttachResSaveN.Location = New System.Drawing.Point(86, 22)
        Me.RbAttachResSaveN.Name = "RbAttachResSaveN"
        Me.RbAttachResSaveN.Size = New System.Drawing.Size(63, 16)
        Me.RbAttachResSaveN.TabIndex = 3
        Me.RbAttachResSaveN.TabStop = True
        Me.RbAttachResSaveN.Text = "取らない"
        Me.RbAttachResSaveN.UseVisualStyleBackColor = True
        '
        'RbAttachResSaveY
        '
        Me.RbAttachResSaveY.AutoSize = True
        Me.RbAttachResSaveY.Location = New System.Drawing.Point(16, 22)
        Me.RbAttachResSaveY.Name = "RbAttachResSaveY"
        Me.RbAttachResSaveY.Size = New System.Drawing.Size(44, 16)
        Me.RbAttachResSaveY.TabIndex = 2
        Me.RbAttachResSaveY.Text = "取る"
        Me.RbAttachResSaveY.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.RbResN)
        Me.GroupBox16.Controls.Add(Me.RbResY)
        Me.GroupBox16.Location = New System.Drawing.Point(410, 128)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox16.TabIndex = 15
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "単純返信"
        Me.ToolTip1.SetToolTip(Me.GroupBox16, "ユーザが（単純）返信したときのログ取得を設定します。")
        '
        'RbResN
        '
        Me.RbResN.AutoSize = True
        Me.RbResN.Checked = True
        Me.RbResN.Location = New System.Drawing.Point(86, 22)
        Me.RbResN.Name = "RbResN"
        Me.RbResN.Size = New System.Drawing.Size(63, 16)
        Me.RbResN.TabIndex = 3
        Me.RbResN.TabStop = True
        Me.RbResN.Text = "取らない"
        Me.RbResN.UseVisualStyleBackColor = True
        '
        'RbResY
        '
        Me.RbResY.AutoSize = True
        Me.RbResY.Location = New System.Drawing.Point(16, 22)
        Me.RbResY.Name = "RbResY"
        Me.RbResY.Size = New System.Drawing.Size(44, 16)
        Me.RbResY.TabIndex = 2
        Me.RbResY.Text = "取る"
        Me.RbResY.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.RbResAttachN)
        Me.GroupBox17.Controls.Add(Me.RbResAttachY)
        Me.GroupBox17.Location = New System.Drawing.Point(410, 186)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox17.TabIndex = 16
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "添付返信"
        Me.ToolTip1.SetToolTip(Me.GroupBox17, "ユーザが添付返信したときのログ取得を設定します。")
        '
        'RbResAttachN
        '
        Me.RbResAttachN.AutoSize = True
        Me.RbResAttachN.Checked = True
        Me.RbResAttachN.Location = New System.Drawing.Point(86, 22)
        Me.RbResAttachN.Name = "RbResAttachN"
        Me.RbResAttachN.Size = New System.Drawing.Size(63, 16)
        Me.RbResAttachN.TabIndex = 3
        Me.RbResAttachN.TabStop = True
        Me.RbResAttachN.Text = "取らない"
        Me.RbResAttachN.UseVisualStyleBackColor = True
        '
        'RbResAttachY
        '
        Me.RbResAttachY.AutoSize = True
        Me.RbResAttachY.Location = New System.Drawing.Point(16, 22)
        Me.RbResAttachY.Name = "RbResAttachY"
        Me.RbResAttachY.Size = New System.Drawing.Size(44, 16)
        Me.RbResAttachY.TabIndex = 2
        Me.RbResAttachY.Text = "取る"
        Me.RbResAttachY.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.RbExpireDelN)
        Me.GroupBox18.Controls.Add(Me.RbExpireDelY)
        Me.GroupBox18.Location = New System.Drawing.Point(410, 244)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox18.TabIndex = 17
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "期限切れデータ削除"
        Me.ToolTip1.SetToolTip(Me.GroupBox18, "タイマオペレーションで期限切れデータを削除したときのログ取得を設定します。")
        '
        'RbExpireDelN
        '
        Me.RbExpireDelN.AutoSize = True
        Me.RbExpireDelN.Checked = True
        Me.RbExpireDelN.Location = New System.Drawing.Point(86, 22)
        Me.RbExpireDelN.Name = "RbExpireDelN"
        Me.RbExpireDelN.Size = New System.Drawing.Size(63, 16)
        Me.RbExpireDelN.TabIndex = 3
        Me.RbExpireDelN.TabStop = True
        Me.RbExpireDelN.Text = "取らない"
        Me.RbExpireDelN.UseVisualStyleBackColor = True
        '
        'RbExpireDelY
        '
        Me.RbExpireDelY.AutoSize = True
        Me.RbExpireDelY.Location = New System.Drawing.Point(16, 22)
        Me.RbExpireDelY.Name = "RbExpireDelY"
        Me.RbExpireDelY.Size = New System.Drawing.Size(44, 16)
        Me.RbExpireDelY.TabIndex = 2
        Me.RbExpireDelY.Text = "取る"
        Me.RbExpireDelY.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.RbDelN)
        Me.GroupBox19.Controls.Add(Me.RbDelY)
        Me.GroupBox19.Location = New System.Drawing.Point(410, 302)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(190, 52)
        Me.GroupBox19.TabIndex = 18
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "仮削除ユーザ&&データ本削除"
        Me.ToolTip1.SetToolTip(Me.GroupBox19, "タイマオペレーションで仮削除データを完全に削除したときのログ取得を設定します。")
        '
        'RbDelN
        '
        Me.RbDelN.AutoSize = True
        Me.RbDelN.Checked = True
        Me.RbDelN.Location = New System.Drawing.Point(86, 22)
        Me.RbDelN.Name = "RbDelN"
        Me.RbDelN.Size = New System.Drawing.Size(63, 16)
        Me.RbDelN.TabIndex = 3
        Me.RbDelN.TabStop = True
        Me.RbDelN.Text = "取らない"
        Me.RbDelN.UseVisualStyleBackColor = True
        '
        'RbDelY
        '
        Me.RbDelY.AutoSize = True
        Me.RbDelY.Location = New System.Drawing.Point(16, 22)
        Me.RbDelY.Name = "RbDelY"
        Me.RbDelY.Size = New System.Drawing.Size(44, 16)
        Me.RbDelY.TabIndex = 2
        Me.RbDelY.Text = "取る"
        Me.RbDelY.UseVisualStyleBackColor = True
        '
        'ButtonSet
        '
        Me.ButtonSet.Location = New System.Drawing.Point(506, 376)
        Me.ButtonSet.Name = "ButtonSet"
        Me.ButtonSet.Size = New System.Drawing.Size(94, 27)
        Me.ButtonSet.TabIndex = 20
        Me.ButtonSet.Text = "設定"
        Me.ButtonSet.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(364, 376)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 19
        Me.ButtonCancel.Text = "戻る"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormLogGetDef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(621, 419)
        Me.Controls.Add(Me.ButtonSet)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox19)
        Me.Controls.Add(Me.GroupBox18)
        Me.Controls.Add(Me.GroupBox17)
        Me.Controls.Add(Me.GroupBox16)
        Me.Controls.Add(Me.GroupBox15)
        Me.Controls.Add(Me.GroupBox14)
        Me.Controls.Add(Me.GroupBox13)
        Me.Controls.Add(Me.GroupBox12)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormLogGetDef"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ログ取得情報変更"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox15 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox16 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox17 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox18 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox19 As System.Windows.Forms.GroupBox
    Friend WithEvents RbLoginN As System.Windows.Forms.RadioButton
    Friend WithEvents RbLoginY As System.Windows.Forms.RadioButton
    Friend WithEvents RbPWDN As System.Windows.Forms.RadioButton
    Friend WithEvents RbPWDY As System.Windows.Forms.RadioButton
    Friend WithEvents RbQAN As System.Windows.Forms.RadioButton
    Friend WithEvents RbQAY As System.Windows.Forms.RadioButton
    Friend WithEvents RbDaN As System.Windows.Forms.RadioButton
    Friend WithEvents RbDaY As System.Windows.Forms.RadioButton
    Friend WithEvents RbRaN As System.Windows.Forms.RadioButton
    Friend WithEvents RbRaY As System.Windows.Forms.RadioButton
    Friend WithEvents RbRoleN As System.Windows.Forms.RadioButton
    Friend WithEvents RbRoleY As System.Windows.Forms.RadioButton
    Friend WithEvents RbProfileN As System.Windows.Forms.RadioButton
    Friend WithEvents RbProfileY As System.Windows.Forms.RadioButton
    Friend WithEvents RbSendN As System.Windows.Forms.RadioButton
    Friend WithEvents RbSendY As System.Windows.Forms.RadioButton
    Friend WithEvents RbSConfN As System.Windows.Forms.RadioButton
    Friend WithEvents RbSConfY As System.Windows.Forms.RadioButton
    Friend WithEvents RbResSaveN As System.Windows.Forms.RadioButton
    Friend WithEvents RbResSaveY As System.Windows.Forms.RadioButton
    Friend WithEvents RbResASaveN As System.Windows.Forms.RadioButton
    Friend WithEvents RbResASaveY As System.Windows.Forms.RadioButton
    Friend WithEvents RbSendCN As System.Windows.Forms.RadioButton
    Friend WithEvents RbSendCY As System.Windows.Forms.RadioButton
    Friend WithEvents RbReadN As System.Windows.Forms.RadioButton
    Friend WithEvents RbReadY As System.Windows.Forms.RadioButton
    Friend WithEvents RbAttachSaveN As System.Windows.Forms.RadioButton
    Friend WithEvents RbAttachSaveY As System.Windows.Forms.RadioButton
    Friend WithEvents RbAttachResSaveN As System.Windows.Forms.RadioButton
    Friend WithEvents RbAttachResSaveY As System.Windows.Forms.RadioButton
    Friend WithEvents RbResN As System.Windows.Forms.RadioButton
    Friend WithEvents RbResY As System.Windows.Forms.RadioButton
    Friend WithEvents RbResAttachN As System.Windows.Forms.RadioButton
    Friend WithEvents RbResAttachY As System.Windows.Forms.RadioButton
    Friend WithEvents RbExpireDelN As System.Windows.Forms.RadioButton
    Friend WithEvents RbExpireDelY As System.Windows.Forms.RadioButton
    Friend WithEvents RbDelN As System.Windows.Forms.RadioButton
    Friend WithEvents RbDelY As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonSet As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
