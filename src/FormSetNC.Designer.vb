<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetNC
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
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TextPost = New System.Windows.Forms.TextBox()
        Me.TextPre = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextMid = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtMinus = New System.Windows.Forms.TextBox()
        Me.TextMid2 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.RBblack = New System.Windows.Forms.RadioButton()
        Me.RBwhite = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RBno = New System.Windows.Forms.RadioButton()
        Me.RByes = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnEnd
        '
        Me.btnEnd.Location = New System.Drawing.Point(234, 441)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(109, 31)
        Me.btnEnd.TabIndex = 3
        Me.btnEnd.Text = "設定"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(367, 441)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(109, 31)
        Me.btnCancel.TabIndex = 40
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TextPost
        '
        Me.TextPost.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextPost.Location = New System.Drawing.Point(21, 301)
        Me.TextPost.Multiline = True
        Me.TextPost.Name = "TextPost"
        Me.TextPost.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextPost.Size = New System.Drawing.Size(322, 126)
        Me.TextPost.TabIndex = 154
        '
        'TextPre
        '
        Me.TextPre.AcceptsReturn = True
        Me.TextPre.AllowDrop = True
        Me.TextPre.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextPre.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextPre.Location = New System.Drawing.Point(21, 141)
        Me.TextPre.Multiline = True
        Me.TextPre.Name = "TextPre"
        Me.TextPre.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextPre.Size = New System.Drawing.Size(322, 126)
        Me.TextPre.TabIndex = 153
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(29, 278)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(144, 19)
        Me.Label16.TabIndex = 156
        Me.Label16.Text = "最終 追加データ"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(29, 118)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(144, 19)
        Me.Label14.TabIndex = 155
        Me.Label14.Text = "先頭 追加データ"
        '
        'TextMid
        '
        Me.TextMid.AcceptsReturn = True
        Me.TextMid.AllowDrop = True
        Me.TextMid.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextMid.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextMid.Location = New System.Drawing.Point(373, 141)
        Me.TextMid.Multiline = True
        Me.TextMid.Name = "TextMid"
        Me.TextMid.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextMid.Size = New System.Drawing.Size(322, 126)
        Me.TextMid.TabIndex = 157
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(375, 278)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(185, 19)
        Me.Label15.TabIndex = 158
        Me.Label15.Text = "Ｇ４０の後 追加データ"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGreen
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtMinus)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(21, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 63)
        Me.GroupBox1.TabIndex = 160
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "干渉チェック時"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(337, 30)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 16)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "mm"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(25, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(203, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "工具半径からマイナスする数値"
        '
        'txtMinus
        '
        Me.txtMinus.Location = New System.Drawing.Point(260, 27)
        Me.txtMinus.Name = "txtMinus"
        Me.txtMinus.Size = New System.Drawing.Size(71, 23)
        Me.txtMinus.TabIndex = 2
        '
        'TextMid2
        '
        Me.TextMid2.AcceptsReturn = True
        Me.TextMid2.AllowDrop = True
        Me.TextMid2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextMid2.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextMid2.Location = New System.Drawing.Point(373, 301)
        Me.TextMid2.Multiline = True
        Me.TextMid2.Name = "TextMid2"
        Me.TextMid2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextMid2.Size = New System.Drawing.Size(322, 126)
        Me.TextMid2.TabIndex = 161
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(375, 118)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(243, 19)
        Me.Label17.TabIndex = 162
        Me.Label17.Text = "Ｇ４１、Ｇ４２の前 追加データ"
        '
        'btnColor
        '
        Me.btnColor.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnColor.Location = New System.Drawing.Point(501, 12)
        Me.btnColor.Margin = New System.Windows.Forms.Padding(4)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(107, 32)
        Me.btnColor.TabIndex = 197
        Me.btnColor.Text = "色の設定"
        Me.btnColor.UseVisualStyleBackColor = True
        '
        'RBblack
        '
        Me.RBblack.AutoSize = True
        Me.RBblack.Location = New System.Drawing.Point(6, 21)
        Me.RBblack.Name = "RBblack"
        Me.RBblack.Size = New System.Drawing.Size(41, 19)
        Me.RBblack.TabIndex = 198
        Me.RBblack.TabStop = True
        Me.RBblack.Text = "黒"
        Me.RBblack.UseVisualStyleBackColor = True
        '
        'RBwhite
        '
        Me.RBwhite.AutoSize = True
        Me.RBwhite.Location = New System.Drawing.Point(68, 21)
        Me.RBwhite.Name = "RBwhite"
        Me.RBwhite.Size = New System.Drawing.Size(41, 19)
        Me.RBwhite.TabIndex = 199
        Me.RBwhite.TabStop = True
        Me.RBwhite.Text = "白"
        Me.RBwhite.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Turquoise
        Me.GroupBox2.Controls.Add(Me.RBwhite)
        Me.GroupBox2.Controls.Add(Me.RBblack)
        Me.GroupBox2.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(414, 51)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(134, 49)
        Me.GroupBox2.TabIndex = 200
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "背景色"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Aquamarine
        Me.GroupBox3.Controls.Add(Me.RBno)
        Me.GroupBox3.Controls.Add(Me.RByes)
        Me.GroupBox3.Font = New System.Drawing.Font("MS UI Gothic", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(564, 51)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(131, 49)
        Me.GroupBox3.TabIndex = 201
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Excel"
        '
        'RBno
        '
        Me.RBno.AutoSize = True
        Me.RBno.Location = New System.Drawing.Point(68, 21)
        Me.RBno.Name = "RBno"
        Me.RBno.Size = New System.Drawing.Size(51, 19)
        Me.RBno.TabIndex = 199
        Me.RBno.TabStop = True
        Me.RBno.Text = "なし"
        Me.RBno.UseVisualStyleBackColor = True
        '
        'RByes
        '
        Me.RByes.AutoSize = True
        Me.RByes.Location = New System.Drawing.Point(6, 21)
        Me.RByes.Name = "RByes"
        Me.RByes.Size = New System.Drawing.Size(48, 19)
        Me.RByes.TabIndex = 198
        Me.RByes.TabStop = True
        Me.RByes.Text = "あり"
        Me.RByes.UseVisualStyleBackColor = True
        '
        'FormSetNC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.NavajoWhite
        Me.ClientSize = New System.Drawing.Size(715, 484)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.btnColor)
        Me.Controls.Add(Me.TextMid2)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TextMid)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.TextPost)
        Me.Controls.Add(Me.TextPre)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnEnd)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.Name = "FormSetNC"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "設定画面"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    Friend WithEvents TextPost As System.Windows.Forms.TextBox
    Friend WithEvents TextPre As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextMid As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMinus As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TextMid2 As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents RBblack As System.Windows.Forms.RadioButton
    Friend WithEvents RBwhite As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RBno As System.Windows.Forms.RadioButton
    Friend WithEvents RByes As System.Windows.Forms.RadioButton
End Class
