Option Explicit On
Option Strict On
Public Class DialogRotate

  Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
    ' The caller turns the points about (Xmove, Ymove) by Angle degrees, counter-clockwise positive.
    ' Empty or non-numeric text is refused and the dialog stays open.
    If Not IsNumeric(Me.txtXmove.Text) Or Not IsNumeric(Me.txtYmove.Text) Or Not IsNumeric(Me.txtAngle.Text) Then
      If English = True Then
        MsgBox("Enter a number.", MsgBoxStyle.OkOnly, "Error!")
      Else
        MsgBox("数値を入力してください。", MsgBoxStyle.OkOnly, "エラー！")
      End If
      Exit Sub
    End If
    ' The three globals are written only after all three boxes pass IsNumeric, so a refused entry
    ' leaves their earlier values untouched.
    Xmove = CDbl(Me.txtXmove.Text)
    Ymove = CDbl(Me.txtYmove.Text)
    Angle = CDbl(Me.txtAngle.Text)
    Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.Close()
  End Sub

  Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
    ' Cancel writes none of Xmove, Ymove and Angle, so DialogResult is the only thing that tells
    ' the two outcomes apart.
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Private Sub DialogRotate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    ' The boxes start at 0 whenever the form loads, not from the current Xmove, Ymove and Angle.
    txtXmove.Text = CStr(0.0)
    txtYmove.Text = CStr(0.0)
    txtAngle.Text = CStr(0.0)
    ' Without English the designer's own texts stay.
    If English = True Then
      Me.Text = "ROTATE DATA"
      Label1.Text = "Center"
      Label4.Text = "Angle"
      OK_Button.Text = "EXEC"
      Cancel_Button.Text = "CANCEL"
    End If
  End Sub
End Class
