''' <summary>
''' Progress dialog for the interference calculation: on load it shows NCrad to two decimals and
''' switches caption and label to English when English is set; Escape sets FlagAbort.
''' </summary>
Public Class FormProcess

    Private Sub progbar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If English Then
            Me.Text = "Interference Calculating ..."
            Label1.Text = "Radius"
        End If
        Label2.Text = Format(NCrad, "0.00")

    End Sub
    Private Sub formprocess_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then FlagAbort = True
    End Sub
End Class
