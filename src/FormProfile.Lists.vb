Imports System.IO
Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the spreadsheet template from the startup folder with the header settings and the
    ''' enabled grid rows through late-bound Excel automation, then saves the filled copy into
    ''' FileDir under the same file name.
    ''' </summary>
    Private Sub ExcelList()
        Dim APLLI As Object = Nothing
        Dim Wbook As Object = Nothing
        Try
            ' Curdr is a shared field, and addPre, addMid, addMid2 and addPost also look for their
            ' .ini files under it.
            Curdr = Application.StartupPath
            Dim SFILE As String = Curdr & "\ＮＣデータ作成リスト.xls"
            APLLI = CreateObject("Excel.Application")

            Wbook = APLLI.workbooks.Open(SFILE)

            Dim Xbook As Object

            Xbook = Wbook.Worksheets("Sheet1")

            Dim K1, K2 As Integer

            ' K2 is the first data row, and the header cells are placed relative to it: with K2 =
            ' 19, folder and source file go on row 14 (K2 - 5) and the heights and offset
            ' direction go on row 16 (K2 - 3).
            K2 = 19 'K行目、行を変水する時は、コピー名、書き込み、書き込み行、回数を一緒に変える

            Xbook.Cells(K2 - 5, 4).value = FileDir
            Xbook.Cells(K2 - 5, 9).Value = DataFile
            Xbook.Cells(K2 - 3, 4).value = RapidZ
            Xbook.Cells(K2 - 3, 8).value = ZFchange
            Xbook.Cells(K2 - 3, 13).value = ComboBox2.Text


            ' Each grid row is read into the form's shared fields, so after the loop those fields
            ' hold the values of the last row read, not necessarily the last row written.
            For K1 = 0 To Num2 - 1

                Ari = DataGridView1.Item(0, K1).Value
                Kansho = DataGridView1.Item(1, K1).Value
                FileN = DataGridView1.Item(2, K1).Value
                ToolR = DataGridView1.Item(3, K1).Value
                Yobi = DataGridView1.Item(4, K1).Value
                Kyori = DataGridView1.Item(5, K1).Value
                AproR = DataGridView1.Item(6, K1).Value
                Dbango = DataGridView1.Item(7, K1).Value
                Nspeed = DataGridView1.Item(8, K1).Value
                Nfeed = DataGridView1.Item(9, K1).Value
                Zvalue = DataGridView1.Item(10, K1).Value
                Zdepth = DataGridView1.Item(11, K1).Value
                Agaru = DataGridView1.Item(12, K1).Value
                Zpitch = DataGridView1.Item(13, K1).Value

                ' The first row with a negative tool radius or an empty file name ends the list,
                ' and no later row is written even if it is enabled.
                If ToolR < 0 Or FileN = "" Then Exit For
                ' Rows with Ari false are skipped without using up a spreadsheet row, so the
                ' written entries stay contiguous.
                If Ari Then

                    Dim Y1, Y2 As String

                    ' The false case writes spaces rather than leaving the cell untouched.
                    If Yobi Then
                        Y1 = "予備"
                    Else
                        Y1 = "    "
                    End If

                    If Agaru Then
                        Y2 = "上がる"
                    Else
                        Y2 = "      "
                    End If

                    Xbook.Cells(K2, 2).value = Kansho
                    Xbook.Cells(K2, 3).value = FileN
                    Xbook.Cells(K2, 4).value = ToolR
                    Xbook.Cells(K2, 5).value = Y1
                    Xbook.Cells(K2, 6).value = Kyori
                    Xbook.Cells(K2, 7).value = AproR
                    Xbook.Cells(K2, 8).value = Dbango
                    Xbook.Cells(K2, 9).value = Nspeed
                    Xbook.Cells(K2, 10).value = Nfeed
                    Xbook.Cells(K2, 11).value = Zvalue
                    Xbook.Cells(K2, 12).value = Zdepth
                    Xbook.Cells(K2, 13).value = Y2
                    Xbook.Cells(K2, 14).value = Zpitch

                    ' Entries land on every second row (19, 21, 23, …), which leaves one spare row
                    ' between them.
                    K2 = K2 + 2

                End If

            Next K1
            Xbook = Nothing

            ' SaveAs writes to FileDir, so the template opened from the startup folder keeps its
            ' own path.
            SFILE = FileDir & "\ＮＣデータ作成リスト.xls"
            Wbook.SaveAs(Filename:=SFILE)
            Wbook.Close()
            APLLI.Quit()
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Excel is quit without saving, so no hidden Excel stays running.
            If Wbook IsNot Nothing Then Wbook.Close(False)
            If APLLI IsNot Nothing Then APLLI.Quit()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the same list as ExcelList as a text file in FileDir, using the same stop rule at the
    ''' first row with a negative radius or empty name and the same skipping of rows whose Ari is
    ''' false.
    ''' </summary>
    Private Sub DataList()

        ' The StreamWriter path constructor replaces any existing list file rather than appending
        ' to it.
        swL = New StreamWriter(FileDir & "\ＮＣデータ作成リスト.txt")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("")
        swL.WriteLine("　　＝＝　ＮＣデータ作成リスト　＝＝")
        swL.WriteLine("")
        swL.WriteLine("　　　　　　元データ  ：" & DataFile)
        swL.WriteLine("　書き込みフォルダー　：" & FileDir)
        swL.WriteLine("")
        swL.WriteLine("　早送り高さ：" & RapidZ & " 　　切削送り高さ：" & ZFchange & " ｍｍ上　　　オフセット方向：" & ComboBox2.Text)
        swL.WriteLine(" ――――――――――――――――――――――――――――――――――――――――――――――――――――――")
        swL.WriteLine("　干渉　ファイル名　工具半径　予備　距離　Ａｐｒ半径　Ｄ番号　回転数　送り速度　Ｚ値　深さ　上がる　ピッチ")
        swL.WriteLine(" ――――――――――――――――――――――――――――――――――――――――――――――――――――――")

        Dim Y2 As String
        Dim Y1 As String

        Dim Nc As Integer

        For Nc = 0 To Num2 - 1

            Ari = DataGridView1.Item(0, Nc).Value
            Kansho = DataGridView1.Item(1, Nc).Value
            FileN = DataGridView1.Item(2, Nc).Value
            ToolR = DataGridView1.Item(3, Nc).Value
            Yobi = DataGridView1.Item(4, Nc).Value
            Kyori = DataGridView1.Item(5, Nc).Value
            AproR = DataGridView1.Item(6, Nc).Value
            Dbango = DataGridView1.Item(7, Nc).Value
            Nspeed = DataGridView1.Item(8, Nc).Value
            Nfeed = DataGridView1.Item(9, Nc).Value
            Zvalue = DataGridView1.Item(10, Nc).Value
            Zdepth = DataGridView1.Item(11, Nc).Value
            Agaru = DataGridView1.Item(12, Nc).Value
            Zpitch = DataGridView1.Item(13, Nc).Value

            If ToolR < 0 Or FileN = "" Then Exit For
            If Ari Then

                If Yobi Then
                    Y1 = "予備"
                Else
                    Y1 = "    "
                End If

                If Agaru Then
                    Y2 = "上がる"
                Else
                    Y2 = "      "
                End If

                ' Columns are aligned only by fixed runs of spaces, so a long value shifts the
                ' rest of its line; Format rounds for display, for example ToolR 3 becomes "3.00",
                ' Kyori 2.45 becomes about "2.5" and Dbango is shown with no decimals.
                swL.WriteLine("   " & Kansho & "     " & FileN & "       " & Format(ToolR, "0.00") & "   " & Y1 & "   " & Format(Kyori, "0.0") _
                    & "    " & Format(AproR, "0.0") & "        " & Format(Dbango, "0") & "      " & Nspeed & "      " & Nfeed & "      " & Zvalue _
                    & "     " & Zdepth & "    " & Y2 & "     " & Zpitch)
                ' The blank line after each entry matches the two-row step used in the
                ' spreadsheet.
                swL.WriteLine("")

            End If
        Next Nc

        swL.WriteLine(" ――――――――――――――――――――――――――――――――――――――――――――――――――――――")
        swL.Close()

    End Sub
    ''' <summary>
    ''' Returns True when the approach circle of point i, centred at Cpt with radius R, reaches
    ''' closer than R to any NC line of its pass, the lines where the approach joins being left out.
    ''' </summary>
    Private Function AppCheck(ByVal i As Integer) As Boolean

        Dim j, i1, i2 As Integer
        Dim d As Double
        Dim p As Pnt
        Dim r As Double
        j = AprPtX(i).Pass
        p = AprPtX(i).Cpt
        r = AprPtX(i).R
        i1 = StNCLine(j)
        i2 = EdNCLine(j)

        ' A start-to-end gap under 0.05 treats the pass as closed, so both its first and last
        ' lines are dropped from the check; for an open pass only one end is dropped, the first
        ' when Ich is 1 and the last otherwise.
        d = NCDat(i1).NcLin.SP.Leng(NCDat(i2).NcLin.EP)
        If d < 0.05 Then
            i1 = i1 + 1
            i2 = i2 - 1
        Else
            If AprPtX(i).Ich = 1 Then
                i1 = i1 + 1
            Else
                i2 = i2 - 1
            End If
        End If
        For j = i1 To i2
            NCDat(j).NcLin.MinDist(p, d)
            ' A margin of NCtolX plus 0.005 is allowed; for example with r = 5 and NCtolX = 0.01 a
            ' line counts as hit only when d is below 4.985.
            If d + NCtolX + 0.005 < r Then
                AppCheck = True
                Exit Function
            End If
        Next j
        AppCheck = False
    End Function
    ''' <summary>
    ''' Copies each non-empty line of NCdataPre.ini into sw, the shared output writer, which must
    ''' already be open; blank lines are dropped and a missing file adds nothing.
    ''' </summary>
    Private Sub addPre()
        Dim l As String
        Dim sr As StreamReader
        If File.Exists(Curdr & "\" & "NCdataPre.ini") Then
            sr = New StreamReader(Curdr & "\" & "NCdataPre.ini")
            Do
                l = sr.ReadLine
                If l Is Nothing Then
                    Exit Do
                End If
                If l.Length > 0 Then
                    sw.WriteLine(l)
                End If
            Loop
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same copying as addPre, with NCdataMid.ini as the source.
    ''' </summary>
    Private Sub addMid()
        Dim l As String
        Dim sr As StreamReader
        If File.Exists(Curdr & "\" & "NCdataMid.ini") Then
            sr = New StreamReader(Curdr & "\" & "NCdataMid.ini")
            Do
                l = sr.ReadLine
                If l Is Nothing Then
                    Exit Do
                End If
                If l.Length > 0 Then
                    sw.WriteLine(l)
                End If
            Loop
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same copying as addPre, with NCdataMid2.ini as the source.
    ''' </summary>
    Private Sub addMid2()
        Dim l As String
        Dim sr As StreamReader
        If File.Exists(Curdr & "\" & "NCdataMid2.ini") Then
            sr = New StreamReader(Curdr & "\" & "NCdataMid2.ini")
            Do
                l = sr.ReadLine
                If l Is Nothing Then
                    Exit Do
                End If
                If l.Length > 0 Then
                    sw.WriteLine(l)
                End If
            Loop
            sr.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same copying as addPre, with NCdataPost.ini as the source.
    ''' </summary>
    Private Sub addPost()
        Dim l As String
        Dim sr As StreamReader
        If File.Exists(Curdr & "\" & "NCdataPost.ini") Then
            sr = New StreamReader(Curdr & "\" & "NCdataPost.ini")
            Do
                l = sr.ReadLine
                If l Is Nothing Then
                    Exit Do
                End If
                If l.Length > 0 Then
                    sw.WriteLine(l)
                End If
            Loop
            sr.Close()
        End If
    End Sub
End Class
