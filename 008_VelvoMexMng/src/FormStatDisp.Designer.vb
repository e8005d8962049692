<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormStatDisp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormStatDisp))
        Me.DGVStat = New System.Windows.Forms.DataGridView()
        Me.ColumnItem = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.DGVStat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVStat
        '
        Me.DGVStat.AllowUserToAddRows = False
        Me.DGVStat.AllowUserToDeleteRows = False
        Me.DGVStat.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnItem, Me.ColumnValue})
        Me.DGVStat.Location = New System.Drawing.Point(12, 12)
        Me.DGVStat.Name = "DGVStat"
        Me.DGVStat.ReadOnly = True
        Me.DGVStat.RowHeadersVisible = False
        Me.DGVStat.Size = New System.Drawing.Size(300, 300)
        Me.DGVStat.TabIndex = 0
        '
        'ColumnItem
        '
        Me.ColumnItem.HeaderText = "項目"
        Me.ColumnItem.Name = "ColumnItem"
        Me.ColumnItem.Width = 180
        '
        'ColumnValue
        '
        Me.ColumnValue.HeaderText = "件数"
        Me.ColumnValue.Name = "ColumnValue"
        Me.ColumnValue.Width = 100
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(12, 322)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "戻る"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormStatDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(324, 361)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.DGVStat)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormStatDisp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "統計情報"
        CType(Me.DGVStat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGVStat As System.Windows.Forms.DataGridView
    Friend WithEvents ColumnItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
