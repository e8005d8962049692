<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLoginControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLoginControl))
        Me.ButtonLogIn = New System.Windows.Forms.Button()
        Me.ButtonNoLogIn = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ButtonLogIn
        '
        Me.ButtonLogIn.Location = New System.Drawing.Point(13, 9)
        Me.ButtonLogIn.Name = "ButtonLogIn"
        Me.ButtonLogIn.Size = New System.Drawing.Size(157, 29)
        Me.ButtonLogIn.TabIndex = 0
        Me.ButtonLogIn.Text = "オンラインにする"
        Me.ToolTip1.SetToolTip(Me.ButtonLogIn, "オンラインにして新規ログインを許可します。")
        Me.ButtonLogIn.UseVisualStyleBackColor = True
        '
        'ButtonNoLogIn
        '
        Me.ButtonNoLogIn.Location = New System.Drawing.Point(13, 54)
        Me.ButtonNoLogIn.Name = "ButtonNoLogIn"
        Me.ButtonNoLogIn.Size = New System.Drawing.Size(157, 29)
        Me.ButtonNoLogIn.TabIndex = 1
        Me.ButtonNoLogIn.Text = "オフラインリクエスト"
        Me.ToolTip1.SetToolTip(Me.ButtonNoLogIn, "オフラインにするために新規ログインを禁止します。")
        Me.ButtonNoLogIn.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(13, 99)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(157, 29)
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormLoginControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(187, 143)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonNoLogIn)
        Me.Controls.Add(Me.ButtonLogIn)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormLoginControl"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ログイン制御"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonLogIn As System.Windows.Forms.Button
    Friend WithEvents ButtonNoLogIn As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
