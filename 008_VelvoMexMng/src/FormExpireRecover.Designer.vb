<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormExpireRecover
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormExpireRecover))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.RbID = New System.Windows.Forms.RadioButton
        Me.RbAll = New System.Windows.Forms.RadioButton
        Me.DTPTo = New System.Windows.Forms.DateTimePicker
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.DTPFrom = New System.Windows.Forms.DateTimePicker
        Me.RbTerm = New System.Windows.Forms.RadioButton
        Me.RbAllTerm = New System.Windows.Forms.RadioButton
        Me.txtID = New System.Windows.Forms.TextBox
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonRecover = New System.Windows.Forms.Button
        Me.ButtonDsp = New System.Windows.Forms.Button
        Me.DGVRecover = New System.Windows.Forms.DataGridView
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DTPNew = New System.Windows.Forms.DateTimePicker
        Me.lblNew = New System.Windows.Forms.Label
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Col7 = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.DGVRecover, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(314, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 12)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "まで"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(153, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "から"
        '
        'RbID
        '
        Me.RbID.AutoSize = True
        Me.RbID.Location = New System.Drawing.Point(17, 39)
        Me.RbID.Name = "RbID"
        Me.RbID.Size = New System.Drawing.Size(124, 16)
        Me.RbID.TabIndex = 1
        Me.RbID.Text = "送信者ユーザID指定"
        Me.ToolTip1.SetToolTip(Me.RbID, "送信者のユーザIDを指定して表示します。")
        Me.RbID.UseVisualStyleBackColor = True
        '
        'RbAll
        '
        Me.RbAll.AutoSize = True
        Me.RbAll.Checked = True
        Me.RbAll.Location = New System.Drawing.Point(17, 17)
        Me.RbAll.Name = "RbAll"
        Me.RbAll.Size = New System.Drawing.Size(44, 16)
        Me.RbAll.TabIndex = 0
        Me.RbAll.TabStop = True
        Me.RbAll.Text = "全て"
        Me.ToolTip1.SetToolTip(Me.RbAll, "全ての期限切れデータを表示します。")
        Me.RbAll.UseVisualStyleBackColor = True
        '
        'DTPTo
        '
        Me.DTPTo.Enabled = False
        Me.DTPTo.Location = New System.Drawing.Point(181, 40)
        Me.DTPTo.Name = "DTPTo"
        Me.DTPTo.Size = New System.Drawing.Size(130, 19)
        Me.DTPTo.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.DTPTo, "対象期間の最終日付を指定します。")
        '
        'DTPFrom
        '
        Me.DTPFrom.Enabled = False
        Me.DTPFrom.Location = New System.Drawing.Point(19, 40)
        Me.DTPFrom.Name = "DTPFrom"
        Me.DTPFrom.Size = New System.Drawing.Size(130, 19)
        Me.DTPFrom.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.DTPFrom, "対象期間の先頭日付を指定します。")
        '
        'RbTerm
        '
        Me.RbTerm.AutoSize = True
        Me.RbTerm.Location = New System.Drawing.Point(98, 18)
        Me.RbTerm.Name = "RbTerm"
        Me.RbTerm.Size = New System.Drawing.Size(71, 16)
        Me.RbTerm.TabIndex = 1
        Me.RbTerm.Text = "期間指定"
        Me.ToolTip1.SetToolTip(Me.RbTerm, "対象期間を指定します。")
        Me.RbTerm.UseVisualStyleBackColor = True
        '
        'RbAllTerm
        '
        Me.RbAllTerm.AutoSize = True
        Me.RbAllTerm.Checked = True
        Me.RbAllTerm.Location = New System.Drawing.Point(19, 18)
        Me.RbAllTerm.Name = "RbAllTerm"
        Me.RbAllTerm.Size = New System.Drawing.Size(59, 16)
        Me.RbAllTerm.TabIndex = 0
        Me.RbAllTerm.TabStop = True
        Me.RbAllTerm.Text = "全期間"
        Me.ToolTip1.SetToolTip(Me.RbAllTerm, "全期間を対象とします。")
        Me.RbAllTerm.UseVisualStyleBackColor = True
        '
        'txtID
        '
        Me.txtID.Enabled = False
        Me.txtID.Location = New System.Drawing.Point(16, 61)
        Me.txtID.MaxLength = 255
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(146, 19)
        Me.txtID.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtID, "送信者のユーザIDを入力します。")
        '
        'ButtonPrint
        '
        Me.ButtonPrint.Location = New System.Drawing.Point(172, 297)
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.Size = New System.Drawing.Size(150, 25)
        Me.ButtonPrint.TabIndex = 14
        Me.ButtonPrint.Text = "印刷"
        Me.ToolTip1.SetToolTip(Me.ButtonPrint, "期限切れデータを印刷します。")
        Me.ButtonPrint.UseVisualStyleBackColor = True
        Me.ButtonPrint.Visible = False
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(16, 297)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(150, 25)
        Me.ButtonCancel.TabIndex = 12
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "復旧作業を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonRecover
        '
        Me.ButtonRecover.Location = New System.Drawing.Point(172, 297)
        Me.ButtonRecover.Name = "ButtonRecover"
        Me.ButtonRecover.Size = New System.Drawing.Size(150, 25)
        Me.ButtonRecover.TabIndex = 13
        Me.ButtonRecover.Text = "復旧"
        Me.ToolTip1.SetToolTip(Me.ButtonRecover, "復旧マークの付いた期限切れデータを復旧します。")
        Me.ButtonRecover.UseVisualStyleBackColor = True
        '
        'ButtonDsp
        '
        Me.ButtonDsp.Location = New System.Drawing.Point(215, 85)
        Me.ButtonDsp.Name = "ButtonDsp"
        Me.ButtonDsp.Size = New System.Drawing.Size(150, 25)
        Me.ButtonDsp.TabIndex = 10
        Me.ButtonDsp.Text = "表示"
        Me.ToolTip1.SetToolTip(Me.ButtonDsp, "指定された条件に一致する期限切れデータを表示します。")
        Me.ButtonDsp.UseVisualStyleBackColor = True
        '
        'DGVRecover
        '
        Me.DGVRecover.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVRecover.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col2, Me.Col3, Me.Col4, Me.Col5, Me.Col6, Me.Col7})
        Me.DGVRecover.Location = New System.Drawing.Point(16, 125)
        Me.DGVRecover.Name = "DGVRecover"
        Me.DGVRecover.ReadOnly = True
        Me.DGVRecover.RowTemplate.Height = 21
        Me.DGVRecover.Size = New System.Drawing.Size(592, 166)
        Me.DGVRecover.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.DGVRecover, "復旧するデータの復旧の欄をダブルクリックして復旧マークをつけます。")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.DTPTo)
        Me.GroupBox2.Controls.Add(Me.DTPFrom)
        Me.GroupBox2.Controls.Add(Me.RbTerm)
        Me.GroupBox2.Controls.Add(Me.RbAllTerm)
        Me.GroupBox2.Location = New System.Drawing.Point(215, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(341, 68)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "処理期間"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "表示する期限切れデータの閲覧開始日の対象期間を指定します。")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtID)
        Me.GroupBox1.Controls.Add(Me.RbID)
        Me.GroupBox1.Controls.Add(Me.RbAll)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(183, 100)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "処理対象"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "表示する期限切れデータの対象を指定します。")
        '
        'DTPNew
        '
        Me.DTPNew.Location = New System.Drawing.Point(419, 303)
        Me.DTPNew.Name = "DTPNew"
        Me.DTPNew.Size = New System.Drawing.Size(130, 19)
        Me.DTPNew.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.DTPNew, "新しい閲覧期限を指定します。")
        '
        'lblNew
        '
        Me.lblNew.AutoSize = True
        Me.lblNew.Location = New System.Drawing.Point(348, 306)
        Me.lblNew.Name = "lblNew"
        Me.lblNew.Size = New System.Drawing.Size(65, 12)
        Me.lblNew.TabIndex = 15
        Me.lblNew.Text = "新閲覧期限"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintDocument1
        '
        '
        'Col1
        '
        Me.Col1.HeaderText = "Subject"
        Me.Col1.Name = "Col1"
        Me.Col1.ReadOnly = True
        '
        'Col2
        '
        Me.Col2.HeaderText = "送信者ID"
        Me.Col2.Name = "Col2"
        Me.Col2.ReadOnly = True
        '
        'Col3
        '
        Me.Col3.HeaderText = "送信者名"
        Me.Col3.Name = "Col3"
        Me.Col3.ReadOnly = True
        '
        'Col4
        '
        Me.Col4.HeaderText = "閲覧開始日"
        Me.Col4.Name = "Col4"
        Me.Col4.ReadOnly = True
        '
        'Col5
        '
        Me.Col5.HeaderText = "閲覧期限"
        Me.Col5.Name = "Col5"
        Me.Col5.ReadOnly = True
        '
        'Col6
        '
        Me.Col6.HeaderText = "復旧"
        Me.Col6.Name = "Col6"
        Me.Col6.ReadOnly = True
        '
        'Col7
        '
        Me.Col7.HeaderText = "DataNo"
        Me.Col7.Name = "Col7"
        Me.Col7.ReadOnly = True
        Me.Col7.Visible = False
        Me.Col7.Width = 5
        '
        'FormExpireRecover
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 345)
        Me.Controls.Add(Me.DTPNew)
        Me.Controls.Add(Me.lblNew)
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonRecover)
        Me.Controls.Add(Me.ButtonDsp)
        Me.Controls.Add(Me.DGVRecover)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormExpireRecover"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "期限切れデータ復旧"
        CType(Me.DGVRecover, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RbID As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents RbAll As System.Windows.Forms.RadioButton
    Friend WithEvents DTPTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents RbTerm As System.Windows.Forms.RadioButton
    Friend WithEvents RbAllTerm As System.Windows.Forms.RadioButton
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonRecover As System.Windows.Forms.Button
    Friend WithEvents ButtonDsp As System.Windows.Forms.Button
    Friend WithEvents DGVRecover As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblNew As System.Windows.Forms.Label
    Friend WithEvents DTPNew As System.Windows.Forms.DateTimePicker
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col7 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
