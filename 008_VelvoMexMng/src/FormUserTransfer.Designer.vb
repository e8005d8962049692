<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormUserTransfer
    Inherits System.Windows.Forms.Form
#Region "Windows Form デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormUserTransfer))
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtFcode = New System.Windows.Forms.TextBox
        Me.ButtonFSearch = New System.Windows.Forms.Button
        Me.ButtonFDisp = New System.Windows.Forms.Button
        Me.txtFName = New System.Windows.Forms.TextBox
        Me.txtTCode = New System.Windows.Forms.TextBox
        Me.ButtonTDisp = New System.Windows.Forms.Button
        Me.ButtonTSearch = New System.Windows.Forms.Button
        Me.txtTName = New System.Windows.Forms.TextBox
        Me.ButtonMove = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "移動前セクションコード"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "移動前セクション名"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 81)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(111, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "異動後セクションコード"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 107)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "移動後セクション名"
        '
        'txtFcode
        '
        Me.txtFcode.Location = New System.Drawing.Point(139, 18)
        Me.txtFcode.MaxLength = 255
        Me.txtFcode.Name = "txtFcode"
        Me.txtFcode.Size = New System.Drawing.Size(130, 19)
        Me.txtFcode.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtFcode, "移動元のセクションコードを入力します。")
        '
        'ButtonFSearch
        '
        Me.ButtonFSearch.Location = New System.Drawing.Point(275, 17)
        Me.ButtonFSearch.Name = "ButtonFSearch"
        Me.ButtonFSearch.Size = New System.Drawing.Size(72, 20)
        Me.ButtonFSearch.TabIndex = 5
        Me.ButtonFSearch.Text = "検索"
        Me.ToolTip1.SetToolTip(Me.ButtonFSearch, "指定されたセクションを検索します。")
        Me.ButtonFSearch.UseVisualStyleBackColor = True
        '
        'ButtonFDisp
        '
        Me.ButtonFDisp.Location = New System.Drawing.Point(353, 17)
        Me.ButtonFDisp.Name = "ButtonFDisp"
        Me.ButtonFDisp.Size = New System.Drawing.Size(108, 20)
        Me.ButtonFDisp.TabIndex = 6
        Me.ButtonFDisp.Text = "セクション表示"
        Me.ToolTip1.SetToolTip(Me.ButtonFDisp, "セクションを表示して移動元を選択します。")
        Me.ButtonFDisp.UseVisualStyleBackColor = True
        '
        'txtFName
        '
        Me.txtFName.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtFName.Location = New System.Drawing.Point(139, 44)
        Me.txtFName.Name = "txtFName"
        Me.txtFName.ReadOnly = True
        Me.txtFName.Size = New System.Drawing.Size(191, 19)
        Me.txtFName.TabIndex = 7
        Me.txtFName.TabStop = False
        '
        'txtTCode
        '
        Me.txtTCode.Location = New System.Drawing.Point(139, 78)
        Me.txtTCode.MaxLength = 255
        Me.txtTCode.Name = "txtTCode"
        Me.txtTCode.Size = New System.Drawing.Size(130, 19)
        Me.txtTCode.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtTCode, "移動先のセクションコードを入力します。")
        '
        'ButtonTDisp
        '
        Me.ButtonTDisp.Location = New System.Drawing.Point(353, 77)
        Me.ButtonTDisp.Name = "ButtonTDisp"
        Me.ButtonTDisp.Size = New System.Drawing.Size(108, 20)
        Me.ButtonTDisp.TabIndex = 10
        Me.ButtonTDisp.Text = "セクション表示"
        Me.ToolTip1.SetToolTip(Me.ButtonTDisp, "セクションを表示して移動先を選択します。")
        Me.ButtonTDisp.UseVisualStyleBackColor = True
        '
        'ButtonTSearch
        '
        Me.ButtonTSearch.Location = New System.Drawing.Point(275, 77)
        Me.ButtonTSearch.Name = "ButtonTSearch"
        Me.ButtonTSearch.Size = New System.Drawing.Size(72, 20)
        Me.ButtonTSearch.TabIndex = 9
        Me.ButtonTSearch.Text = "検索"
        Me.ToolTip1.SetToolTip(Me.ButtonTSearch, "指定されたセクションを検索します。")
        Me.ButtonTSearch.UseVisualStyleBackColor = True
        '
        'txtTName
        '
        Me.txtTName.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.txtTName.Location = New System.Drawing.Point(139, 104)
        Me.txtTName.Name = "txtTName"
        Me.txtTName.ReadOnly = True
        Me.txtTName.Size = New System.Drawing.Size(191, 19)
        Me.txtTName.TabIndex = 11
        Me.txtTName.TabStop = False
        '
        'ButtonMove
        '
        Me.ButtonMove.Location = New System.Drawing.Point(205, 140)
        Me.ButtonMove.Name = "ButtonMove"
        Me.ButtonMove.Size = New System.Drawing.Size(125, 25)
        Me.ButtonMove.TabIndex = 12
        Me.ButtonMove.Text = "異動"
        Me.ToolTip1.SetToolTip(Me.ButtonMove, "セクション内のメンバーを異動します。")
        Me.ButtonMove.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(336, 140)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(125, 25)
        Me.ButtonCancel.TabIndex = 13
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "異動作業を中止します。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormUserTransfer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(473, 184)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonMove)
        Me.Controls.Add(Me.txtTName)
        Me.Controls.Add(Me.ButtonTDisp)
        Me.Controls.Add(Me.ButtonTSearch)
        Me.Controls.Add(Me.txtTCode)
        Me.Controls.Add(Me.txtFName)
        Me.Controls.Add(Me.ButtonFDisp)
        Me.Controls.Add(Me.ButtonFSearch)
        Me.Controls.Add(Me.txtFcode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormUserTransfer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ユーザ異動"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtFcode As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFSearch As System.Windows.Forms.Button
    Friend WithEvents ButtonFDisp As System.Windows.Forms.Button
    Friend WithEvents txtFName As System.Windows.Forms.TextBox
    Friend WithEvents txtTCode As System.Windows.Forms.TextBox
    Friend WithEvents ButtonTDisp As System.Windows.Forms.Button
    Friend WithEvents ButtonTSearch As System.Windows.Forms.Button
    Friend WithEvents txtTName As System.Windows.Forms.TextBox
    Friend WithEvents ButtonMove As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
