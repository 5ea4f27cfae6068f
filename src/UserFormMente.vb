''' <summary>
''' Licence maintenance (FormMain's Maintenance button). Shows the two licence records that CheckRegS1/CheckRegS2
''' read, and moves the licence out of this computer: both records then hold a value that is not the valid one,
''' which UserCheckRight refuses as "License is moved out of This Computer". Nothing here makes a record valid.
''' </summary>
Public Class UserFormMente

    ' The two records as UserRightCheck.vb names them (S1 under GetKey(2), S2 under GetKey(3)), and its key.
    Friend Const S1Key As String = "Software\Mnte", S1Value As String = "PCam"
    Friend Const S2Key As String = "SOFTWARE\BvupOD", S2Value As String = "Qspdbn"
    Private Const KeyStr As String = "SECRET_KEY_PLACEHOLDER"

    Private Sub UserFormMente_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If CommonModule.English Then
            Me.Text = "Maintenance"
            Label1.Text = "License Record S1"
            Label2.Text = "License Record S2"
            btnCheck.Text = "CHECK"
            btnRemove.Text = "Remove License"
            btnEnd.Text = "Close"
        End If
        ShowState()
    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        ShowState()
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim Ans As MsgBoxResult
        If CommonModule.English Then
            Ans = MsgBox("The License will be moved out of This Computer." & vbCrLf & "The program will not run here any more.", MsgBoxStyle.OkCancel)
        Else
            Ans = MsgBox("このパソコンからライセンスを外します。" & vbCrLf & "このパソコンではプログラムが使えなくなります。", MsgBoxStyle.OkCancel)
        End If
        If Ans <> MsgBoxResult.Ok Then Exit Sub

        If Not (MoveOut(2, S1Key, S1Value) And MoveOut(3, S2Key, S2Value)) Then
            If CommonModule.English Then
                MsgBox("Can't write in Registry.")
            Else
                MsgBox("レジストリに書き込めません。")
            End If
        End If
        ShowState()
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    ' Writes into one record a value that decrypts, but not to the valid one.
    Private Function MoveOut(ByVal Root As Integer, ByVal SubKey As String, ByVal Name As String) As Boolean
        Dim Simple3Des As New Simple3Des(KeyStr)
        Dim RegKey As Microsoft.Win32.RegistryKey = CreateSKey(GetKey(Root), SubKey)
        If RegKey Is Nothing Then Return False
        Return SetRegistry(RegKey, Name, Simple3Des.EncryptData("BridetoNo"))
    End Function

    Private Sub ShowState()
        Dim R As Boolean, S As Boolean
        Try
            CheckRegS1(R, S)
            lblS1.Text = State(R, S)
        Catch ex As Exception
            lblS1.Text = ex.Message
        End Try
        Try
            CheckRegS2(R, S)
            lblS2.Text = State(R, S)
        Catch ex As Exception
            lblS2.Text = ex.Message
        End Try
    End Sub

    ' R: the record exists; S: it holds the valid value (as UserCheckRight reads them).
    Private Function State(ByVal R As Boolean, ByVal S As Boolean) As String
        If Not R Then Return If(CommonModule.English, "None", "なし")
        If S Then Return If(CommonModule.English, "Valid", "有効")
        Return If(CommonModule.English, "Moved out", "解除済み")
    End Function

End Class
