<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTranse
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
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.btnXcopy = New System.Windows.Forms.Button()
    Me.btnYcopy = New System.Windows.Forms.Button()
    Me.btnXrev = New System.Windows.Forms.Button()
    Me.btnYrev = New System.Windows.Forms.Button()
    Me.btnXmir = New System.Windows.Forms.Button()
    Me.btnYmir = New System.Windows.Forms.Button()
    Me.btnReverse = New System.Windows.Forms.Button()
    Me.btnMove = New System.Windows.Forms.Button()
    Me.btnRotate = New System.Windows.Forms.Button()
    Me.btnUndo = New System.Windows.Forms.Button()
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.Label1.Location = New System.Drawing.Point(12, 12)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(109, 19)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "データ変換"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.ForeColor = System.Drawing.Color.DarkRed
    Me.Label2.Location = New System.Drawing.Point(12, 42)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(280, 15)
    Me.Label2.TabIndex = 1
    Me.Label2.Text = "３～９は X, Y, コーナーＲ だけが残ります。"
    '
    'btnXcopy
    '
    Me.btnXcopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnXcopy.Location = New System.Drawing.Point(12, 70)
    Me.btnXcopy.Name = "btnXcopy"
    Me.btnXcopy.Size = New System.Drawing.Size(180, 33)
    Me.btnXcopy.TabIndex = 2
    Me.btnXcopy.Tag = "1"
    Me.btnXcopy.Text = "Ｘ反転コピー追加"
    Me.btnXcopy.UseVisualStyleBackColor = False
    '
    'btnYcopy
    '
    Me.btnYcopy.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnYcopy.Location = New System.Drawing.Point(202, 70)
    Me.btnYcopy.Name = "btnYcopy"
    Me.btnYcopy.Size = New System.Drawing.Size(180, 33)
    Me.btnYcopy.TabIndex = 3
    Me.btnYcopy.Tag = "2"
    Me.btnYcopy.Text = "Ｙ反転コピー追加"
    Me.btnYcopy.UseVisualStyleBackColor = False
    '
    'btnXrev
    '
    Me.btnXrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnXrev.Location = New System.Drawing.Point(12, 112)
    Me.btnXrev.Name = "btnXrev"
    Me.btnXrev.Size = New System.Drawing.Size(180, 33)
    Me.btnXrev.TabIndex = 4
    Me.btnXrev.Tag = "3"
    Me.btnXrev.Text = "Ｘ反転（逆順）"
    Me.btnXrev.UseVisualStyleBackColor = False
    '
    'btnYrev
    '
    Me.btnYrev.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnYrev.Location = New System.Drawing.Point(202, 112)
    Me.btnYrev.Name = "btnYrev"
    Me.btnYrev.Size = New System.Drawing.Size(180, 33)
    Me.btnYrev.TabIndex = 5
    Me.btnYrev.Tag = "4"
    Me.btnYrev.Text = "Ｙ反転（逆順）"
    Me.btnYrev.UseVisualStyleBackColor = False
    '
    'btnXmir
    '
    Me.btnXmir.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnXmir.Location = New System.Drawing.Point(12, 154)
    Me.btnXmir.Name = "btnXmir"
    Me.btnXmir.Size = New System.Drawing.Size(180, 33)
    Me.btnXmir.TabIndex = 6
    Me.btnXmir.Tag = "5"
    Me.btnXmir.Text = "Ｘ反転"
    Me.btnXmir.UseVisualStyleBackColor = False
    '
    'btnYmir
    '
    Me.btnYmir.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnYmir.Location = New System.Drawing.Point(202, 154)
    Me.btnYmir.Name = "btnYmir"
    Me.btnYmir.Size = New System.Drawing.Size(180, 33)
    Me.btnYmir.TabIndex = 7
    Me.btnYmir.Tag = "6"
    Me.btnYmir.Text = "Ｙ反転"
    Me.btnYmir.UseVisualStyleBackColor = False
    '
    'btnReverse
    '
    Me.btnReverse.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnReverse.Location = New System.Drawing.Point(12, 196)
    Me.btnReverse.Name = "btnReverse"
    Me.btnReverse.Size = New System.Drawing.Size(180, 33)
    Me.btnReverse.TabIndex = 8
    Me.btnReverse.Tag = "7"
    Me.btnReverse.Text = "順序反転"
    Me.btnReverse.UseVisualStyleBackColor = False
    '
    'btnMove
    '
    Me.btnMove.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnMove.Location = New System.Drawing.Point(202, 196)
    Me.btnMove.Name = "btnMove"
    Me.btnMove.Size = New System.Drawing.Size(180, 33)
    Me.btnMove.TabIndex = 9
    Me.btnMove.Tag = "8"
    Me.btnMove.Text = "平行移動"
    Me.btnMove.UseVisualStyleBackColor = False
    '
    'btnRotate
    '
    Me.btnRotate.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnRotate.Location = New System.Drawing.Point(12, 238)
    Me.btnRotate.Name = "btnRotate"
    Me.btnRotate.Size = New System.Drawing.Size(180, 33)
    Me.btnRotate.TabIndex = 10
    Me.btnRotate.Tag = "9"
    Me.btnRotate.Text = "回転移動"
    Me.btnRotate.UseVisualStyleBackColor = False
    '
    'btnUndo
    '
    Me.btnUndo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnUndo.Location = New System.Drawing.Point(202, 238)
    Me.btnUndo.Name = "btnUndo"
    Me.btnUndo.Size = New System.Drawing.Size(180, 33)
    Me.btnUndo.TabIndex = 11
    Me.btnUndo.Tag = "10"
    Me.btnUndo.Text = "元に戻す"
    Me.btnUndo.UseVisualStyleBackColor = False
    '
    'btnCancel
    '
    Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(202, 290)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(180, 33)
    Me.btnCancel.TabIndex = 12
    Me.btnCancel.Text = "キャンセル"
    Me.btnCancel.UseVisualStyleBackColor = False
    '
    'FormTranse
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.NavajoWhite
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(394, 335)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnUndo)
    Me.Controls.Add(Me.btnRotate)
    Me.Controls.Add(Me.btnMove)
    Me.Controls.Add(Me.btnReverse)
    Me.Controls.Add(Me.btnYmir)
    Me.Controls.Add(Me.btnXmir)
    Me.Controls.Add(Me.btnYrev)
    Me.Controls.Add(Me.btnXrev)
    Me.Controls.Add(Me.btnYcopy)
    Me.Controls.Add(Me.btnXcopy)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Font = New System.Drawing.Font("MS UI Gothic", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormTranse"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "データ変換"
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents btnXcopy As System.Windows.Forms.Button
  Friend WithEvents btnYcopy As System.Windows.Forms.Button
  Friend WithEvents btnXrev As System.Windows.Forms.Button
  Friend WithEvents btnYrev As System.Windows.Forms.Button
  Friend WithEvents btnXmir As System.Windows.Forms.Button
  Friend WithEvents btnYmir As System.Windows.Forms.Button
  Friend WithEvents btnReverse As System.Windows.Forms.Button
  Friend WithEvents btnMove As System.Windows.Forms.Button
  Friend WithEvents btnRotate As System.Windows.Forms.Button
  Friend WithEvents btnUndo As System.Windows.Forms.Button
  Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
