<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNCdisp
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ColDisp = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ColFile = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColHeight = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColDepth = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColIdo = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ColColor = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RadioMoto0 = New System.Windows.Forms.RadioButton
        Me.RadioMoto1 = New System.Windows.Forms.RadioButton
        Me.RadioMoto2 = New System.Windows.Forms.RadioButton
        Me.ChkNC1 = New System.Windows.Forms.CheckBox
        Me.btnColor1 = New System.Windows.Forms.Button
        Me.ChkNC2 = New System.Windows.Forms.CheckBox
        Me.btnColor2 = New System.Windows.Forms.Button
        Me.ChkCir = New System.Windows.Forms.CheckBox
        Me.ChkData = New System.Windows.Forms.CheckBox
        Me.btnDisp = New System.Windows.Forms.Button
        Me.btnEnd = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColDisp, Me.ColFile, Me.ColHeight, Me.ColDepth, Me.ColIdo, Me.ColColor})
        Me.DataGridView1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DataGridView1.Location = New System.Drawing.Point(12, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(740, 330)
        Me.DataGridView1.TabIndex = 0
        '
        'ColDisp
        '
        Me.ColDisp.HeaderText = "表示"
        Me.ColDisp.Name = "ColDisp"
        Me.ColDisp.Width = 50
        '
        'ColFile
        '
        Me.ColFile.HeaderText = "ファイル名"
        Me.ColFile.Name = "ColFile"
        Me.ColFile.ReadOnly = True
        Me.ColFile.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColFile.Width = 380
        '
        'ColHeight
        '
        Me.ColHeight.HeaderText = "高さ"
        Me.ColHeight.Name = "ColHeight"
        Me.ColHeight.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColHeight.Width = 70
        '
        'ColDepth
        '
        Me.ColDepth.HeaderText = "深さ"
        Me.ColDepth.Name = "ColDepth"
        Me.ColDepth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColDepth.Width = 70
        '
        'ColIdo
        '
        Me.ColIdo.HeaderText = "工具移動"
        Me.ColIdo.Name = "ColIdo"
        Me.ColIdo.Width = 70
        '
        'ColColor
        '
        Me.ColColor.HeaderText = "色"
        Me.ColColor.Name = "ColColor"
        Me.ColColor.ReadOnly = True
        Me.ColColor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ColColor.Width = 40
        '
        'btnAdd
        '
        Me.btnAdd.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(12, 352)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(110, 32)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "追加"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDelete.Location = New System.Drawing.Point(132, 352)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(110, 32)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "削除"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioMoto0)
        Me.GroupBox1.Controls.Add(Me.RadioMoto1)
        Me.GroupBox1.Controls.Add(Me.RadioMoto2)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(12, 394)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 110)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "輪郭表示"
        '
        'RadioMoto0
        '
        Me.RadioMoto0.AutoSize = True
        Me.RadioMoto0.Location = New System.Drawing.Point(14, 24)
        Me.RadioMoto0.Name = "RadioMoto0"
        Me.RadioMoto0.TabIndex = 0
        Me.RadioMoto0.Text = "なし"
        '
        'RadioMoto1
        '
        Me.RadioMoto1.AutoSize = True
        Me.RadioMoto1.Location = New System.Drawing.Point(14, 52)
        Me.RadioMoto1.Name = "RadioMoto1"
        Me.RadioMoto1.TabIndex = 1
        Me.RadioMoto1.Text = "高さ"
        '
        'RadioMoto2
        '
        Me.RadioMoto2.AutoSize = True
        Me.RadioMoto2.Location = New System.Drawing.Point(14, 80)
        Me.RadioMoto2.Name = "RadioMoto2"
        Me.RadioMoto2.TabIndex = 2
        Me.RadioMoto2.Text = "高さと深さ"
        '
        'ChkNC1
        '
        Me.ChkNC1.AutoSize = True
        Me.ChkNC1.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkNC1.Location = New System.Drawing.Point(270, 360)
        Me.ChkNC1.Name = "ChkNC1"
        Me.ChkNC1.TabIndex = 4
        Me.ChkNC1.Text = "補正後データ"
        '
        'btnColor1
        '
        Me.btnColor1.Location = New System.Drawing.Point(420, 356)
        Me.btnColor1.Name = "btnColor1"
        Me.btnColor1.Size = New System.Drawing.Size(40, 26)
        Me.btnColor1.TabIndex = 5
        '
        'ChkNC2
        '
        Me.ChkNC2.AutoSize = True
        Me.ChkNC2.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkNC2.Location = New System.Drawing.Point(270, 396)
        Me.ChkNC2.Name = "ChkNC2"
        Me.ChkNC2.TabIndex = 6
        Me.ChkNC2.Text = "工具移動"
        '
        'btnColor2
        '
        Me.btnColor2.Location = New System.Drawing.Point(420, 392)
        Me.btnColor2.Name = "btnColor2"
        Me.btnColor2.Size = New System.Drawing.Size(40, 26)
        Me.btnColor2.TabIndex = 7
        '
        'ChkCir
        '
        Me.ChkCir.AutoSize = True
        Me.ChkCir.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkCir.Location = New System.Drawing.Point(270, 432)
        Me.ChkCir.Name = "ChkCir"
        Me.ChkCir.TabIndex = 8
        Me.ChkCir.Text = "円（中心）"
        '
        'ChkData
        '
        Me.ChkData.AutoSize = True
        Me.ChkData.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkData.Location = New System.Drawing.Point(270, 468)
        Me.ChkData.Name = "ChkData"
        Me.ChkData.TabIndex = 9
        Me.ChkData.Text = "データ（ファイル名）"
        '
        'btnDisp
        '
        Me.btnDisp.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnDisp.Location = New System.Drawing.Point(532, 472)
        Me.btnDisp.Name = "btnDisp"
        Me.btnDisp.Size = New System.Drawing.Size(110, 32)
        Me.btnDisp.TabIndex = 10
        Me.btnDisp.Text = "作図"
        Me.btnDisp.UseVisualStyleBackColor = True
        '
        'btnEnd
        '
        Me.btnEnd.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.Location = New System.Drawing.Point(642, 472)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(110, 32)
        Me.btnEnd.TabIndex = 11
        Me.btnEnd.Text = "閉じる"
        Me.btnEnd.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Multiselect = True
        '
        'FormNCdisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(764, 516)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnDisp)
        Me.Controls.Add(Me.ChkData)
        Me.Controls.Add(Me.ChkCir)
        Me.Controls.Add(Me.btnColor2)
        Me.Controls.Add(Me.ChkNC2)
        Me.Controls.Add(Me.btnColor1)
        Me.Controls.Add(Me.ChkNC1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.DataGridView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FormNCdisp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ＮＣデータの作図（重ね書き）"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ColDisp As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ColFile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColHeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColDepth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColIdo As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ColColor As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioMoto0 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioMoto1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioMoto2 As System.Windows.Forms.RadioButton
    Friend WithEvents ChkNC1 As System.Windows.Forms.CheckBox
    Friend WithEvents btnColor1 As System.Windows.Forms.Button
    Friend WithEvents ChkNC2 As System.Windows.Forms.CheckBox
    Friend WithEvents btnColor2 As System.Windows.Forms.Button
    Friend WithEvents ChkCir As System.Windows.Forms.CheckBox
    Friend WithEvents ChkData As System.Windows.Forms.CheckBox
    Friend WithEvents btnDisp As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
