''' <summary>
''' The contour points FormProfileF's analysis2 computed (Xvv, Yvv, Rvv 1..Num). The form is shown modeless,
''' so Load takes a snapshot of the points.
''' </summary>
Public Class FormList

  Private Sub FormList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim i As Integer
    DataGridView1.Rows.Clear()
    For i = 1 To Num
      DataGridView1.Rows.Add(i, Format(Xvv(i), "0.000"), Format(Yvv(i), "0.000"), Format(Rvv(i), "0.000"))
    Next
    If English = True Then
      Me.Text = "Main Coordinates"
      btnEnd.Text = "Close"
      DataGridView1.Columns(0).HeaderText = "No"
      DataGridView1.Columns(3).HeaderText = "Corner R"
    End If
  End Sub

  Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
    Me.Close()
  End Sub
End Class
