<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormIndSEctionEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormIndSEctionEntry))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonEntry = New System.Windows.Forms.Button
        Me.ButtonICSV = New System.Windows.Forms.Button
        Me.ButtonNCSV = New System.Windows.Forms.Button
        Me.txtICSVCol = New System.Windows.Forms.TextBox
        Me.txtNCSVCol = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.txtSCode = New System.Windows.Forms.TextBox
        Me.ButtonDisp = New System.Windows.Forms.Button
        Me.txtICSV = New System.Windows.Forms.TextBox
        Me.txtNCSV = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.OFDCSV = New System.Windows.Forms.OpenFileDialog
        Me.SuspendLayout()
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(382, 205)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(123, 24)
        Me.ButtonCancel.TabIndex = 36
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "登録作業を中止します。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Location = New System.Drawing.Point(238, 205)
        Me.ButtonEntry.Name = "ButtonEntry"
        Me.ButtonEntry.Size = New System.Drawing.Size(123, 24)
        Me.ButtonEntry.TabIndex = 34
        Me.ButtonEntry.Text = "登録"
        Me.ToolTip1.SetToolTip(Me.ButtonEntry, "上記内容で登録します。")
        Me.ButtonEntry.UseVisualStyleBackColor = True
        '
        'ButtonICSV
        '
        Me.ButtonICSV.Location = New System.Drawing.Point(454, 121)
        Me.ButtonICSV.Name = "ButtonICSV"
        Me.ButtonICSV.Size = New System.Drawing.Size(51, 22)
        Me.ButtonICSV.TabIndex = 31
        Me.ButtonICSV.Text = "参照"
        Me.ToolTip1.SetToolTip(Me.ButtonICSV, "独立セクションに対する権限ファイルを指定します。")
        Me.ButtonICSV.UseVisualStyleBackColor = True
        '
        'ButtonNCSV
        '
        Me.ButtonNCSV.Location = New System.Drawing.Point(454, 67)
        Me.ButtonNCSV.Name = "ButtonNCSV"
        Me.ButtonNCSV.Size = New System.Drawing.Size(51, 22)
        Me.ButtonNCSV.TabIndex = 28
        Me.ButtonNCSV.Text = "参照"
        Me.ToolTip1.SetToolTip(Me.ButtonNCSV, "通常セクションに対する権限ファイルを指定します。")
        Me.ButtonNCSV.UseVisualStyleBackColor = True
        '
        'txtICSVCol
        '
        Me.txtICSVCol.Location = New System.Drawing.Point(191, 148)
        Me.txtICSVCol.MaxLength = 255
        Me.txtICSVCol.Name = "txtICSVCol"
        Me.txtICSVCol.Size = New System.Drawing.Size(96, 19)
        Me.txtICSVCol.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.txtICSVCol, "独立セクションの権限ファイルが指定されたとき、該当列コードを指定します。")
        '
        'txtNCSVCol
        '
        Me.txtNCSVCol.Location = New System.Drawing.Point(191, 94)
        Me.txtNCSVCol.MaxLength = 255
        Me.txtNCSVCol.Name = "txtNCSVCol"
        Me.txtNCSVCol.Size = New System.Drawing.Size(96, 19)
        Me.txtNCSVCol.TabIndex = 29
        Me.ToolTip1.SetToolTip(Me.txtNCSVCol, "通常セクションの権限ファイルが指定されたとき、該当列コードを指定します。")
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(191, 40)
        Me.txtName.MaxLength = 255
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(249, 19)
        Me.txtName.TabIndex = 26
        Me.ToolTip1.SetToolTip(Me.txtName, "セクション名を入力します。")
        '
        'txtSCode
        '
        Me.txtSCode.Location = New System.Drawing.Point(191, 13)
        Me.txtSCode.MaxLength = 255
        Me.txtSCode.Name = "txtSCode"
        Me.txtSCode.Size = New System.Drawing.Size(96, 19)
        Me.txtSCode.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.txtSCode, "セクションコードを入力します。")
        '
        'ButtonDisp
        '
        Me.ButtonDisp.Location = New System.Drawing.Point(317, 10)
        Me.ButtonDisp.Name = "ButtonDisp"
        Me.ButtonDisp.Size = New System.Drawing.Size(123, 24)
        Me.ButtonDisp.TabIndex = 38
        Me.ButtonDisp.Text = "独立セクション表示"
        Me.ToolTip1.SetToolTip(Me.ButtonDisp, "独立セクションを表示します。")
        Me.ButtonDisp.UseVisualStyleBackColor = True
        '
        'txtICSV
        '
        Me.txtICSV.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtICSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtICSV.Location = New System.Drawing.Point(191, 121)
        Me.txtICSV.Name = "txtICSV"
        Me.txtICSV.ReadOnly = True
        Me.txtICSV.Size = New System.Drawing.Size(249, 19)
        Me.txtICSV.TabIndex = 30
        Me.txtICSV.TabStop = False
        '
        'txtNCSV
        '
        Me.txtNCSV.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtNCSV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNCSV.Location = New System.Drawing.Point(191, 67)
        Me.txtNCSV.Name = "txtNCSV"
        Me.txtNCSV.ReadOnly = True
        Me.txtNCSV.Size = New System.Drawing.Size(249, 19)
        Me.txtNCSV.TabIndex = 27
        Me.txtNCSV.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(159, 12)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "独立セクション権限該当列コード"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(21, 123)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(153, 12)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "独立セクション権限CSVファイル"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(159, 12)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "通常セクション権限該当列コード"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(153, 12)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "通常セクション権限CSVファイル"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(114, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(60, 12)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "セクション名"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(75, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 12)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "独立セクションコード"
        '
        'OFDCSV
        '
        Me.OFDCSV.DefaultExt = "*.csv"
        Me.OFDCSV.FileName = "OpenFileDialog1"
        Me.OFDCSV.Filter = "CSVファイル(*.csv)|*.csv"
        '
        'FormIndSEctionEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(517, 241)
        Me.Controls.Add(Me.ButtonDisp)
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
        Me.Name = "FormIndSEctionEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "独立セクション登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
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
    Friend WithEvents OFDCSV As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonDisp As System.Windows.Forms.Button
End Class
