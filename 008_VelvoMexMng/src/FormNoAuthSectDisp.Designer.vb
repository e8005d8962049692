<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNoAuthSectDisp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNoAuthSectDisp))
        Me.Rby = New System.Windows.Forms.RadioButton
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonSet = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Rbn = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Rby
        '
        Me.Rby.AutoSize = True
        Me.Rby.Location = New System.Drawing.Point(14, 17)
        Me.Rby.Name = "Rby"
        Me.Rby.Size = New System.Drawing.Size(71, 16)
        Me.Rby.TabIndex = 0
        Me.Rby.Text = "表示する"
        Me.ToolTip1.SetToolTip(Me.Rby, "送信権限のないセクションもセクションツリーに表示します。")
        Me.Rby.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(23, 77)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(94, 27)
        Me.ButtonCancel.TabIndex = 10
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonSet
        '
        Me.ButtonSet.Location = New System.Drawing.Point(165, 77)
        Me.ButtonSet.Name = "ButtonSet"
        Me.ButtonSet.Size = New System.Drawing.Size(94, 27)
        Me.ButtonSet.TabIndex = 11
        Me.ButtonSet.Text = "設定"
        Me.ToolTip1.SetToolTip(Me.ButtonSet, "指定した方法に変更します。")
        Me.ButtonSet.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Rbn)
        Me.GroupBox1.Controls.Add(Me.Rby)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(258, 49)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "送信権限なしセクション"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "送信権限のないセクションをセクションツリーで見せるかどうかを設定します。")
        '
        'Rbn
        '
        Me.Rbn.AutoSize = True
        Me.Rbn.Checked = True
        Me.Rbn.Location = New System.Drawing.Point(155, 18)
        Me.Rbn.Name = "Rbn"
        Me.Rbn.Size = New System.Drawing.Size(83, 16)
        Me.Rbn.TabIndex = 1
        Me.Rbn.TabStop = True
        Me.Rbn.Text = "表示しない"
        Me.ToolTip1.SetToolTip(Me.Rbn, "送信権限のないセクションはセクションツリーに表示しません。")
        Me.Rbn.UseVisualStyleBackColor = True
        '
        'FormNoAuthSectDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 119)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonSet)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormNoAuthSectDisp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "送信権限なしセクション表示方法変更"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Rby As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonSet As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Rbn As System.Windows.Forms.RadioButton
End Class
