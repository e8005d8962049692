<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUserInfoDef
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUserInfoDef))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RbRoleO = New System.Windows.Forms.RadioButton()
        Me.RbRoleE = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RbDOBO = New System.Windows.Forms.RadioButton()
        Me.RbDOBE = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RbAddrO = New System.Windows.Forms.RadioButton()
        Me.RbAddrE = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RbTelNoO = New System.Windows.Forms.RadioButton()
        Me.RbTelNoE = New System.Windows.Forms.RadioButton()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RbFreeO = New System.Windows.Forms.RadioButton()
        Me.RbFreeE = New System.Windows.Forms.RadioButton()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.RbDaddrO = New System.Windows.Forms.RadioButton()
        Me.RbDaddrE = New System.Windows.Forms.RadioButton()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RbRaddrO = New System.Windows.Forms.RadioButton()
        Me.RbRaddrE = New System.Windows.Forms.RadioButton()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RbQAO = New System.Windows.Forms.RadioButton()
        Me.RbQAE = New System.Windows.Forms.RadioButton()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonSet = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbRoleO)
        Me.GroupBox1.Controls.Add(Me.RbRoleE)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "役割名"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "役割名を必須入力にするかどうか選択します。")
        '
        'RbRoleO
        '
        Me.RbRoleO.AutoSize = True
        Me.RbRoleO.Checked = True
        Me.RbRoleO.Location = New System.Drawing.Point(100, 27)
        Me.RbRoleO.Name = "RbRoleO"
        Me.RbRoleO.Size = New System.Drawing.Size(47, 16)
        Me.RbRoleO.TabIndex = 1
        Me.RbRoleO.TabStop = True
        Me.RbRoleO.Text = "選択"
        Me.RbRoleO.UseVisualStyleBackColor = True
        '
        'RbRoleE
        '
        Me.RbRoleE.AutoSize = True
        Me.RbRoleE.Location = New System.Drawing.Point(23, 27)
        Me.RbRoleE.Name = "RbRoleE"
        Me.RbRoleE.Size = New System.Drawing.Size(47, 16)
        Me.RbRoleE.TabIndex = 0
        Me.RbRoleE.Text = "必須"
        Me.RbRoleE.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbDOBO)
        Me.GroupBox2.Controls.Add(Me.RbDOBE)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 81)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox2.TabIndex = 27
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "生年月日"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "生年月日を必須入力にするかどうか選択します。")
        '
        'RbDOBO
        '
        Me.RbDOBO.AutoSize = True
        Me.RbDOBO.Checked = True
        Me.RbDOBO.Location = New System.Drawing.Point(100, 27)
        Me.RbDOBO.Name = "RbDOBO"
        Me.RbDOBO.Size = New System.Drawing.Size(47, 16)
        Me.RbDOBO.TabIndex = 1
        Me.RbDOBO.TabStop = True
        Me.RbDOBO.Text = "選択"
        Me.RbDOBO.UseVisualStyleBackColor = True
        '
        'RbDOBE
        '
        Me.RbDOBE.AutoSize = True
        Me.RbDOBE.Location = New System.Drawing.Point(23, 27)
        Me.RbDOBE.Name = "RbDOBE"
        Me.RbDOBE.Size = New System.Drawing.Size(47, 16)
        Me.RbDOBE.TabIndex = 0
        Me.RbDOBE.Text = "必須"
        Me.RbDOBE.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RbAddrO)
        Me.GroupBox3.Controls.Add(Me.RbAddrE)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 151)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "住所"
        Me.ToolTip1.SetToolTip(Me.GroupBox3, "住所を必須入力にするかどうか選択します。")
        '
        'RbAddrO
        '
        Me.RbAddrO.AutoSize = True
        Me.RbAddrO.Checked = True
        Me.RbAddrO.Location = New System.Drawing.Point(100, 27)
        Me.RbAddrO.Name = "RbAddrO"
        Me.RbAddrO.Size = New System.Drawing.Size(47, 16)
        Me.RbAddrO.TabIndex = 1
        Me.RbAddrO.TabStop = True
        Me.RbAddrO.Text = "選択"
        Me.RbAddrO.UseVisualStyleBackColor = True
        '
        'RbAddrE
        '
        Me.RbAddrE.AutoSize = True
        Me.RbAddrE.Location = New System.Drawing.Point(23, 27)
        Me.RbAddrE.Name = "RbAddrE"
        Me.RbAddrE.Size = New System.Drawing.Size(47, 16)
        Me.RbAddrE.TabIndex = 0
        Me.RbAddrE.Text = "必須"
        Me.RbAddrE.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RbTelNoO)
        Me.GroupBox4.Controls.Add(Me.RbTelNoE)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 223)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox4.TabIndex = 29
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "電話番号"
        Me.ToolTip1.SetToolTip(Me.GroupBox4, "電話番号を必須入力にするかどうか選択します。")
        '
        'RbTelNoO
        '
        Me.RbTelNoO.AutoSize = True
        Me.RbTelNoO.Checked = True
        Me.RbTelNoO.Location = New System.Drawing.Point(100, 27)
        Me.RbTelNoO.Name = "RbTelNoO"
        Me.RbTelNoO.Size = New System.Drawing.Size(47, 16)
        Me.RbTelNoO.TabIndex = 1
        Me.RbTelNoO.TabStop = True
        Me.RbTelNoO.Text = "選択"
        Me.RbTelNoO.UseVisualStyleBackColor = True
        '
        'RbTelNoE
        '
        Me.RbTelNoE.AutoSize = True
        Me.RbTelNoE.Location = New System.Drawing.Point(23, 27)
        Me.RbTelNoE.Name = "RbTelNoE"
        Me.RbTelNoE.Size = New System.Drawing.Size(47, 16)
        Me.RbTelNoE.TabIndex = 0
        Me.RbTelNoE.Text = "必須"
        Me.RbTelNoE.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RbFreeO)
        Me.GroupBox5.Controls.Add(Me.RbFreeE)
        Me.GroupBox5.Location = New System.Drawing.Point(212, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox5.TabIndex = 30
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "自由欄"
        Me.ToolTip1.SetToolTip(Me.GroupBox5, "自由欄を必須入力にするかどうか選択します。")
        '
        'RbFreeO
        '
        Me.RbFreeO.AutoSize = True
        Me.RbFreeO.Checked = True
        Me.RbFreeO.Location = New System.Drawing.Point(100, 27)
        Me.RbFreeO.Name = "RbFreeO"
        Me.RbFreeO.Size = New System.Drawing.Size(47, 16)
        Me.RbFreeO.TabIndex = 1
        Me.RbFreeO.TabStop = True
        Me.RbFreeO.Text = "選択"
        Me.RbFreeO.UseVisualStyleBackColor = True
        '
        'RbFreeE
        '
        Me.RbFreeE.AutoSize = True
        Me.RbFreeE.Location = New System.Drawing.Point(23, 27)
        Me.RbFreeE.Name = "RbFreeE"
        Me.RbFreeE.Size = New System.Drawing.Size(47, 16)
        Me.RbFreeE.TabIndex = 0
        Me.RbFreeE.Text = "必須"
        Me.RbFreeE.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.RbDaddrO)
        Me.GroupBox6.Controls.Add(Me.RbDaddrE)
        Me.GroupBox6.Location = New System.Drawing.Point(212, 82)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox6.TabIndex = 31
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "伝達情報受信通知アドレス"
        Me.ToolTip1.SetToolTip(Me.GroupBox6, "伝達情報受信通知アドレスを必須入力にするかどうか選択します。")
        '
        'RbDaddrO
        '
        Me.RbDaddrO.AutoSize = True
        Me.RbDaddrO.Checked = True
        Me.RbDaddrO.Location = New System.Drawing.Point(100, 27)
        Me.RbDaddrO.Name = "RbDaddrO"
        Me.RbDaddrO.Size = New System.Drawing.Size(47, 16)
        Me.RbDaddrO.TabIndex = 1
        Me.RbDaddrO.TabStop = True
        Me.RbDaddrO.Text = "選択"
        Me.RbDaddrO.UseVisualStyleBackColor = True
        '
        'RbDaddrE
        '
        Me.RbDaddrE.AutoSize = True
        Me.RbDaddrE.Location = New System.Drawing.Point(23, 27)
        Me.RbDaddrE.Name = "RbDaddrE"
        Me.RbDaddrE.Size = New System.Drawing.Size(47, 16)
        Me.RbDaddrE.TabIndex = 0
        Me.RbDaddrE.Text = "必須"
        Me.RbDaddrE.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RbRaddrO)
        Me.GroupBox7.Controls.Add(Me.RbRaddrE)
        Me.GroupBox7.Location = New System.Drawing.Point(212, 152)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox7.TabIndex = 32
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "返信データ受信通知アドレス"
        Me.ToolTip1.SetToolTip(Me.GroupBox7, "返信データ受信通知アドレスを必須入力にするかどうか選択します。")
        '
        'RbRaddrO
        '
        Me.RbRaddrO.AutoSize = True
        Me.RbRaddrO.Checked = True
        Me.RbRaddrO.Location = New System.Drawing.Point(100, 27)
        Me.RbRaddrO.Name = "RbRaddrO"
        Me.RbRaddrO.Size = New System.Drawing.Size(47, 16)
        Me.RbRaddrO.TabIndex = 1
        Me.RbRaddrO.TabStop = True
        Me.RbRaddrO.Text = "選択"
        Me.RbRaddrO.UseVisualStyleBackColor = True
        '
        'RbRaddrE
        '
        Me.RbRaddrE.AutoSize = True
        Me.RbRaddrE.Location = New System.Drawing.Point(23, 27)
        Me.RbRaddrE.Name = "RbRaddrE"
        Me.RbRaddrE.Size = New System.Drawing.Size(47, 16)
        Me.RbRaddrE.TabIndex = 0
        Me.RbRaddrE.Text = "必須"
        Me.RbRaddrE.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RbQAO)
        Me.GroupBox8.Controls.Add(Me.RbQAE)
        Me.GroupBox8.Location = New System.Drawing.Point(212, 223)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(184, 64)
        Me.GroupBox8.TabIndex = 33
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Question && Answer"
        Me.ToolTip1.SetToolTip(Me.GroupBox8, "Question & Answerを必須入力にするかどうか選択します。")
        '
        'RbQAO
        '
        Me.RbQAO.AutoSize = True
        Me.RbQAO.Checked = True
        Me.RbQAO.Location = New System.Drawing.Point(100, 27)
        Me.RbQAO.Name = "RbQAO"
        Me.RbQAO.Size = New System.Drawing.Size(47, 16)
        Me.RbQAO.TabIndex = 1
        Me.RbQAO.TabStop = True
        Me.RbQAO.Text = "選択"
        Me.RbQAO.UseVisualStyleBackColor = True
        '
        'RbQAE
        '
        Me.RbQAE.AutoSize = True
        Me.RbQAE.Location = New System.Drawing.Point(23, 27)
        Me.RbQAE.Name = "RbQAE"
        Me.RbQAE.Size = New System.Drawing.Size(47, 16)
        Me.RbQAE.TabIndex = 0
        Me.RbQAE.Text = "必須"
        Me.RbQAE.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(84, 304)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 34
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonSet
        '
        Me.ButtonSet.Location = New System.Drawing.Point(230, 304)
        Me.ButtonSet.Name = "ButtonSet"
        Me.ButtonSet.Size = New System.Drawing.Size(94, 27)
        Me.ButtonSet.TabIndex = 35
        Me.ButtonSet.Text = "設定"
        Me.ToolTip1.SetToolTip(Me.ButtonSet, "上記指定で設定します。")
        Me.ButtonSet.UseVisualStyleBackColor = True
        '
        'FormUserInfoDef
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 346)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSet)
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
        Me.Name = "FormUserInfoDef"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ユーザ情報必須項目変更"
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
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbRoleO As System.Windows.Forms.RadioButton
    Friend WithEvents RbRoleE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbDOBO As System.Windows.Forms.RadioButton
    Friend WithEvents RbDOBE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RbAddrO As System.Windows.Forms.RadioButton
    Friend WithEvents RbAddrE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents RbTelNoO As System.Windows.Forms.RadioButton
    Friend WithEvents RbTelNoE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents RbFreeO As System.Windows.Forms.RadioButton
    Friend WithEvents RbFreeE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents RbDaddrO As System.Windows.Forms.RadioButton
    Friend WithEvents RbDaddrE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents RbRaddrO As System.Windows.Forms.RadioButton
    Friend WithEvents RbRaddrE As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents RbQAO As System.Windows.Forms.RadioButton
    Friend WithEvents RbQAE As System.Windows.Forms.RadioButton
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSet As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
