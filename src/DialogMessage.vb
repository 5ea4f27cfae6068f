''' <summary>
''' FormProfile's Interfere: the messages ncchk left in ErrMessage(1..ErrNO) (also the single one it leaves
''' with ErrNO = 0). Shown modeless through the default instance; every Show refills the list.
''' </summary>
Public Class DialogMessage

    Public Shadows Sub Show()
        Dim ls As New List(Of String)
        For i As Integer = 1 To Math.Max(ErrNO, 1)
            If ErrMessage(i) <> "" Then ls.Add(ErrMessage(i))
        Next
        TextBox1.Lines = ls.ToArray()
        TextBox1.Select(0, 0)
        If English Then
            Me.Text = "Interference Check Result"
            OK_Button.Text = "Close"
        End If
        MyBase.Show()
        Me.Activate()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Close()
    End Sub
End Class
