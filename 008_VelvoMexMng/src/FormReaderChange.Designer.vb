<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormReaderChange
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントをクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormReaderChange))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbRead = New System.Windows.Forms.RadioButton
        Me.RbAll = New System.Windows.Forms.RadioButton
        Me.RbNonRead = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.DTPTo = New System.Windows.Forms.DateTimePicker
        Me.DTPFrom = New System.Windows.Forms.DateTimePicker
        Me.RbTerm = New System.Windows.Forms.RadioButton
        Me.RbAllTerm = New System.Windows.Forms.RadioButton
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.ButtonChenge = New System.Windows.Forms.Button
        Me.txtExReader = New System.Windows.Forms.TextBox
        Me.txtNewReader = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbRead)
        Me.GroupBox1.Controls.Add(Me.RbAll)
        Me.GroupBox1.Controls.Add(Me.RbNonRead)
        Me.GroupBox1.Location = New System.Drawing.Point(19, 64)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(289, 70)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "種別"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "変更する伝達情報の種別を指定します。")
        '
        'RbRead
        '
        Me.RbRead.AutoSize = True
        Me.RbRead.Location = New System.Drawing.Point(201, 30)
        Me.RbRead.Name = "RbRead"
        Me.RbRead.Size = New System.Drawing.Size(47, 16)
        Me.RbRead.TabIndex = 2
        Me.RbRead.Text = "既読"
        Me.RbRead.UseVisualStyleBackColor = True
        '
        'RbAll
        '
        Me.RbAll.AutoSize = True
        Me.RbAll.Location = New System.Drawing.Point(115, 30)
        Me.RbAll.Name = "RbAll"
        Me.RbAll.Size = New System.Drawing.Size(44, 16)
        Me.RbAll.TabIndex = 1
        Me.RbAll.Text = "全て"
        Me.RbAll.UseVisualStyleBackColor = True
        '
        'RbNonRead
        '
        Me.RbNonRead.AutoSize = True
        Me.RbNonRead.Checked = True
        Me.RbNonRead.Location = New System.Drawing.Point(27, 30)
        Me.RbNonRead.Name = "RbNonRead"
        Me.RbNonRead.Size = New System.Drawing.Size(47, 16)
        Me.RbNonRead.TabIndex = 0
        Me.RbNonRead.TabStop = True
        Me.RbNonRead.Text = "未読"
        Me.RbNonRead.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.DTPTo)
        Me.GroupBox2.Controls.Add(Me.DTPFrom)
        Me.GroupBox2.Controls.Add(Me.RbTerm)
        Me.GroupBox2.Controls.Add(Me.RbAllTerm)
        Me.GroupBox2.Location = New System.Drawing.Point(19, 151)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(289, 125)
        Me.GroupBox2.TabIndex = 9
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "期間指定"
        Me.ToolTip1.SetToolTip(Me.GroupBox2, "閲覧者を変更する伝達情報の閲覧開始日を指定します。")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(176, 83)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 12)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "まで"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(176, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 12)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "から"
        '
        'DTPTo
        '
        Me.DTPTo.Location = New System.Drawing.Point(12, 80)
        Me.DTPTo.Name = "DTPTo"
        Me.DTPTo.Size = New System.Drawing.Size(158, 19)
        Me.DTPTo.TabIndex = 3
        '
        'DTPFrom
        '
        Me.DTPFrom.Location = New System.Drawing.Point(12, 48)
        Me.DTPFrom.Name = "DTPFrom"
        Me.DTPFrom.Size = New System.Drawing.Size(158, 19)
        Me.DTPFrom.TabIndex = 2
        '
        'RbTerm
        '
        Me.RbTerm.AutoSize = True
        Me.RbTerm.Checked = True
        Me.RbTerm.Location = New System.Drawing.Point(12, 26)
        Me.RbTerm.Name = "RbTerm"
        Me.RbTerm.Size = New System.Drawing.Size(71, 16)
        Me.RbTerm.TabIndex = 0
        Me.RbTerm.TabStop = True
        Me.RbTerm.Text = "期間指定"
        Me.RbTerm.UseVisualStyleBackColor = True
        '
        'RbAllTerm
        '
        Me.RbAllTerm.AutoSize = True
        Me.RbAllTerm.Location = New System.Drawing.Point(189, 26)
        Me.RbAllTerm.Name = "RbAllTerm"
        Me.RbAllTerm.Size = New System.Drawing.Size(59, 16)
        Me.RbAllTerm.TabIndex = 1
        Me.RbAllTerm.Text = "全期間"
        Me.RbAllTerm.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(31, 287)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(123, 23)
        Me.ButtonCancel.TabIndex = 10
        Me.ButtonCancel.Text = "戻る"
        Me.ToolTip1.SetToolTip(Me.ButtonCancel, "処理を中止して上位へ戻ります。")
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'ButtonChenge
        '
        Me.ButtonChenge.Location = New System.Drawing.Point(165, 287)
        Me.ButtonChenge.Name = "ButtonChenge"
        Me.ButtonChenge.Size = New System.Drawing.Size(123, 23)
        Me.ButtonChenge.TabIndex = 11
        Me.ButtonChenge.Text = "変更"
        Me.ToolTip1.SetToolTip(Me.ButtonChenge, "指定された条件で閲覧者を変更します。")
        Me.ButtonChenge.UseVisualStyleBackColor = True
        '
        'txtExReader
        '
        Me.txtExReader.Location = New System.Drawing.Point(116, 14)
        Me.txtExReader.MaxLength = 255
        Me.txtExReader.Name = "txtExReader"
        Me.txtExReader.Size = New System.Drawing.Size(192, 19)
        Me.txtExReader.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtExReader, "変更前の閲覧者のIDを入力します。")
        '
        'txtNewReader
        '
        Me.txtNewReader.Location = New System.Drawing.Point(116, 39)
        Me.txtNewReader.MaxLength = 255
        Me.txtNewReader.Name = "txtNewReader"
        Me.txtNewReader.Size = New System.Drawing.Size(192, 19)
        Me.txtNewReader.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtNewReader, "変更後の閲覧者のIDを入力します。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "変更前閲覧者ID"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "変更後閲覧者ID "
        '
        'FormReaderChange
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 318)
        Me.Controls.Add(Me.txtNewReader)
        Me.Controls.Add(Me.txtExReader)
        Me.Controls.Add(Me.ButtonChenge)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormReaderChange"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "閲覧者変更"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonChenge As System.Windows.Forms.Button
    Friend WithEvents txtExReader As System.Windows.Forms.TextBox
    Friend WithEvents RbRead As System.Windows.Forms.RadioButton
    Friend WithEvents RbAll As System.Windows.Forms.RadioButton
    Friend WithEvents RbNonRead As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DTPTo As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPFrom As System.Windows.Forms.DateTimePicker
    Friend WithEvents RbTerm As System.Windows.Forms.RadioButton
    Friend WithEvents RbAllTerm As System.Windows.Forms.RadioButton
    Friend WithEvents txtNewReader As System.Windows.Forms.TextBox

End Class
