<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUserEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUserEdit))
        Me.RbAdmin = New System.Windows.Forms.RadioButton
        Me.RbMember = New System.Windows.Forms.RadioButton
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonEntry = New System.Windows.Forms.Button
        Me.CmbQuestion = New System.Windows.Forms.ComboBox
        Me.txtTelNo = New System.Windows.Forms.TextBox
        Me.txtRole = New System.Windows.Forms.TextBox
        Me.txtFree = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtAnswer = New System.Windows.Forms.TextBox
        Me.txtRAddr = New System.Windows.Forms.TextBox
        Me.txtDaddr = New System.Windows.Forms.TextBox
        Me.txtAddr = New System.Windows.Forms.TextBox
        Me.txtDOB = New System.Windows.Forms.TextBox
        Me.txtSection = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtPWD = New System.Windows.Forms.TextBox
        Me.txtUID = New System.Windows.Forms.TextBox
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.ButtonSearch = New System.Windows.Forms.Button
        Me.ButtonDisp = New System.Windows.Forms.Button
        Me.ButtonICSV = New System.Windows.Forms.Button
        Me.ButtonNCSV = New System.Windows.Forms.Button
        Me.txtICSVCol = New System.Windows.Forms.TextBox
        Me.txtNCSVCol = New System.Windows.Forms.TextBox
        Me.LbAddr = New System.Windows.Forms.Label
        Me.LbFree = New System.Windows.Forms.Label
        Me.LbAnswer = New System.Windows.Forms.Label
        Me.LbQuestion = New System.Windows.Forms.Label
        Me.LbRAddr = New System.Windows.Forms.Label
        Me.LbDAddr = New System.Windows.Forms.Label
        Me.LbTelNo = New System.Windows.Forms.Label
        Me.LbDOB = New System.Windows.Forms.Label
        Me.LbSection = New System.Windows.Forms.Label
        Me.LbKind = New System.Windows.Forms.Label
        Me.LbRole = New System.Windows.Forms.Label
        Me.LbName = New System.Windows.Forms.Label
        Me.LbPWD = New System.Windows.Forms.Label
        Me.LbUID = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtICSV = New System.Windows.Forms.TextBox
        Me.txtNCSV = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.OFDCSV = New System.Windows.Forms.OpenFileDialog
        Me.ButtonIDEL = New System.Windows.Forms.Button
        Me.ButtonNDEL = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RbAdmin
        '
        Me.RbAdmin.AutoSize = True
        Me.RbAdmin.Location = New System.Drawing.Point(102, 13)
        Me.RbAdmin.Name = "RbAdmin"
        Me.RbAdmin.Size = New System.Drawing.Size(59, 16)
        Me.RbAdmin.TabIndex = 1
        Me.RbAdmin.TabStop = True
        Me.RbAdmin.Text = "管理者"
        Me.RbAdmin.UseVisualStyleBackColor = True
        '
        'RbMember
        '
        Me.RbMember.AutoSize = True
        Me.RbMember.Checked = True
        Me.RbMember.Location = New System.Drawing.Point(7, 14)
        Me.RbMember.Name = "RbMember"
        Me.RbMember.Size = New System.Drawing.Size(77, 16)
        Me.RbMember.TabIndex = 0
        Me.RbMember.TabStop = True
        Me.RbMember.Text = "一般ユーザ"
        Me.RbMember.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(306, 551)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(130, 24)
        Me.ButtonCancel.TabIndex = 80
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip2.SetToolTip(Me.ButtonCancel, "編集、削除作業を中止します。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Location = New System.Drawing.Point(12, 551)
        Me.ButtonEntry.Name = "ButtonEntry"
        Me.ButtonEntry.Size = New System.Drawing.Size(130, 24)
        Me.ButtonEntry.TabIndex = 78
        Me.ButtonEntry.Text = "更新"
        Me.ToolTip2.SetToolTip(Me.ButtonEntry, "上記内容で登録します。")
        Me.ButtonEntry.UseVisualStyleBackColor = True
        '
        'CmbQuestion
        '
        Me.CmbQuestion.FormattingEnabled = True
        Me.CmbQuestion.Items.AddRange(New Object() {"ペットの名前", "母親の旧姓", "好きな食べ物", "嫌いな食べ物", "出身小学校"})
        Me.CmbQuestion.Location = New System.Drawing.Point(205, 335)
        Me.CmbQuestion.Name = "CmbQuestion"
        Me.CmbQuestion.Size = New System.Drawing.Size(226, 20)
        Me.CmbQuestion.TabIndex = 67
        Me.CmbQuestion.Text = "選択してください"
        Me.ToolTip2.SetToolTip(Me.CmbQuestion, "パスワードを忘れたときに表示する質問を選択します。")
        '
        'txtTelNo
        '
        Me.txtTelNo.Location = New System.Drawing.Point(204, 257)
        Me.txtTelNo.MaxLength = 50
        Me.txtTelNo.Name = "txtTelNo"
        Me.txtTelNo.Size = New System.Drawing.Size(228, 19)
        Me.txtTelNo.TabIndex = 62
        Me.ToolTip2.SetToolTip(Me.txtTelNo, "電話番号を入力します。")
        '
        'txtRole
        '
        Me.txtRole.Location = New System.Drawing.Point(204, 80)
        Me.txtRole.MaxLength = 255
        Me.txtRole.Name = "txtRole"
        Me.txtRole.Size = New System.Drawing.Size(228, 19)
        Me.txtRole.TabIndex = 51
        Me.ToolTip2.SetToolTip(Me.txtRole, "役割名を入力します。")
        '
        'txtFree
        '
        Me.txtFree.Location = New System.Drawing.Point(204, 388)
        Me.txtFree.Multiline = True
        Me.txtFree.Name = "txtFree"
        Me.txtFree.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFree.Size = New System.Drawing.Size(228, 46)
        Me.txtFree.TabIndex = 71
        Me.ToolTip2.SetToolTip(Me.txtFree, "その他コメント等を必要に応じて入力します。")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbAdmin)
        Me.GroupBox1.Controls.Add(Me.RbMember)
        Me.GroupBox1.Location = New System.Drawing.Point(204, 100)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 45)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.ToolTip2.SetToolTip(Me.GroupBox1, "ユーザ種別を指定します。")
        '
        'txtAnswer
        '
        Me.txtAnswer.Location = New System.Drawing.Point(204, 362)
        Me.txtAnswer.MaxLength = 255
        Me.txtAnswer.Name = "txtAnswer"
        Me.txtAnswer.Size = New System.Drawing.Size(228, 19)
        Me.txtAnswer.TabIndex = 70
        Me.ToolTip2.SetToolTip(Me.txtAnswer, "質問の答えを入力します。")
        '
        'txtRAddr
        '
        Me.txtRAddr.Location = New System.Drawing.Point(204, 308)
        Me.txtRAddr.MaxLength = 255
        Me.txtRAddr.Name = "txtRAddr"
        Me.txtRAddr.Size = New System.Drawing.Size(228, 19)
        Me.txtRAddr.TabIndex = 65
        Me.ToolTip2.SetToolTip(Me.txtRAddr, "返信データを受信したとき、及びパスワードを回復するときに" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通知するメールアドレスを指定します。")
        '
        'txtDaddr
        '
        Me.txtDaddr.Location = New System.Drawing.Point(204, 283)
        Me.txtDaddr.MaxLength = 255
        Me.txtDaddr.Name = "txtDaddr"
        Me.txtDaddr.Size = New System.Drawing.Size(228, 19)
        Me.txtDaddr.TabIndex = 63
        Me.ToolTip2.SetToolTip(Me.txtDaddr, "伝達情報を受信したときに通知するメールアドレスを指定します。")
        '
        'txtAddr
        '
        Me.txtAddr.Location = New System.Drawing.Point(204, 204)
        Me.txtAddr.Multiline = True
        Me.txtAddr.Name = "txtAddr"
        Me.txtAddr.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddr.Size = New System.Drawing.Size(228, 46)
        Me.txtAddr.TabIndex = 59
        Me.ToolTip2.SetToolTip(Me.txtAddr, "住所を入力します。")
        '
        'txtDOB
        '
        Me.txtDOB.Location = New System.Drawing.Point(204, 179)
        Me.txtDOB.MaxLength = 255
        Me.txtDOB.Name = "txtDOB"
        Me.txtDOB.Size = New System.Drawing.Size(228, 19)
        Me.txtDOB.TabIndex = 57
        Me.ToolTip2.SetToolTip(Me.txtDOB, "生年月日を8桁の数字(yyyymmdd)で入力します。")
        '
        'txtSection
        '
        Me.txtSection.Location = New System.Drawing.Point(204, 154)
        Me.txtSection.MaxLength = 255
        Me.txtSection.Name = "txtSection"
        Me.txtSection.Size = New System.Drawing.Size(228, 19)
        Me.txtSection.TabIndex = 56
        Me.ToolTip2.SetToolTip(Me.txtSection, "所属セクションコードを指定します。")
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(204, 55)
        Me.txtName.MaxLength = 255
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(228, 19)
        Me.txtName.TabIndex = 50
        Me.ToolTip2.SetToolTip(Me.txtName, "名前を入力します。")
        '
        'txtPWD
        '
        Me.txtPWD.Location = New System.Drawing.Point(204, 30)
        Me.txtPWD.MaxLength = 255
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.Size = New System.Drawing.Size(228, 19)
        Me.txtPWD.TabIndex = 47
        Me.ToolTip2.SetToolTip(Me.txtPWD, "パスワードを入力します。")
        '
        'txtUID
        '
        Me.txtUID.Location = New System.Drawing.Point(76, 5)
        Me.txtUID.MaxLength = 255
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(228, 19)
        Me.txtUID.TabIndex = 1
        Me.ToolTip2.SetToolTip(Me.txtUID, "ユーザIDを入力します。")
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Location = New System.Drawing.Point(159, 551)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(130, 24)
        Me.ButtonDelete.TabIndex = 79
        Me.ButtonDelete.Text = "削除"
        Me.ToolTip2.SetToolTip(Me.ButtonDelete, "上記ユーザを削除します。")
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Location = New System.Drawing.Point(325, 5)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(49, 20)
        Me.ButtonSearch.TabIndex = 2
        Me.ButtonSearch.Text = "検索"
        Me.ToolTip2.SetToolTip(Me.ButtonSearch, "指定されたユーザを検索します。")
        Me.ButtonSearch.UseVisualStyleBackColor = True
        '
        'ButtonDisp
        '
        Me.ButtonDisp.Location = New System.Drawing.Point(380, 5)
        Me.ButtonDisp.Name = "ButtonDisp"
        Me.ButtonDisp.Size = New System.Drawing.Size(49, 20)
        Me.ButtonDisp.TabIndex = 3
        Me.ButtonDisp.Text = "表示"
        Me.ToolTip2.SetToolTip(Me.ButtonDisp, "ユーザ一覧を表示して選択します。")
        Me.ButtonDisp.UseVisualStyleBackColor = True
        '
        'ButtonICSV
        '
        Me.ButtonICSV.Location = New System.Drawing.Point(412, 497)
        Me.ButtonICSV.Name = "ButtonICSV"
        Me.ButtonICSV.Size = New System.Drawing.Size(51, 22)
        Me.ButtonICSV.TabIndex = 76
        Me.ButtonICSV.Text = "参照"
        Me.ToolTip2.SetToolTip(Me.ButtonICSV, "独立セクションに対する権限ファイルを指定します。")
        Me.ButtonICSV.UseVisualStyleBackColor = True
        '
        'ButtonNCSV
        '
        Me.ButtonNCSV.Location = New System.Drawing.Point(412, 443)
        Me.ButtonNCSV.Name = "ButtonNCSV"
        Me.ButtonNCSV.Size = New System.Drawing.Size(51, 22)
        Me.ButtonNCSV.TabIndex = 73
        Me.ButtonNCSV.Text = "参照"
        Me.ToolTip2.SetToolTip(Me.ButtonNCSV, "通常セクションに対する権限ファイルを指定します。")
        Me.ButtonNCSV.UseVisualStyleBackColor = True
        '
        'txtICSVCol
        '
        Me.txtICSVCol.Location = New System.Drawing.Point(204, 526)
        Me.txtICSVCol.MaxLength = 255
        Me.txtICSVCol.Name = "txtICSVCol"
        Me.txtICSVCol.Size = New System.Drawing.Size(96, 19)
        Me.txtICSVCol.TabIndex = 77
        Me.ToolTip2.SetToolTip(Me.txtICSVCol, "独立セクションの権限ファイルが指定されたとき、該当列コードを指定します。")
        '
        'txtNCSVCol
        '
        Me.txtNCSVCol.Location = New System.Drawing.Point(205, 468)
        Me.txtNCSVCol.MaxLength = 255
        Me.txtNCSVCol.Name = "txtNCSVCol"
        Me.txtNCSVCol.Size = New System.Drawing.Size(96, 19)
        Me.txtNCSVCol.TabIndex = 74
        Me.ToolTip2.SetToolTip(Me.txtNCSVCol, "通常セクションに対する権限ファイルを指定します。")
        '
        'LbAddr
        '
        Me.LbAddr.AutoSize = True
        Me.LbAddr.ForeColor = System.Drawing.Color.Red
        Me.LbAddr.Location = New System.Drawing.Point(438, 207)
        Me.LbAddr.Name = "LbAddr"
        Me.LbAddr.Size = New System.Drawing.Size(11, 12)
        Me.LbAddr.TabIndex = 87
        Me.LbAddr.Text = "*"
        Me.LbAddr.Visible = False
        '
        'LbFree
        '
        Me.LbFree.AutoSize = True
        Me.LbFree.ForeColor = System.Drawing.Color.Red
        Me.LbFree.Location = New System.Drawing.Point(438, 391)
        Me.LbFree.Name = "LbFree"
        Me.LbFree.Size = New System.Drawing.Size(11, 12)
        Me.LbFree.TabIndex = 86
        Me.LbFree.Text = "*"
        Me.LbFree.Visible = False
        '
        'LbAnswer
        '
        Me.LbAnswer.AutoSize = True
        Me.LbAnswer.ForeColor = System.Drawing.Color.Red
        Me.LbAnswer.Location = New System.Drawing.Point(438, 365)
        Me.LbAnswer.Name = "LbAnswer"
        Me.LbAnswer.Size = New System.Drawing.Size(11, 12)
        Me.LbAnswer.TabIndex = 85
        Me.LbAnswer.Text = "*"
        Me.LbAnswer.Visible = False
        '
        'LbQuestion
        '
        Me.LbQuestion.AutoSize = True
        Me.LbQuestion.ForeColor = System.Drawing.Color.Red
        Me.LbQuestion.Location = New System.Drawing.Point(438, 338)
        Me.LbQuestion.Name = "LbQuestion"
        Me.LbQuestion.Size = New System.Drawing.Size(11, 12)
        Me.LbQuestion.TabIndex = 84
        Me.LbQuestion.Text = "*"
        Me.LbQuestion.Visible = False
        '
        'LbRAddr
        '
        Me.LbRAddr.AutoSize = True
        Me.LbRAddr.ForeColor = System.Drawing.Color.Red
        Me.LbRAddr.Location = New System.Drawing.Point(438, 311)
        Me.LbRAddr.Name = "LbRAddr"
        Me.LbRAddr.Size = New System.Drawing.Size(11, 12)
        Me.LbRAddr.TabIndex = 83
        Me.LbRAddr.Text = "*"
        Me.LbRAddr.UseWaitCursor = True
        Me.LbRAddr.Visible = False
        '
        'LbDAddr
        '
        Me.LbDAddr.AutoSize = True
        Me.LbDAddr.ForeColor = System.Drawing.Color.Red
        Me.LbDAddr.Location = New System.Drawing.Point(438, 286)
        Me.LbDAddr.Name = "LbDAddr"
        Me.LbDAddr.Size = New System.Drawing.Size(11, 12)
        Me.LbDAddr.TabIndex = 82
        Me.LbDAddr.Text = "*"
        Me.LbDAddr.Visible = False
        '
        'LbTelNo
        '
        Me.LbTelNo.AutoSize = True
        Me.LbTelNo.ForeColor = System.Drawing.Color.Red
        Me.LbTelNo.Location = New System.Drawing.Point(438, 260)
        Me.LbTelNo.Name = "LbTelNo"
        Me.LbTelNo.Size = New System.Drawing.Size(11, 12)
        Me.LbTelNo.TabIndex = 81
        Me.LbTelNo.Text = "*"
        Me.LbTelNo.Visible = False
        '
        'LbDOB
        '
        Me.LbDOB.AutoSize = True
        Me.LbDOB.ForeColor = System.Drawing.Color.Red
        Me.LbDOB.Location = New System.Drawing.Point(438, 182)
        Me.LbDOB.Name = "LbDOB"
        Me.LbDOB.Size = New System.Drawing.Size(11, 12)
        Me.LbDOB.TabIndex = 80
        Me.LbDOB.Text = "*"
        Me.LbDOB.Visible = False
        '
        'LbSection
        '
        Me.LbSection.AutoSize = True
        Me.LbSection.ForeColor = System.Drawing.Color.Red
        Me.LbSection.Location = New System.Drawing.Point(438, 157)
        Me.LbSection.Name = "LbSection"
        Me.LbSection.Size = New System.Drawing.Size(11, 12)
        Me.LbSection.TabIndex = 79
        Me.LbSection.Text = "*"
        '
        'LbKind
        '
        Me.LbKind.AutoSize = True
        Me.LbKind.ForeColor = System.Drawing.Color.Red
        Me.LbKind.Location = New System.Drawing.Point(438, 119)
        Me.LbKind.Name = "LbKind"
        Me.LbKind.Size = New System.Drawing.Size(11, 12)
        Me.LbKind.TabIndex = 78
        Me.LbKind.Text = "*"
        '
        'LbRole
        '
        Me.LbRole.AutoSize = True
        Me.LbRole.ForeColor = System.Drawing.Color.Red
        Me.LbRole.Location = New System.Drawing.Point(436, 87)
        Me.LbRole.Name = "LbRole"
        Me.LbRole.Size = New System.Drawing.Size(11, 12)
        Me.LbRole.TabIndex = 77
        Me.LbRole.Text = "*"
        Me.LbRole.Visible = False
        '
        'LbName
        '
        Me.LbName.AutoSize = True
        Me.LbName.ForeColor = System.Drawing.Color.Red
        Me.LbName.Location = New System.Drawing.Point(436, 58)
        Me.LbName.Name = "LbName"
        Me.LbName.Size = New System.Drawing.Size(11, 12)
        Me.LbName.TabIndex = 76
        Me.LbName.Text = "*"
        '
        'LbPWD
        '
        Me.LbPWD.AutoSize = True
        Me.LbPWD.ForeColor = System.Drawing.Color.Red
        Me.LbPWD.Location = New System.Drawing.Point(436, 33)
        Me.LbPWD.Name = "LbPWD"
        Me.LbPWD.Size = New System.Drawing.Size(11, 12)
        Me.LbPWD.TabIndex = 75
        Me.LbPWD.Text = "*"
        '
        'LbUID
        '
        Me.LbUID.AutoSize = True
        Me.LbUID.ForeColor = System.Drawing.Color.Red
        Me.LbUID.Location = New System.Drawing.Point(308, 8)
        Me.LbUID.Name = "LbUID"
        Me.LbUID.Size = New System.Drawing.Size(11, 12)
        Me.LbUID.TabIndex = 74
        Me.LbUID.Text = "*"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(143, 365)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(43, 12)
        Me.Label14.TabIndex = 69
        Me.Label14.Text = "Answer"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(136, 338)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(50, 12)
        Me.Label13.TabIndex = 68
        Me.Label13.Text = "Question"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(26, 311)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(160, 24)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "返信データ受信、パスワード回復" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "通知アドレス"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(21, 286)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(165, 12)
        Me.Label11.TabIndex = 64
        Me.Label11.Text = "伝達情報受信通知メールアドレス"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(145, 391)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 12)
        Me.Label10.TabIndex = 61
        Me.Label10.Text = "自由欄"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(133, 260)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "電話番号"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(157, 207)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 12)
        Me.Label8.TabIndex = 58
        Me.Label8.Text = "住所"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(133, 182)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 12)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "生年月日"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(87, 157)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 12)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "所属セクションコード"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(127, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 12)
        Me.Label5.TabIndex = 52
        Me.Label5.Text = "ユーザ種別"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(145, 83)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "役割名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(157, 58)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 48
        Me.Label3.Text = "名前"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(134, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 12)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "パスワード"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(46, 12)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "ユーザID"
        '
        'txtICSV
        '
        Me.txtICSV.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtICSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtICSV.Location = New System.Drawing.Point(204, 497)
        Me.txtICSV.Name = "txtICSV"
        Me.txtICSV.ReadOnly = True
        Me.txtICSV.Size = New System.Drawing.Size(194, 19)
        Me.txtICSV.TabIndex = 75
        Me.txtICSV.TabStop = False
        '
        'txtNCSV
        '
        Me.txtNCSV.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtNCSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNCSV.Location = New System.Drawing.Point(204, 443)
        Me.txtNCSV.Name = "txtNCSV"
        Me.txtNCSV.ReadOnly = True
        Me.txtNCSV.Size = New System.Drawing.Size(194, 19)
        Me.txtNCSV.TabIndex = 72
        Me.txtNCSV.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(27, 529)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(159, 12)
        Me.Label17.TabIndex = 97
        Me.Label17.Text = "独立セクション権限該当列コード"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(27, 471)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(159, 12)
        Me.Label16.TabIndex = 96
        Me.Label16.Text = "通常セクション権限該当列コード"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(33, 502)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(153, 12)
        Me.Label15.TabIndex = 95
        Me.Label15.Text = "独立セクション権限CSVファイル"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(33, 445)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(153, 12)
        Me.Label18.TabIndex = 94
        Me.Label18.Text = "通常セクション権限CSVファイル"
        '
        'OFDCSV
        '
        Me.OFDCSV.DefaultExt = "*.csv"
        Me.OFDCSV.FileName = "OpenFileDialog1"
        Me.OFDCSV.Filter = "CSVファイル(*.csv)|*.csv"
        '
        'ButtonIDEL
        '
        Me.ButtonIDEL.Location = New System.Drawing.Point(347, 523)
        Me.ButtonIDEL.Name = "ButtonIDEL"
        Me.ButtonIDEL.Size = New System.Drawing.Size(51, 22)
        Me.ButtonIDEL.TabIndex = 99
        Me.ButtonIDEL.Text = "削除"
        Me.ButtonIDEL.UseVisualStyleBackColor = True
        '
        'ButtonNDEL
        '
        Me.ButtonNDEL.Location = New System.Drawing.Point(347, 468)
        Me.ButtonNDEL.Name = "ButtonNDEL"
        Me.ButtonNDEL.Size = New System.Drawing.Size(51, 22)
        Me.ButtonNDEL.TabIndex = 98
        Me.ButtonNDEL.Text = "削除"
        Me.ButtonNDEL.UseVisualStyleBackColor = True
        '
        'FormUserEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 582)
        Me.Controls.Add(Me.ButtonIDEL)
        Me.Controls.Add(Me.ButtonNDEL)
        Me.Controls.Add(Me.ButtonICSV)
        Me.Controls.Add(Me.ButtonNCSV)
        Me.Controls.Add(Me.txtICSVCol)
        Me.Controls.Add(Me.txtICSV)
        Me.Controls.Add(Me.txtNCSVCol)
        Me.Controls.Add(Me.txtNCSV)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.ButtonDisp)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.LbAddr)
        Me.Controls.Add(Me.LbFree)
        Me.Controls.Add(Me.LbAnswer)
        Me.Controls.Add(Me.LbQuestion)
        Me.Controls.Add(Me.LbRAddr)
        Me.Controls.Add(Me.LbDAddr)
        Me.Controls.Add(Me.LbTelNo)
        Me.Controls.Add(Me.LbDOB)
        Me.Controls.Add(Me.LbSection)
        Me.Controls.Add(Me.LbKind)
        Me.Controls.Add(Me.LbRole)
        Me.Controls.Add(Me.LbName)
        Me.Controls.Add(Me.LbPWD)
        Me.Controls.Add(Me.LbUID)
        Me.Controls.Add(Me.ButtonEntry)
        Me.Controls.Add(Me.CmbQuestion)
        Me.Controls.Add(Me.txtTelNo)
        Me.Controls.Add(Me.txtRole)
        Me.Controls.Add(Me.txtFree)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtAnswer)
        Me.Controls.Add(Me.txtRAddr)
        Me.Controls.Add(Me.txtDaddr)
        Me.Controls.Add(Me.txtAddr)
        Me.Controls.Add(Me.txtDOB)
        Me.Controls.Add(Me.txtSection)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtPWD)
        Me.Controls.Add(Me.txtUID)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormUserEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ユーザ編集（編集、削除）"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RbAdmin As System.Windows.Forms.RadioButton
    Friend WithEvents RbMember As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonEntry As System.Windows.Forms.Button
    Friend WithEvents CmbQuestion As System.Windows.Forms.ComboBox
    Friend WithEvents txtTelNo As System.Windows.Forms.TextBox
    Friend WithEvents txtRole As System.Windows.Forms.TextBox
    Friend WithEvents txtFree As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
    Friend WithEvents txtRAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtDaddr As System.Windows.Forms.TextBox
    Friend WithEvents txtAddr As System.Windows.Forms.TextBox
    Friend WithEvents txtDOB As System.Windows.Forms.TextBox
    Friend WithEvents txtSection As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtPWD As System.Windows.Forms.TextBox
    Friend WithEvents txtUID As System.Windows.Forms.TextBox
    Friend WithEvents LbAddr As System.Windows.Forms.Label
    Friend WithEvents LbFree As System.Windows.Forms.Label
    Friend WithEvents LbAnswer As System.Windows.Forms.Label
    Friend WithEvents LbQuestion As System.Windows.Forms.Label
    Friend WithEvents LbRAddr As System.Windows.Forms.Label
    Friend WithEvents LbDAddr As System.Windows.Forms.Label
    Friend WithEvents LbTelNo As System.Windows.Forms.Label
    Friend WithEvents LbDOB As System.Windows.Forms.Label
    Friend WithEvents LbSection As System.Windows.Forms.Label
    Friend WithEvents LbKind As System.Windows.Forms.Label
    Friend WithEvents LbRole As System.Windows.Forms.Label
    Friend WithEvents LbName As System.Windows.Forms.Label
    Friend WithEvents LbPWD As System.Windows.Forms.Label
    Friend WithEvents LbUID As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
    Friend WithEvents ButtonDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonICSV As System.Windows.Forms.Button
    Friend WithEvents ButtonNCSV As System.Windows.Forms.Button
    Friend WithEvents txtICSVCol As System.Windows.Forms.TextBox
    Friend WithEvents txtICSV As System.Windows.Forms.TextBox
    Friend WithEvents txtNCSVCol As System.Windows.Forms.TextBox
    Friend WithEvents txtNCSV As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents OFDCSV As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonIDEL As System.Windows.Forms.Button
    Friend WithEvents ButtonNDEL As System.Windows.Forms.Button
End Class
