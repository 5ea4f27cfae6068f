Option Explicit On
Option Strict On
Public Class DialogMove

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    ' CDbl uses the current culture's decimal mark. Empty or non-numeric text is refused and the
    ' dialog stays open. The caller reads the shift from Xmove and Ymove.
    If Not IsNumeric(Me.txtXmove.Text) Or Not IsNumeric(Me.txtYmove.Text) Then
      If English = True Then
        MsgBox("Enter a number.", MsgBoxStyle.OkOnly, "Error!")
      Else
        MsgBox("数値を入力してください。", MsgBoxStyle.OkOnly, "エラー！")
      End If
      Exit Sub
    End If
    Xmove = CDbl(Me.txtXmove.Text)
    Ymove = CDbl(Me.txtYmove.Text)
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub DialogMove_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    txtXmove.Text = CStr(0.0)
    txtYmove.Text = CStr(0.0)
    If English = True Then
      Me.Text = "MOVE DATA"
      Label1.Text = "Move"
      OK_Button.Text = "EXEC"
      Cancel_Button.Text = "CANCEL"
    End If
  End Sub
End Class
