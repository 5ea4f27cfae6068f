''' <summary>
''' Asks for the folder and file name to write base data to, starting from the current
''' NCModuleX.DataFile path. EXEC joins the two back into DataFile and sets SelFleFlag True, while
''' CANCEL sets it False, so the caller can tell from the flag whether to write.
''' </summary>
Public Class FormDirSelect

    Private Sub FormDirSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        ' InStrRev gives the 1-based position of the last backslash, so Substring(i) is the name
        ' after it and Substring(0, i - 1) the folder without it; e.g. C:\a\b.dat gives i = 5,
        ' name b.dat and folder C:\a.
        i = InStrRev(BRIDETO.NCModuleX.DataFile, "\")

        txtName.Text = BRIDETO.NCModuleX.DataFile.Substring(i)
        txtDir.Text = BRIDETO.NCModuleX.DataFile.Substring(0, i - 1)

        If CommonModule.English Then
            Me.Text = "Write for Base Data"
            Label1.Text = "Select Write Folder, and Input File Name."
            Label2.Text = "Base Data  Write Folder"
            Label3.Text = "File Name"
            btnSelDir.Text = "SELECT"
            btnExe.Text = "EXEC"
            btnCancel.Text = "CANCEL"
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        CommonModule.SelFleFlag = False
        Me.Close()
    End Sub

    Private Sub btnExe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExe.Click

        BRIDETO.NCModuleX.DataFile = txtDir.Text & "\" & txtName.Text
        CommonModule.SelFleFlag = True

        Me.Close()

    End Sub


    Private Sub btnSelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelDir.Click

        ' The dialog opens at the folder already in the text box, and the box changes only when
        ' the user confirms with OK.
        FolderBrowserDialog1.SelectedPath = txtDir.Text

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

End Class
