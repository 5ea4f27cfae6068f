<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGraphPreNCDisp
    Inherits FormGraphDispNC1

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'ツールバーと描画面は FormGraphDispNC1 から受け継ぎます。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'FormGraphPreNCDisp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.ClientSize = New System.Drawing.Size(953, 744)
        Me.Name = "FormGraphPreNCDisp"
        Me.Text = "データ作成前干渉位置表示　（カーライン　ピッチ1０ｍｍ）"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
