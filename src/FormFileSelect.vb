' Lets the user choose a base data file, checks it, and passes the result back through the shared
' DataFile and SelFleFlag. On load the text box shows the current DataFile, and captions switch to
' English when English is True. SelFleFlag becomes True only when an existing file is accepted,
' and False on Cancel.
Imports System.Windows.Forms
Imports System.IO

Public Class FormFileSelect

    Private Sub FormFileSelect_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        txtData.Text = DataFile

        If English = True Then
            Me.Text = "Read for Base Data"
            Label1.Text = "Select Base Data"
            Label2.Text = "Base Data File Name"
            btnExe.Text = "EXEC"
            btnCancel.Text = "CANCEL"
            btnSelect.Text = "SELECT"
            btnEdit.Text = "EDIT"
        End If
    End Sub


    Private Sub btnExe_Click(sender As System.Object, e As System.EventArgs) Handles btnExe.Click
        If txtData.Text = "" Then
            If English = True Then
                MsgBox("Input the File Name.")
            Else
                MsgBox("ファイル名を入力してください。")
            End If
            Exit Sub
        End If

        If Not File.Exists(txtData.Text) Then
            If English = True Then
                MsgBox("Read File doesn't exist.")
            Else
                MsgBox("読み込みファイルが存在しません。")
            End If
            Exit Sub
        End If

        ' DataFile is overwritten only after both checks pass, so an empty or missing path leaves
        ' the earlier value in place.
        DataFile = txtData.Text
        SelFleFlag = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        SelFleFlag = False
        Me.Close()
    End Sub

    Private Sub btnSelect_Click(sender As System.Object, e As System.EventArgs) Handles btnSelect.Click
        ' Cancelling the file dialog leaves the typed path unchanged.
        OpenFileDialog1.FileName = txtData.Text
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.txtData.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) Handles btnEdit.Click
        ' The path is quoted so names with spaces reach UseEditor as one argument, and Shell does
        ' not wait for the editor to exit.
        Call Shell(UseEditor + " """ + txtData.Text + """ ", AppWinStyle.NormalFocus, False)
    End Sub
End Class
