<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDBInit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDBInit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonAllInit = New System.Windows.Forms.Button()
        Me.ButtonDataInit = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonAllInit
        '
        Me.ButtonAllInit.Location = New System.Drawing.Point(31, 12)
        Me.ButtonAllInit.Name = "ButtonAllInit"
        Me.ButtonAllInit.Size = New System.Drawing.Size(125, 27)
        Me.ButtonAllInit.TabIndex = 0
        Me.ButtonAllInit.Text = "完全初期化"
        Me.ToolTip1.SetToolTip(Me.ButtonAllInit, "データベースを完全に初期化します。")
        Me.ButtonAllInit.UseVisualStyleBackColor = True
        '
        'ButtonDataInit
        '
        Me.ButtonDataInit.Location = New System.Drawing.Point(31, 55)
        Me.ButtonDataInit.Name = "ButtonDataInit"
        Me.ButtonDataInit.Size = New System.Drawing.Size(125, 27)
        Me.ButtonDataInit.TabIndex = 1
        Me.ButtonDataInit.Text = "伝達情報初期化"
        Me.ToolTip1.SetToolTip(Me.ButtonDataInit, "伝達情報、返信データ類のみをクリアします。")
        Me.ButtonDataInit.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(31, 98)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(125, 27)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormDBInit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(183, 141)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonDataInit)
        Me.Controls.Add(Me.ButtonAllInit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormDBInit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DB初期化"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonAllInit As System.Windows.Forms.Button
    Friend WithEvents ButtonDataInit As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
