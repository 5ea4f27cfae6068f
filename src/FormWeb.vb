''' <summary>New Information (FormMain's LinkLabel1): shows the page that the link names.</summary>
Public Class FormWeb

    Private Sub FormWeb_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CommonModule.English Then Me.Text = "New Information"
        ' The address is FormMain.LinkLabel1's text; FormMain opens this window with New and Show, passing nothing.
        WebBrowser1.Navigate("http://www.cam-tools.example")
    End Sub

End Class
