<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMoveIndSectionChoice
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMoveIndSectionChoice))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonClose = New System.Windows.Forms.Button()
        Me.ButtonSelect = New System.Windows.Forms.Button()
        Me.DGVSection = New System.Windows.Forms.DataGridView()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblSelect = New System.Windows.Forms.Label()
        CType(Me.DGVSection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonClose
        '
        Me.ButtonClose.Location = New System.Drawing.Point(11, 278)
        Me.ButtonClose.Name = "ButtonClose"
        Me.ButtonClose.Size = New System.Drawing.Size(123, 24)
        Me.ButtonClose.TabIndex = 1
        Me.ButtonClose.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonClose, "作業を中止して上位へ戻ります。")
        Me.ButtonClose.UseVisualStyleBackColor = True
        '
        'ButtonSelect
        '
        Me.ButtonSelect.Location = New System.Drawing.Point(140, 278)
        Me.ButtonSelect.Name = "ButtonSelect"
        Me.ButtonSelect.Size = New System.Drawing.Size(150, 24)
        Me.ButtonSelect.TabIndex = 2
        Me.ButtonSelect.Text = "選択"
        Me.ToolTip1.SetToolTip(Me.ButtonSelect, "クリックした独立セクションを選択します。")
        Me.ButtonSelect.UseVisualStyleBackColor = True
        '
        'DGVSection
        '
        Me.DGVSection.AllowUserToAddRows = False
        Me.DGVSection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVSection.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col2})
        Me.DGVSection.Location = New System.Drawing.Point(11, 11)
        Me.DGVSection.Name = "DGVSection"
        Me.DGVSection.ReadOnly = True
        Me.DGVSection.RowTemplate.Height = 21
        Me.DGVSection.Size = New System.Drawing.Size(420, 251)
        Me.DGVSection.TabIndex = 0
        '
        'Col1
        '
        Me.Col1.HeaderText = "独立セクションコード"
        Me.Col1.Name = "Col1"
        Me.Col1.ReadOnly = True
        Me.Col1.Width = 150
        '
        'Col2
        '
        Me.Col2.HeaderText = "独立セクション名"
        Me.Col2.Name = "Col2"
        Me.Col2.ReadOnly = True
        Me.Col2.Width = 220
        '
        'lblSelect
        '
        Me.lblSelect.AutoSize = True
        Me.lblSelect.Location = New System.Drawing.Point(300, 284)
        Me.lblSelect.Name = "lblSelect"
        Me.lblSelect.Size = New System.Drawing.Size(81, 12)
        Me.lblSelect.TabIndex = 3
        Me.lblSelect.Text = "選択独立セクション　：　"
        '
        'FormMoveIndSectionChoice
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(443, 314)
        Me.Controls.Add(Me.lblSelect)
        Me.Controls.Add(Me.ButtonSelect)
        Me.Controls.Add(Me.ButtonClose)
        Me.Controls.Add(Me.DGVSection)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FormMoveIndSectionChoice"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "独立セクション選択"
        CType(Me.DGVSection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents DGVSection As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonClose As System.Windows.Forms.Button
    Friend WithEvents ButtonSelect As System.Windows.Forms.Button
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents lblSelect As System.Windows.Forms.Label
End Class
