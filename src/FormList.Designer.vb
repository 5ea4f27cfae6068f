<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormList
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
    Me.DataGridView1 = New System.Windows.Forms.DataGridView()
    Me.No = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.X = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.CnerR = New System.Windows.Forms.DataGridViewTextBoxColumn()
    Me.btnEnd = New System.Windows.Forms.Button()
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'DataGridView1
    '
    Me.DataGridView1.AllowUserToAddRows = False
    Me.DataGridView1.AllowUserToDeleteRows = False
    Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.No, Me.X, Me.Y, Me.CnerR})
    Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
    Me.DataGridView1.Name = "DataGridView1"
    Me.DataGridView1.ReadOnly = True
    Me.DataGridView1.RowHeadersVisible = False
    Me.DataGridView1.RowTemplate.Height = 21
    Me.DataGridView1.Size = New System.Drawing.Size(402, 380)
    Me.DataGridView1.TabIndex = 0
    '
    'No
    '
    Me.No.HeaderText = "番号"
    Me.No.Name = "No"
    Me.No.ReadOnly = True
    Me.No.Width = 50
    '
    'X
    '
    Me.X.HeaderText = "X"
    Me.X.Name = "X"
    Me.X.ReadOnly = True
    Me.X.Width = 110
    '
    'Y
    '
    Me.Y.HeaderText = "Y"
    Me.Y.Name = "Y"
    Me.Y.ReadOnly = True
    Me.Y.Width = 110
    '
    'CnerR
    '
    Me.CnerR.HeaderText = "コーナーＲ"
    Me.CnerR.Name = "CnerR"
    Me.CnerR.ReadOnly = True
    Me.CnerR.Width = 110
    '
    'btnEnd
    '
    Me.btnEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnEnd.Location = New System.Drawing.Point(315, 404)
    Me.btnEnd.Name = "btnEnd"
    Me.btnEnd.Size = New System.Drawing.Size(99, 33)
    Me.btnEnd.TabIndex = 1
    Me.btnEnd.Text = "閉じる"
    Me.btnEnd.UseVisualStyleBackColor = False
    '
    'FormList
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.NavajoWhite
    Me.ClientSize = New System.Drawing.Size(426, 449)
    Me.Controls.Add(Me.btnEnd)
    Me.Controls.Add(Me.DataGridView1)
    Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
    Me.MaximizeBox = False
    Me.Name = "FormList"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "主座標一覧"
    CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
  Friend WithEvents No As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents X As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Y As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents CnerR As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents btnEnd As System.Windows.Forms.Button

End Class
