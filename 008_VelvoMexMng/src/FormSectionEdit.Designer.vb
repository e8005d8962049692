<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSectionEdit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormSectionEdit))
        Me.txtUpperSCode = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ButtonEntry = New System.Windows.Forms.Button()
        Me.ButtonICSV = New System.Windows.Forms.Button()
        Me.ButtonNCSV = New System.Windows.Forms.Button()
        Me.txtICSVCol = New System.Windows.Forms.TextBox()
        Me.txtICSV = New System.Windows.Forms.TextBox()
        Me.txtNCSVCol = New System.Windows.Forms.TextBox()
        Me.txtNCSV = New System.Windows.Forms.TextBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtSCode = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonSearch = New System.Windows.Forms.Button()
        Me.ButtonDelete = New System.Windows.Forms.Button()
        Me.OFDCSV = New System.Windows.Forms.OpenFileDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonDisp = New System.Windows.Forms.Button()
        Me.ButtonNDEL = New System.Windows.Forms.Button()
        Me.ButtonIDEL = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtUpperSCode
        '
        Me.txtUpperSCode.Location = New System.Drawing.Point(191, 175)
        Me.txtUpperSCode.MaxLength = 255
        Me.txtUpperSCode.Name = "txtUpperSCode"
        Me.txtUpperSCode.Size = New System.Drawing.Size(96, 19)
        Me.txtUpperSCode.TabIndex = 11
        Me.ToolTip1.SetToolTip(Me.txtUpperSCode, "必要に応じて上位セクションのセクションコードを変更します。指定しない場合、最上位となります。")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(75, 178)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 12)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "上位セクションコード"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(382, 205)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(123, 24)
        Me.ButtonCancel.TabIndex = 14
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "編集、削除作業を中止します。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Location = New System.Drawing.Point(92, 205)
        Me.ButtonEntry.Name = "ButtonEntry"
        Me.ButtonEntry.Size = New System.Drawing.Size(123, 24)
        Me.ButtonEntry.TabIndex = 12
        Me.ButtonEntry.Text = "更新"
        Me.ToolTip1.SetToolTip(Me.ButtonEntry, "上記内容で更新します。")
        Me.ButtonEntry.UseVisualStyleBackColor = True
        '
        'ButtonICSV
        '
        Me.ButtonICSV.Location = New System.Drawing.Point(454, 121)
        Me.ButtonICSV.Name = "ButtonICSV"
        Me.ButtonICSV.Size = New System.Drawing.Size(51, 22)
        Me.ButtonICSV.TabIndex = 8
        Me.ButtonICSV.Text = "参照"
        Me.ToolTip1.SetToolTip(Me.ButtonICSV, "必要に応じて独立セクションの権限ファイルを選択し直して変更します。")
        Me.ButtonICSV.UseVisualStyleBackColor = True
        '
        'ButtonNCSV
        '
        Me.ButtonNCSV.Location = New System.Drawing.Point(454, 67)
        Me.ButtonNCSV.Name = "ButtonNCSV"
        Me.ButtonNCSV.Size = New System.Drawing.Size(51, 22)
        Me.ButtonNCSV.TabIndex = 5
        Me.ButtonNCSV.Text = "参照"
        Me.ToolTip1.SetToolTip(Me.ButtonNCSV, "必要に応じて通常セクションの権限ファイルを選択し直して変更します。")
        Me.ButtonNCSV.UseVisualStyleBackColor = True
        '
        'txtICSVCol
        '
        Me.txtICSVCol.Location = New System.Drawing.Point(191, 148)
        Me.txtICSVCol.MaxLength = 20
        Me.txtICSVCol.Name = "txtICSVCol"
        Me.txtICSVCol.Size = New System.Drawing.Size(96, 19)
        Me.txtICSVCol.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtICSVCol, "独立セクションの権限ファイルが指定されたとき、必要に応じて権限ファイルの列コードを変更します。")
        '
        'txtICSV
        '
        Me.txtICSV.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtICSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtICSV.Location = New System.Drawing.Point(191, 121)
        Me.txtICSV.Name = "txtICSV"
        Me.txtICSV.ReadOnly = True
        Me.txtICSV.Size = New System.Drawing.Size(249, 19)
        Me.txtICSV.TabIndex = 28
        Me.txtICSV.TabStop = False
        '
        'txtNCSVCol
        '
        Me.txtNCSVCol.Location = New System.Drawing.Point(191, 94)
        Me.txtNCSVCol.MaxLength = 20
        Me.txtNCSVCol.Name = "txtNCSVCol"
        Me.txtNCSVCol.Size = New System.Drawing.Size(96, 19)
        Me.txtNCSVCol.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtNCSVCol, "通常セクションの権限ファイルが指定されたとき、必要に応じて権限ファイルの列コードを変更します。")
        '
        'txtNCSV
        '
        Me.txtNCSV.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtNCSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNCSV.Location = New System.Drawing.Point(191, 67)
        Me.txtNCSV.Name = "txtNCSV"
        Me.txtNCSV.ReadOnly = True
        Me.txtNCSV.Size = New System.Drawing.Size(249, 19)
        Me.txtNCSV.TabIndex = 25
        Me.txtNCSV.TabStop = False
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(191, 40)
        Me.txtName.MaxLength = 255
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(249, 19)
        Me.txtName.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtName, "必要に応じてセクション名を変更します。")
        '
        'txtSCode
        '
        Me.txtSCode.Location = New System.Drawing.Point(191, 13)
        Me.txtSCode.MaxLength = 255
        Me.txtSCode.Name = "txtSCode"
        Me.txtSCode.Size = New System.Drawing.Size(96, 19)
        Me.txtSCode.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtSCode, "編集、】削除するセクションコードを指定します。")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 12)
        Me.Label5.TabIndex = 22
        Me.Label5.Text = "独立セクション権限該当列コード"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(21, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(153, 12)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "独立セクション権限CSVファイル"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(159, 12)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "通常セクション権限該当列コード"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(153, 12)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "通常セクション権限CSVファイル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(114, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 12)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "セクション名"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(99, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 12)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "セクションコード"
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Location = New System.Drawing.Point(310, 11)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(51, 22)
        Me.ButtonSearch.TabIndex = 2
        Me.ButtonSearch.Text = "検索"
        Me.ToolTip1.SetToolTip(Me.ButtonSearch, "指定されたセクションを検索します。")
        Me.ButtonSearch.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Location = New System.Drawing.Point(238, 205)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(123, 24)
        Me.ButtonDelete.TabIndex = 13
        Me.ButtonDelete.Text = "削除"
        Me.ToolTip1.SetToolTip(Me.ButtonDelete, "指定されたセクションを削除します。")
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'OFDCSV
        '
        Me.OFDCSV.DefaultExt = "*.csv"
        Me.OFDCSV.FileName = "OpenFileDialog1"
        Me.OFDCSV.Filter = "CSVファイル(*.csv)|*.csv"
        '
        'ButtonDisp
        '
        Me.ButtonDisp.Location = New System.Drawing.Point(382, 11)
        Me.ButtonDisp.Name = "ButtonDisp"
        Me.ButtonDisp.Size = New System.Drawing.Size(123, 24)
        Me.ButtonDisp.TabIndex = 3
        Me.ButtonDisp.Text = "セクションツリー表示"
        Me.ToolTip1.SetToolTip(Me.ButtonDisp, "セクションツリーを表示して選択します。")
        Me.ButtonDisp.UseVisualStyleBackColor = True
        '
        'ButtonNDEL
        '
        Me.ButtonNDEL.Location = New System.Drawing.Point(389, 92)
        Me.ButtonNDEL.Name = "ButtonNDEL"
        Me.ButtonNDEL.Size = New System.Drawing.Size(51, 22)
        Me.ButtonNDEL.TabIndex = 7
        Me.ButtonNDEL.Text = "削除"
        Me.ToolTip1.SetToolTip(Me.ButtonNDEL, "権限ファイルの指定を取り消します。")
        Me.ButtonNDEL.UseVisualStyleBackColor = True
        '
        'ButtonIDEL
        '
        Me.ButtonIDEL.Location = New System.Drawing.Point(389, 147)
        Me.ButtonIDEL.Name = "ButtonIDEL"
        Me.ButtonIDEL.Size = New System.Drawing.Size(51, 22)
        Me.ButtonIDEL.TabIndex = 10
        Me.ButtonIDEL.Text = "削除"
        Me.ToolTip1.SetToolTip(Me.ButtonIDEL, "権限ファイルの指定を取り消します。")
        Me.ButtonIDEL.UseVisualStyleBackColor = True
        '
        'FormSectionEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 241)
        Me.Controls.Add(Me.ButtonIDEL)
        Me.Controls.Add(Me.ButtonNDEL)
        Me.Controls.Add(Me.ButtonDisp)
        Me.Controls.Add(Me.ButtonDelete)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.txtUpperSCode)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonEntry)
        Me.Controls.Add(Me.ButtonICSV)
        Me.Controls.Add(Me.ButtonNCSV)
        Me.Controls.Add(Me.txtICSVCol)
        Me.Controls.Add(Me.txtICSV)
        Me.Controls.Add(Me.txtNCSVCol)
        Me.Controls.Add(Me.txtNCSV)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.txtSCode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormSectionEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "セクション編集（編集、削除）"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtUpperSCode As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonEntry As System.Windows.Forms.Button
    Friend WithEvents ButtonICSV As System.Windows.Forms.Button
    Friend WithEvents ButtonNCSV As System.Windows.Forms.Button
    Friend WithEvents txtICSVCol As System.Windows.Forms.TextBox
    Friend WithEvents txtICSV As System.Windows.Forms.TextBox
    Friend WithEvents txtNCSVCol As System.Windows.Forms.TextBox
    Friend WithEvents txtNCSV As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents txtSCode As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonSearch As System.Windows.Forms.Button
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents OFDCSV As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonNDEL As System.Windows.Forms.Button
    Friend WithEvents ButtonIDEL As System.Windows.Forms.Button
End Class
