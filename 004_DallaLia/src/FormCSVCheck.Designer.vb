<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCSVCheck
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCSVCheck))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RBRight = New System.Windows.Forms.RadioButton()
        Me.RBUser = New System.Windows.Forms.RadioButton()
        Me.RBSection = New System.Windows.Forms.RadioButton()
        Me.ButtonFile = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCheck = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextFile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextResult = New System.Windows.Forms.TextBox()
        Me.OfdCSV = New System.Windows.Forms.OpenFileDialog()
        Me.ButtonClear = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RBRight)
        Me.GroupBox1.Controls.Add(Me.RBUser)
        Me.GroupBox1.Controls.Add(Me.RBSection)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(186, 87)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "CSVファイル種別"
        Me.ToolTip1.SetToolTip(Me.GroupBox1, "フォーマットチェックを行う種別を指定します。")
        '
        'RBRight
        '
        Me.RBRight.AutoSize = True
        Me.RBRight.Location = New System.Drawing.Point(19, 62)
        Me.RBRight.Name = "RBRight"
        Me.RBRight.Size = New System.Drawing.Size(71, 16)
        Me.RBRight.TabIndex = 2
        Me.RBRight.Text = "権限定義"
        Me.RBRight.UseVisualStyleBackColor = True
        '
        'RBUser
        '
        Me.RBUser.AutoSize = True
        Me.RBUser.Location = New System.Drawing.Point(19, 40)
        Me.RBUser.Name = "RBUser"
        Me.RBUser.Size = New System.Drawing.Size(77, 16)
        Me.RBUser.TabIndex = 1
        Me.RBUser.Text = "ユーザ定義"
        Me.RBUser.UseVisualStyleBackColor = True
        '
        'RBSection
        '
        Me.RBSection.AutoSize = True
        Me.RBSection.Checked = True
        Me.RBSection.Location = New System.Drawing.Point(19, 18)
        Me.RBSection.Name = "RBSection"
        Me.RBSection.Size = New System.Drawing.Size(90, 16)
        Me.RBSection.TabIndex = 0
        Me.RBSection.TabStop = True
        Me.RBSection.Text = "セクション定義"
        Me.RBSection.UseVisualStyleBackColor = True
        '
        'ButtonFile
        '
        Me.ButtonFile.Location = New System.Drawing.Point(18, 111)
        Me.ButtonFile.Name = "ButtonFile"
        Me.ButtonFile.Size = New System.Drawing.Size(138, 25)
        Me.ButtonFile.TabIndex = 1
        Me.ButtonFile.Text = "チェックファイル選択"
        Me.ToolTip1.SetToolTip(Me.ButtonFile, "フォーマットチェックを行うファイルを選択します。")
        Me.ButtonFile.UseVisualStyleBackColor = True
        '
        'ButtonCheck
        '
        Me.ButtonCheck.Location = New System.Drawing.Point(18, 196)
        Me.ButtonCheck.Name = "ButtonCheck"
        Me.ButtonCheck.Size = New System.Drawing.Size(135, 25)
        Me.ButtonCheck.TabIndex = 3
        Me.ButtonCheck.Text = "フォーマットチェック"
        Me.ToolTip1.SetToolTip(Me.ButtonCheck, "フォーマットチェックを行います。")
        Me.ButtonCheck.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(18, 277)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(135, 25)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "終了"
        Me.ToolTip1.SetToolTip(Me.Button1, "プログラムを終了します。")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextFile
        '
        Me.TextFile.BackColor = System.Drawing.Color.White
        Me.TextFile.Location = New System.Drawing.Point(18, 142)
        Me.TextFile.Multiline = True
        Me.TextFile.Name = "TextFile"
        Me.TextFile.ReadOnly = True
        Me.TextFile.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextFile.Size = New System.Drawing.Size(310, 48)
        Me.TextFile.TabIndex = 2
        Me.TextFile.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 227)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "結果："
        '
        'TextResult
        '
        Me.TextResult.BackColor = System.Drawing.Color.White
        Me.TextResult.Location = New System.Drawing.Point(57, 227)
        Me.TextResult.Multiline = True
        Me.TextResult.Name = "TextResult"
        Me.TextResult.ReadOnly = True
        Me.TextResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextResult.Size = New System.Drawing.Size(271, 44)
        Me.TextResult.TabIndex = 5
        Me.TextResult.TabStop = False
        '
        'OfdCSV
        '
        Me.OfdCSV.DefaultExt = "*.csv"
        Me.OfdCSV.FileName = "OpenFileDialog1"
        Me.OfdCSV.Filter = "CSVファイル(*.csv)|*.csv"
        '
        'ButtonClear
        '
        Me.ButtonClear.Location = New System.Drawing.Point(190, 111)
        Me.ButtonClear.Name = "ButtonClear"
        Me.ButtonClear.Size = New System.Drawing.Size(138, 25)
        Me.ButtonClear.TabIndex = 2
        Me.ButtonClear.Text = "全てクリア"
        Me.ToolTip1.SetToolTip(Me.ButtonClear, "選択されているファイル、チェック結果をクリアします。")
        Me.ButtonClear.UseVisualStyleBackColor = True
        '
        'FormCSVCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(343, 314)
        Me.Controls.Add(Me.ButtonClear)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextResult)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonCheck)
        Me.Controls.Add(Me.TextFile)
        Me.Controls.Add(Me.ButtonFile)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FormCSVCheck"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CSVファイルフォーマットチェック"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBRight As System.Windows.Forms.RadioButton
    Friend WithEvents RBUser As System.Windows.Forms.RadioButton
    Friend WithEvents RBSection As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonFile As System.Windows.Forms.Button
    Friend WithEvents TextFile As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCheck As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextResult As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents OfdCSV As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ButtonClear As System.Windows.Forms.Button

End Class
