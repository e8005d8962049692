<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVelvoMexInit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormVelvoMexInit))
        Me.ButtonInit = New System.Windows.Forms.Button()
        Me.ButtonReg = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FBD = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'ButtonInit
        '
        Me.ButtonInit.Enabled = False
        Me.ButtonInit.Location = New System.Drawing.Point(51, 22)
        Me.ButtonInit.Name = "ButtonInit"
        Me.ButtonInit.Size = New System.Drawing.Size(153, 29)
        Me.ButtonInit.TabIndex = 0
        Me.ButtonInit.Text = "初期化"
        Me.ToolTip1.SetToolTip(Me.ButtonInit, "データベースを初期化します。")
        Me.ButtonInit.UseVisualStyleBackColor = True
        '
        'ButtonReg
        '
        Me.ButtonReg.Location = New System.Drawing.Point(51, 74)
        Me.ButtonReg.Name = "ButtonReg"
        Me.ButtonReg.Size = New System.Drawing.Size(153, 29)
        Me.ButtonReg.TabIndex = 1
        Me.ButtonReg.Text = "登録"
        Me.ToolTip1.SetToolTip(Me.ButtonReg, "ユーザ登録を行います。")
        Me.ButtonReg.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(51, 126)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(153, 29)
        Me.ButtonEnd.TabIndex = 2
        Me.ButtonEnd.Text = "終了"
        Me.ToolTip1.SetToolTip(Me.ButtonEnd, "処理を終了します。")
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'FBD
        '
        Me.FBD.Description = "VelvoMexデータベース作成先"
        Me.FBD.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'FormVelvoMexInit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(254, 180)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.ButtonReg)
        Me.Controls.Add(Me.ButtonInit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormVelvoMexInit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelvoMex初期化"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonInit As System.Windows.Forms.Button
    Friend WithEvents ButtonReg As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FBD As System.Windows.Forms.FolderBrowserDialog

End Class
