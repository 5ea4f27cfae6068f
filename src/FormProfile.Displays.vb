' Handles the buttons of a profile form whose grid lists files: column 0 marks a row as checked,
' column 2 holds the file name, and later columns hold that row's machining values. One handler
' opens the selected file in an external editor, and another plots every checked file together
' through the File20 list in the Curdr folder. A third previews the offset for the selected row,
' writing debug output to DebugNC and pointing OutFile at File10 before its graph form opens. Much
' of the work goes through shared form-level fields such as Ari, FileN and ReadDataFlag instead of
' parameters.
Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form


    Private Sub btnEditR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditR.Click
        Dim i2 As Integer
        Dim a As String
        Dim FileNameFull As String

        i2 = DataGridView1.CurrentCell.RowIndex
        a = DataGridView1(2, i2).Value
        ' In VB an empty cell holding Nothing also compares equal to "", so it is rejected here
        ' too.
        If a = "" Then
            If English Then
                MsgBox("File is not selected.", , "Error")
            Else
                MsgBox("ファイルが選択されていません。", , "エラー")
            End If

            Exit Sub
        End If
        ' Path.Combine adds a separator only when the folder lacks one, so "C:\nc" and "a.nc" give
        ' "C:\nc\a.nc".
        FileNameFull = IO.Path.Combine(txtDir.Text, a) 'the editor gets this folder's own separator
        If Not IO.File.Exists(FileNameFull) Then
            If English Then
                MsgBox("There is not a File.", , "Error")
            Else
                MsgBox("ファイルが存在しません。", , "エラー")
            End If
            Exit Sub
        End If
        ' Chr(34) quotes wrap the path so that spaces in folder names reach the editor as one
        ' argument. Shell returns without waiting for the editor to close.
        Call Shell(UseEditor & " " & Chr(34) & FileNameFull & Chr(34) & " ", vbNormalFocus)
        Exit Sub
    End Sub

    'Display All 
    Private Sub btnDispAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDispAll.Click
        Dim i As Integer
        Dim FileName As String
        Dim jj As Integer
        Dim zz As Double
        Dim FormGraphW As New FormGraphAllColor

        '単位決定（１＝ｍｍ　１０＝ｃｍ　１００＝ｍ）
        Tani = 1

        ' zz is passed unchanged to each ncplotY call.
        zz = 1
        If English Then
            btnDispAll.Text = "** CALC **"
        Else
            btnDispAll.Text = "**計算中**"
        End If
        ' The pause and DoEvents let the new caption repaint before the long work blocks the UI
        ' thread.
        Threading.Thread.Sleep(500)
        Application.DoEvents()

        'ファイル存在チェック
        Num2 = DataGridView1.RowCount
        ' This first pass checks that every checked file exists before File20 is opened, so a
        ' missing file aborts with the caption restored and nothing written. The first row with an
        ' empty name ends the list.
        For i = 0 To Num2 - 1
            Ari = DataGridView1(0, i).Value
            FileN = DataGridView1(2, i).Value
            If FileN = "" Then Exit For
            If Ari = True Then
                FileName = txtDir.Text & "\" & FileN

                If Not IO.File.Exists(FileName) Then
                    If English Then
                        MessageBox.Show("There is no File." & FileName, "Confirmation")
                    Else
                        MessageBox.Show("ファイルが存在しません。" & FileName, "確認")
                    End If
                    If English Then
                        btnDispAll.Text = "Disp All"
                    Else
                        btnDispAll.Text = "全部作図"
                    End If
                    Exit Sub
                End If
            End If
        Next

        '一度していたらスキップ
        If ReadDataFlag = False Then
            DataFile = Me.txtNCdata.Text
            If ReadData() = False Then
                If English Then
                    btnDispAll.Text = "Disp All"
                Else
                    btnDispAll.Text = "全部作図"
                End If
                Exit Sub
            End If
        End If

        ' For each plotted file, File20 gets a "1010" line and a colour index, followed by
        ' whatever ncplotY writes.
        Ssw = New System.IO.StreamWriter(Curdr & "\File20") 'Disp
        Area1.clear()
        jj = -1
        For i = 0 To Num2 - 1
            Ari = DataGridView1(0, i).Value
            FileN = DataGridView1(2, i).Value
            If FileN = "" Then Exit For
            If Ari = True Then
                FileName = txtDir.Text & "\" & FileN
                Ssr = New System.IO.StreamReader(FileName)
                Ssw.WriteLine("1010")
                jj = jj + 1
                ' The colour index cycles from 0 to NcColorNo-1. With NcColorNo = 3, the fourth
                ' checked file gets 0 again.
                If jj > NcColorNo - 1 Then jj = 0
                Ssw.WriteLine(jj.ToString)
                ' A return of 1 from ncplotY ends the whole plot, and no graph is shown.
                If ncplotY(zz) = 1 Then
                    If English Then
                        MessageBox.Show("There is an Error. and Can't Display.", "Confirmation")
                    Else
                        MessageBox.Show("エラーがあるので描画できません。", "確認")
                    End If
                    If English Then
                        btnDispAll.Text = "Disp All"
                    Else
                        btnDispAll.Text = "全部作図"
                    End If
                    Exit Sub
                End If
                Ssr.Close()
            End If
        Next i
        Ssw.Close()
        If English Then
            btnDispAll.Text = "Disp All"
        Else
            btnDispAll.Text = "全部作図"
        End If
        '表示 
        FormGraphW.ShowDialog()

    End Sub

    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        Dim FormSetNCW As New FormSetNC
        FormSetNCW.ShowDialog()
    End Sub


    '新しいファイル名
    Private Sub txtNCdata_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNCdata.TextChanged
        ' When the box is checked, the folder box follows the typed path. "C:\nc\part.nc" sets
        ' txtDir to "C:\nc", and a path without a backslash leaves it unchanged.
        If DirChkBox.Checked = True Then
            Dim p As String = txtNCdata.Text
            Dim LL As Integer
            LL = p.LastIndexOf("\")
            If LL >= 0 Then
                txtDir.Text = p.Substring(0, LL)
            End If
        End If
    End Sub

    Private Sub btnBefore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBefore.Click
        Dim i2 As Integer
        i2 = DataGridView1.CurrentCell.RowIndex 'Mouse selected position
        ' DebugZ is opened before the Try so that the Finally block closes it on every exit,
        ' including each Exit Sub inside the Try.
        DebugZ = New System.IO.StreamWriter(Curdr & "\DebugNC") 'for check data

        Try

            If analysis() = False Then
                Exit Sub
            End If
            ' The flag must be cleared before mf002x runs, so that only a stop raised during this
            ' run is reported below.
            FlagAbort = False 'Stop condition reset

            ' Columns 0 to 13 of the selected row are copied into form-level fields in a fixed
            ' order. Moving a grid column changes which field receives which value.
            Ari = DataGridView1(0, i2).Value
            Kansho = DataGridView1(1, i2).Value
            FileN = DataGridView1(2, i2).Value

            ToolR = DataGridView1(3, i2).Value
            Yobi = DataGridView1(4, i2).Value
            Kyori = DataGridView1(5, i2).Value
            AproR = DataGridView1(6, i2).Value
            Dbango = DataGridView1(7, i2).Value
            Nspeed = DataGridView1(8, i2).Value
            Nfeed = DataGridView1(9, i2).Value
            Zvalue = DataGridView1(10, i2).Value
            Zdepth = DataGridView1(11, i2).Value
            Agaru = DataGridView1(12, i2).Value
            Zpitch = DataGridView1(13, i2).Value
            '工具半径
            If ToolR <= 0 Then
                If English Then
                    MsgBox("Tool Radius > 0 is needed.")
                Else
                    MsgBox("工具半径は＞０を入力してください。")
                End If
                Exit Sub
            End If

            ' A False result skips the offset and the preview, and the Finally block still runs.
            If NcDataLine() = False Then
                Exit Sub
            End If
            'データ収拾
            NCrad = ToolR

            'NCデータを収拾 TYPE20
            Call NcOffset(lr, NCrad)

            'オフセット実行
            Call mf002x(NCrad, lr, 0)


            'abort
            If FlagAbort = True Then
                If English Then
                    MsgBox("Stopped by force.")
                Else
                    MsgBox("強制終了しました！")
                End If
                ' After a forced stop the flag is cleared and the preview still opens.
                FlagAbort = False
            End If

            '作画開始
            Dim FormGraphX As New FormGraphPreNCDisp
            ' OutFile is set to File10 before the preview form is shown.
            OutFile = Curdr & "\File10"
            FormGraphX.ShowDialog()

        Catch ex As Exception
            ' Any exception is only shown as a message, and DebugZ is still closed in Finally.
            MsgBox(ex.Message)
        Finally
            DebugZ.Close()
        End Try

    End Sub
End Class
