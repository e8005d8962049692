<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDBBackUp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormDBBackUp))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextFolder = New System.Windows.Forms.TextBox()
        Me.ButtonRef = New System.Windows.Forms.Button()
        Me.ButtonBackUp = New System.Windows.Forms.Button()
        Me.ButtonRestore = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(173, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "バックアップ先（リストア元）フォルダ"
        '
        'TextFolder
        '
        Me.TextFolder.Location = New System.Drawing.Point(14, 34)
        Me.TextFolder.Name = "TextFolder"
        Me.TextFolder.Size = New System.Drawing.Size(300, 19)
        Me.TextFolder.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.TextFolder, "データベースをバックアップするフォルダを指定します。")
        '
        'ButtonRef
        '
        Me.ButtonRef.Location = New System.Drawing.Point(320, 30)
        Me.ButtonRef.Name = "ButtonRef"
        Me.ButtonRef.Size = New System.Drawing.Size(60, 27)
        Me.ButtonRef.TabIndex = 2
        Me.ButtonRef.Text = "参照"
        Me.ToolTip1.SetToolTip(Me.ButtonRef, "フォルダを選択します。")
        Me.ButtonRef.UseVisualStyleBackColor = True
        '
        'ButtonBackUp
        '
        Me.ButtonBackUp.Location = New System.Drawing.Point(286, 73)
        Me.ButtonBackUp.Name = "ButtonBackUp"
        Me.ButtonBackUp.Size = New System.Drawing.Size(94, 27)
        Me.ButtonBackUp.TabIndex = 5
        Me.ButtonBackUp.Text = "バックアップ"
        Me.ToolTip1.SetToolTip(Me.ButtonBackUp, "データベースと添付ファイルを指定したフォルダへコピーします。")
        Me.ButtonBackUp.UseVisualStyleBackColor = True
        '
        'ButtonRestore
        '
        Me.ButtonRestore.Location = New System.Drawing.Point(166, 73)
        Me.ButtonRestore.Name = "ButtonRestore"
        Me.ButtonRestore.Size = New System.Drawing.Size(94, 27)
        Me.ButtonRestore.TabIndex = 4
        Me.ButtonRestore.Text = "リストア"
        Me.ToolTip1.SetToolTip(Me.ButtonRestore, "指定したフォルダのバックアップからデータベースを戻します。")
        Me.ButtonRestore.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(14, 73)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 3
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'FormDBBackUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 115)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonRestore)
        Me.Controls.Add(Me.ButtonBackUp)
        Me.Controls.Add(Me.ButtonRef)
        Me.Controls.Add(Me.TextFolder)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormDBBackUp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DBバックアップ、リストア"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef As System.Windows.Forms.Button
    Friend WithEvents ButtonBackUp As System.Windows.Forms.Button
    Friend WithEvents ButtonRestore As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
