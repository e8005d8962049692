<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTimerOperation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTimerOperation))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RbSat = New System.Windows.Forms.RadioButton
        Me.RbFri = New System.Windows.Forms.RadioButton
        Me.RbThu = New System.Windows.Forms.RadioButton
        Me.RbWed = New System.Windows.Forms.RadioButton
        Me.RbTue = New System.Windows.Forms.RadioButton
        Me.RbMon = New System.Windows.Forms.RadioButton
        Me.RbSun = New System.Windows.Forms.RadioButton
        Me.RbEvery = New System.Windows.Forms.RadioButton
        Me.cmbTime = New System.Windows.Forms.ComboBox
        Me.cmbRetry = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonSet = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbSat)
        Me.GroupBox2.Controls.Add(Me.RbFri)
        Me.GroupBox2.Controls.Add(Me.RbThu)
        Me.GroupBox2.Controls.Add(Me.RbWed)
        Me.GroupBox2.Controls.Add(Me.RbTue)
        Me.GroupBox2.Controls.Add(Me.RbMon)
        Me.GroupBox2.Controls.Add(Me.RbSun)
        Me.GroupBox2.Controls.Add(Me.RbEvery)
        Me.GroupBox2.Location = New System.Drawing.Point(21, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 93)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "処理日"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "タイマオペレーションの処理日を指定します。")
        '
        'RbSat
        '
        Me.RbSat.AutoSize = True
        Me.RbSat.Location = New System.Drawing.Point(145, 63)
        Me.RbSat.Name = "RbSat"
        Me.RbSat.Size = New System.Drawing.Size(59, 16)
        Me.RbSat.TabIndex = 7
        Me.RbSat.Text = "土曜日"
        Me.RbSat.UseVisualStyleBackColor = True
        '
        'RbFri
        '
        Me.RbFri.AutoSize = True
        Me.RbFri.Location = New System.Drawing.Point(80, 63)
        Me.RbFri.Name = "RbFri"
        Me.RbFri.Size = New System.Drawing.Size(59, 16)
        Me.RbFri.TabIndex = 6
        Me.RbFri.Text = "金曜日"
        Me.RbFri.UseVisualStyleBackColor = True
        '
        'RbThu
        '
        Me.RbThu.AutoSize = True
        Me.RbThu.Location = New System.Drawing.Point(15, 63)
        Me.RbThu.Name = "RbThu"
        Me.RbThu.Size = New System.Drawing.Size(59, 16)
        Me.RbThu.TabIndex = 5
        Me.RbThu.Text = "木曜日"
        Me.RbThu.UseVisualStyleBackColor = True
        '
        'RbWed
        '
        Me.RbWed.AutoSize = True
        Me.RbWed.Location = New System.Drawing.Point(210, 41)
        Me.RbWed.Name = "RbWed"
        Me.RbWed.Size = New System.Drawing.Size(59, 16)
        Me.RbWed.TabIndex = 4
        Me.RbWed.Text = "水曜日"
        Me.RbWed.UseVisualStyleBackColor = True
        '
        'RbTue
        '
        Me.RbTue.AutoSize = True
        Me.RbTue.Location = New System.Drawing.Point(145, 41)
        Me.RbTue.Name = "RbTue"
        Me.RbTue.Size = New System.Drawing.Size(59, 16)
        Me.RbTue.TabIndex = 3
        Me.RbTue.Text = "火曜日"
        Me.RbTue.UseVisualStyleBackColor = True
        '
        'RbMon
        '
        Me.RbMon.AutoSize = True
        Me.RbMon.Checked = True
        Me.RbMon.Location = New System.Drawing.Point(80, 41)
        Me.RbMon.Name = "RbMon"
        Me.RbMon.Size = New System.Drawing.Size(59, 16)
        Me.RbMon.TabIndex = 2
        Me.RbMon.TabStop = True
        Me.RbMon.Text = "月曜日"
        Me.RbMon.UseVisualStyleBackColor = True
        '
        'RbSun
        '
        Me.RbSun.AutoSize = True
        Me.RbSun.Location = New System.Drawing.Point(15, 41)
        Me.RbSun.Name = "RbSun"
        Me.RbSun.Size = New System.Drawing.Size(59, 16)
        Me.RbSun.TabIndex = 1
        Me.RbSun.Text = "日曜日"
        Me.RbSun.UseVisualStyleBackColor = True
        '
        'RbEvery
        '
        Me.RbEvery.AutoSize = True
        Me.RbEvery.Location = New System.Drawing.Point(15, 19)
        Me.RbEvery.Name = "RbEvery"
        Me.RbEvery.Size = New System.Drawing.Size(47, 16)
        Me.RbEvery.TabIndex = 0
        Me.RbEvery.Text = "毎日"
        Me.RbEvery.UseVisualStyleBackColor = True
        '
        'cmbTime
        '
        Me.cmbTime.FormattingEnabled = True
        Me.cmbTime.Items.AddRange(New Object() {"0AM", "1AM", "2AM", "3AM", "4AM", "5AM", "6AM", "7AM", "8AM", "9AM", "10AM", "11AM", "12AM", "1PM", "2PM", "3PM", "4PM", "5PM", "6PM", "7PM", "8PM", "9PM", "10PM", "11PM"})
        Me.cmbTime.Location = New System.Drawing.Point(78, 11)
        Me.cmbTime.Name = "cmbTime"
        Me.cmbTime.Size = New System.Drawing.Size(116, 20)
        Me.cmbTime.TabIndex = 3
        Me.cmbTime.Text = "選択してください"
        Me.ToolTip1.SetToolTip(Me.cmbTime, "タイマオペレーションの処理開始時刻を指定します。")
        '
        'cmbRetry
        '
        Me.cmbRetry.FormattingEnabled = True
        Me.cmbRetry.Items.AddRange(New Object() {"1", "5", "10", "15", "20", "30", "40", "50", "60"})
        Me.cmbRetry.Location = New System.Drawing.Point(86, 150)
        Me.cmbRetry.Name = "cmbRetry"
        Me.cmbRetry.Size = New System.Drawing.Size(107, 20)
        Me.cmbRetry.TabIndex = 5
        Me.cmbRetry.Text = "選択してください"
        Me.ToolTip1.SetToolTip(Me.cmbRetry, "オンライン中で処理が実行できないときのリトライ回数を指定します。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "処理時刻"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "リトライ回数"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(199, 153)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 12)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "回"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(45, 188)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 6
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonSet
        '
        Me.ButtonSet.Location = New System.Drawing.Point(187, 188)
        Me.ButtonSet.Name = "ButtonSet"
        Me.ButtonSet.Size = New System.Drawing.Size(94, 27)
        Me.ButtonSet.TabIndex = 7
        Me.ButtonSet.Text = "設定"
        Me.ToolTip1.SetToolTip(Me.ButtonSet, "指定した条件に変更します。")
        Me.ButtonSet.UseVisualStyleBackColor = True
        '
        'FormTimerOperation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(321, 228)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbRetry)
        Me.Controls.Add(Me.cmbTime)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormTimerOperation"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "タイマオペレーション定義変更"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbWed As System.Windows.Forms.RadioButton
    Friend WithEvents RbTue As System.Windows.Forms.RadioButton
    Friend WithEvents RbMon As System.Windows.Forms.RadioButton
    Friend WithEvents RbSun As System.Windows.Forms.RadioButton
    Friend WithEvents RbEvery As System.Windows.Forms.RadioButton
    Friend WithEvents RbSat As System.Windows.Forms.RadioButton
    Friend WithEvents RbFri As System.Windows.Forms.RadioButton
    Friend WithEvents RbThu As System.Windows.Forms.RadioButton
    Friend WithEvents cmbTime As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRetry As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSet As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
