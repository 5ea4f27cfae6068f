''' <summary>
''' Picks the transform FormProfileF.btnEdit_Click carries out: each button puts its number (Tag 1..10) in
''' SelectFlag and closes. Cancel or the window's X leaves SelectFlag at the 0 the caller set.
''' </summary>
Public Class FormTranse

  Private Sub FormTranse_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    If English = True Then
      Me.Text = "Change Data"
      Label1.Text = "Change Data"
      Label2.Text = "3 to 9 keep only X, Y and Corner R."
      btnXcopy.Text = "Add X-Mirror Copy"
      btnYcopy.Text = "Add Y-Mirror Copy"
      btnXrev.Text = "X-Mirror (Reverse)"
      btnYrev.Text = "Y-Mirror (Reverse)"
      btnXmir.Text = "X-Mirror"
      btnYmir.Text = "Y-Mirror"
      btnReverse.Text = "Reverse Order"
      btnMove.Text = "Move"
      btnRotate.Text = "Rotate"
      btnUndo.Text = "Undo"
      btnCancel.Text = "CANCEL"
    End If
  End Sub

  Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXcopy.Click, btnYcopy.Click,
      btnXrev.Click, btnYrev.Click, btnXmir.Click, btnYmir.Click, btnReverse.Click, btnMove.Click, btnRotate.Click, btnUndo.Click
    SelectFlag = CInt(CType(sender, Button).Tag)
    Me.Close()
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub
End Class
