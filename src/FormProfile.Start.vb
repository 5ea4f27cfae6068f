' Validates the form's settings and tool table, then runs each table row through offset,
' interference and contact checks and writes NC output. btnExe_Click drives the run in a fixed
' order: analysis checks the header fields and calls ReadData, analysis2 checks the rows,
' NcDataLine runs, and then the per-row loop starts. The grid values, the offset side lr, and the
' interference tables NCKan and NCKan2 are held in form-level fields shared with the called
' routines. Rows are read in order until the first row whose radius is negative or whose file name
' is blank.
Imports System.IO
Imports BRIDETO_UserMath.UserMath
Imports System.Management

Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

#Region "--- Data ---"

    '表の変数

#Region "--- 追加部品 ボールネジ 変数 ---"
    'NC工具データー作成部付け加える部品　ベース機械加工パラメータ作成部部品
#End Region

#End Region

#Region "--- データ有効チェック ---"

    ''' <summary>
    ''' Checks the header fields in a fixed order: blanks, numbers, non-negative heights, offset
    ''' side, G92, output folder, then ReadData. The first failure shows a message in the language
    ''' set by English and returns False at once. Fields assigned before that point, such as RapidZ,
    ''' keep their new values. ReadDataFlag is set only when ReadData also succeeds.
    ''' </summary>
    Private Function analysis() As Boolean

        If txtZrapid.Text = "" Or txtZFchange.Text = "" Or ComboBox2.Text = "" Then
            If English Then
                MsgBox("Fill out the Blank.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("空白のデータがあります。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Return False
        End If

        ' IsNumeric is tested first so that the CDbl conversions below cannot throw on these two
        ' boxes.
        If Not IsNumeric(txtZrapid.Text) Or Not IsNumeric(txtZFchange.Text) Then
            If English Then
                MsgBox("Enter a number.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("数値を入力してください。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Return False
        End If

        RapidZ = CDbl(txtZrapid.Text)
        ' Zero is accepted and only negatives are rejected. For example, "0" passes and "-1"
        ' fails.
        If RapidZ < 0.0# Then
            If English Then
                MsgBox("Hight of Rapid Move is Minus Value.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("早送り高さに、マイナス値が入っています。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Return False
        End If

        ZFchange = CDbl(txtZFchange.Text)
        If ZFchange < 0.0# Then
            If English Then
                MsgBox("Cutting Feed Height is Minus Value.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("切削送り高さに、マイナス値が入っています。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Return False
        End If

        ' The combo text must match exactly in either language. lr is 1 for left (G41) or 2 for
        ' right (G42), and btnExe_Click passes it to NcOffset and mf002x.
        Select Case ComboBox2.Text
            Case "左側(G41)", "LEFT(G41)"
                lr = 1
                s2 = "OFFSET : LEFT"
            Case "右側(G42)", "RIGHT(G42)"
                lr = 2
                s2 = "OFFSET : RIGHT"
            Case Else
                If English Then
                    MsgBox("Direction is not selected.")
                Else
                    MsgBox("方向が選択されていません。")
                End If
                Return False
        End Select

        'G92コード処理
        If RdoBtnYes.Checked Then
            G92 = 1
        Else
            G92 = 0
        End If

        If txtNCdata.Text = "" Or txtDir.Text = "" Then
            If English Then
                MessageBox.Show("There is no Folder or FileName.", "Error!")
            Else
                MessageBox.Show("ディレクトリまたは、ファイル名がありません。", "エラー！")
            End If
            Return False
        End If

        DataFile = txtNCdata.Text

        FileDir = txtDir.Text
        'フォルダー存在チェック
        If Directory.Exists(FileDir) = False Then
            If English Then
                MsgBox("There is no write Holder.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("書き込みフォルダーがありません。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Return False
        End If

        ' ReadData runs last, so it only sees values that have passed every check above.
        If ReadData() = False Then
            Return False
        End If

        ReadDataFlag = True
        Return True

    End Function

    ''' <summary>
    ''' Converts and checks each grid row up to the terminating row. At the first failure it writes
    ''' "## Error ##" in column 1 of that row and returns False. Otosu and Rado carry state between
    ''' rows. Before the first non-spare row with a nonzero radius, the distance and approach rules
    ''' apply. After it, each nonzero radius must be strictly smaller than the previous one.
    ''' </summary>
    Private Function analysis2() As Boolean

        Dim Rado As Double
        Dim Otosu As Integer = 0

        Num2 = DataGridView1.RowCount
        For i As Integer = 0 To Num2 - 1

            Dim j As Integer = i + 1

            ' Columns 0 to 13 map in order onto the fields above. btnExe_Click reads them the same
            ' way, so the column order must match in both places.
            ' A cell that does not convert stops the run with the row marked, as the checks below do.
            Try
                Ari = CBool(DataGridView1(0, i).Value)
                Kansho = CStr(DataGridView1(1, i).Value)
                FileN = CStr(DataGridView1(2, i).Value)
                ToolR = CDbl(DataGridView1(3, i).Value)
                Yobi = CBool(DataGridView1(4, i).Value)
                Kyori = CDbl(DataGridView1(5, i).Value)
                AproR = CDbl(DataGridView1(6, i).Value)
                Dbango = CInt(DataGridView1(7, i).Value)
                Nspeed = CInt(DataGridView1(8, i).Value)
                Nfeed = CInt(DataGridView1(9, i).Value)
                Zvalue = CDbl(DataGridView1(10, i).Value)
                Zdepth = CDbl(DataGridView1(11, i).Value)
                Agaru = CBool(DataGridView1(12, i).Value)
                Zpitch = CDbl(DataGridView1(13, i).Value)
            Catch ex As Exception
                If English Then
                    MessageBox.Show("No." & Format(j, "0") & "  There is a value that is not a number!", "Error")
                Else
                    MessageBox.Show(Format(j, "0") & "行　 数値でない値があります！", "エラー")
                End If
                DataGridView1(1, i).Value = "## Error ##"
                Return False
            End Try

            ' The end-of-table rule: any rows after this one are never checked. btnExe_Click stops
            ' on the same rule, so both loops cover the same rows.
            If ToolR < 0.0# Or FileN = "" Then
                Exit For
            End If

            ' Clears the done flag and status cell, so a row that passes is left with no stale
            ' result from an earlier run.
            DataGridView1(0, i).Value = False
            DataGridView1(1, i).Value = " "

            ' Rows with radius 0 skip every check here. btnExe_Click handles them separately
            ' through NcZero.
            If ToolR <> 0.0# Then

                If Zpitch <= 0.0# Then
                    If English Then
                        MessageBox.Show("No." & Format(j, "0") & "  Z pitch is less than or equal to Zero!", "Error")
                    Else
                        MessageBox.Show(Format(j, "0") & "行　 Ｚピッチが０かマイナスです！", "エラー")
                    End If
                    DataGridView1(1, i).Value = "## Error ##"
                    Return False
                End If

                ' Example: with ToolR 5, a Kyori of 4 fails. With Kyori 6, an AproR of 3 fails,
                ' while an AproR of 0 skips the approach test and passes.
                If Otosu = 0 Then
                    If Kyori < ToolR Then
                        If English Then
                            MessageBox.Show("No." & Format(j, "0") & "  Distance is less than Tool radius!", "Error")
                        Else
                            MessageBox.Show(Format(j, "0") & "行　 距離が工具半径より小さい！", "エラー")
                        End If
                        DataGridView1(1, i).Value = "## Error ##"
                        Return False
                    Else
                        If AproR > 0.0# And AproR < ToolR Then
                            If English Then
                                MessageBox.Show("No." & Format(j, "0") & "  Approach radius is less than Tool radius!", "Error")
                            Else
                                MessageBox.Show(Format(j, "0") & "行　 アプローチ半径が工具半径より小さい！", "エラー")
                            End If
                            DataGridView1(1, i).Value = "## Error ##"
                            Return False
                        Else
                            DataGridView1(1, i).Value = " "
                        End If
                    End If
                    ' A spare row (Yobi True) leaves Otosu at 0, so the next row is still checked
                    ' against distance and approach rather than radius order.
                    If Yobi = False Then
                        Otosu = 1
                        Rado = ToolR
                    End If
                Else
                    ' Equal radii also fail. For example, radii 5 then 3 then 3 are rejected at
                    ' the third row. The distance and approach rules are not applied at this
                    ' stage.
                    If ToolR >= Rado Then
                        If English Then
                            MessageBox.Show("No." & Format(j, "0") & "  After radius is greater than before radius!", "Error")
                        Else
                            MessageBox.Show(Format(j, "0") & "行　 後ろの工具半径が前の工具半径より大きい！", "エラー")
                        End If
                        DataGridView1(1, i).Value = "## Error ##"
                        Return False
                    End If
                    DataGridView1(1, i).Value = " "
                    Rado = ToolR
                End If
            End If
        Next i

        Return True

    End Function
#End Region

    Private Sub btnExe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExe.Click

        ' The debug file DebugNC in Curdr is created anew on each run. Every early exit below
        ' closes it before returning.
        DebugZ = New StreamWriter(Curdr & "\DebugNC")

        ' DecRad is checked before the form fields because ncchk uses it for every row.
        If DecRad <= 0.0# Then
            If English Then
                MsgBox("[Minus value for interference] is 0 or minus value.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("干渉チェックマイナス値が ０かマイナス値です。", MsgBoxStyle.OkOnly, "エラー")
            End If
            DebugZ.Close()
            Exit Sub
        End If

        If analysis() = False Then
            DebugZ.Close()
            Exit Sub
        End If

        If analysis2() = False Then
            DebugZ.Close()
            Exit Sub
        End If

        ' Cleared before the loop, because the loop reads FlagAbort after each mf002x call to
        ' decide whether to stop.
        FlagAbort = False

        Tani = 1 'ミリ指定
        ' ncchk reads every row's program in millimetres (the scale of numbers without a decimal point).
        Dim TaniMm As Double = 1.0#

        If NcDataLine() = False Then
            DebugZ.Close()
            Exit Sub
        End If

        AllEnd = False
        Dim Otosu As Integer
        Dim Err As Boolean = False

        ' The conversions are not guarded here because analysis2 has already converted every row
        ' up to the terminator.
        Num2 = DataGridView1.RowCount
        For i As Integer = 0 To Num2 - 1

            Ari = CBool(DataGridView1(0, i).Value)
            Kansho = CStr(DataGridView1(1, i).Value)
            FileN = CStr(DataGridView1(2, i).Value)
            ToolR = CDbl(DataGridView1(3, i).Value)
            Yobi = CBool(DataGridView1(4, i).Value)
            Kyori = CDbl(DataGridView1(5, i).Value)
            AproR = CDbl(DataGridView1(6, i).Value)
            Dbango = CInt(DataGridView1(7, i).Value)
            Nspeed = CInt(DataGridView1(8, i).Value)
            Nfeed = CInt(DataGridView1(9, i).Value)
            Zvalue = CDbl(DataGridView1(10, i).Value)
            Zdepth = CDbl(DataGridView1(11, i).Value)
            Agaru = CBool(DataGridView1(12, i).Value)
            Zpitch = CDbl(DataGridView1(13, i).Value)

            If ToolR < 0.0# Or FileN = "" Then
                Exit For
            End If

            NCrad = ToolR

            ' A zero radius only calls NcZero. No offset, interference or contact checks run for
            ' that row, and AllEnd is not tested, so the loop goes on to the next row.
            If NCrad = 0.0# Then
                NcZero()
            Else

                ' *** 3次元  オフセット計算 ***
                NcOffset(lr, NCrad)

                ' *** 3次元　干渉チェック ***
                mf002x(NCrad, lr, Otosu)

                ' Leaves before any output is written for the aborted row.
                If FlagAbort Then Exit For

                ' AprNo is reset for each row. The approach loop below reads it once this row's
                ' routines have run.
                AprNo = 0

                ' Otosu starts at 0 and is carried across rows. While it is 0, a row writes
                ' through NcOut. After a non-spare row sets it to 1, the next row writes through
                ' NcOutSaibu and ends the loop.
                If Otosu = 0 Then

                    If Yobi = False Then Otosu = 1

                    NcOut()
                    DataGridView1(0, i).Value = True

                    If Otosu = 1 Then

                        ' Each entry flagged 1 gets two kind-3 entries appended, built from it and
                        ' entry j-1, and entry j-1 is re-flagged 4. Example: with KanNo 3 and
                        ' entry 2 flagged, entries 4 and 5 are added, KanNo becomes 5, and entry 1
                        ' gets flag 4. The loop bound is fixed when the loop starts, so the new
                        ' entries are not revisited.
                        If KanNo > 0 Then
                            KanNo2 = KanNo
                            For j As Integer = 1 To KanNo
                                If NCKan(j).Flg = 1 Then
                                    KanNo2 += 1
                                    NCKan(KanNo2) = New NCKansho(NCKan(j).Pass, 3, NCKan(j - 1).Kno1, NCKan(j).Kno1, NCKan(j - 1).Isw1, NCKan(j).Isw1, NCKan(j - 1).Kpt, NCKan(j).Kpt, NCKan(j).R)
                                    KanNo2 += 1
                                    NCKan(KanNo2) = New NCKansho(NCKan(j).Pass, 3, NCKan(j).Kno2, NCKan(j - 1).Kno2, NCKan(j).Isw2, NCKan(j - 1).Isw2, NCKan(j).Kpt, NCKan(j - 1).Kpt, NCKan(j).R)
                                    NCKan(j - 1).Flg = 4
                                End If
                            Next
                            KanNo = KanNo2
                            ' NCKan2 and IntNCLine2 keep copies of this row's interference list
                            ' and NC line numbers for later rows. The debug dump in the else
                            ' branch reads NCKan2.
                            For j As Integer = 1 To KanNo
                                NCKan2(j) = New NCKansho
                                NCKan2(j).Copy(NCKan(j))
                            Next
                            'デバック用　NCデータ出力
                            DebugZ.WriteLine(" ------------------------------------------------------------------------ ")
                            DebugZ.WriteLine("干渉数 KanNO2 = " & KanNo2.ToString)
                            For j As Integer = 1 To KanNo2
                                DebugZ.WriteLine(NCKan(j).ToNCstr())
                            Next
                            DebugZ.WriteLine(" ------------------------------------------------------------------------ ")
                            For j As Integer = 1 To NCLineNo
                                IntNCLine2(j) = IntNCLine(j)
                            Next
                        Else
                            ' Without interference there is nothing left for the smaller tools to
                            ' cut, so this becomes the last row processed.
                            AllEnd = True
                        End If

                    End If
                Else
                    ' The row after the first non-spare tool is always the last one processed,
                    ' whatever its interference result.
                    AllEnd = True
                    NcOutSaibu()
                    DataGridView1(0, i).Value = True

                    'デバック用　NCデータ出力
                    DebugZ.WriteLine(" ------------------------------------------------------------------------ ")
                    DebugZ.WriteLine("干渉数 KanNO2 = " & KanNo2.ToString)
                    For j As Integer = 1 To KanNo2
                        DebugZ.WriteLine(NCKan2(j).ToNCstr())
                    Next
                    DebugZ.WriteLine(" ------------------------------------------------------------------------ ")

                End If

                ' *** 3次元　接触チェック　工具回転中心でチェック ***
                If NCcheckModule.ncchk(FileDir & "\" & FileN, ToolR, DecRad, TaniMm) Then
                    DataGridView1(1, i).Value = "ok"
                Else
                    DataGridView1(1, i).Value = "* Error *"
                    Err = True
                End If

                ' *** NC データから 干渉の有ったアプローチのチェック ***
                If AprNo > 0 Then
                    ' Each approach index is tested separately, so several hits show several
                    ' messages and the row keeps "%% Error %%".
                    For j As Integer = 1 To AprNo
                        If AppCheck(j) = True Then
                            DataGridView1(1, i).Value = "%% Error %%"
                            If English Then
                                MessageBox.Show("Approach point Interferance Occured!", "Confirmation")
                            Else
                                MessageBox.Show("アプローチ点に干渉があります！", "確認")
                            End If
                            Err = True
                        End If
                    Next
                End If

                ' The exit is placed after the contact and approach checks, so the final row is
                ' still checked.
                If AllEnd Then
                    Exit For
                End If
            End If
        Next

        ' The writer is closed before the messages. ExcelList and DataList run after every outcome
        ' that reaches this point, including an abort.
        DebugZ.Close()

        ' An abort takes priority over the interference message. The flag is cleared so that a
        ' later run does not start out aborted.
        If FlagAbort Then
            If English Then
                MsgBox("Stopped by force.")
            Else
                MsgBox("強制終了しました！")
            End If
            FlagAbort = False
        ElseIf Err Then
            If English Then
                MessageBox.Show("Interferance Occured!", "Confirmation")
            Else
                MessageBox.Show("干渉があります！", "確認")
            End If
        Else
            If English Then
                MessageBox.Show("finished!", "Confirmation")
            Else
                MessageBox.Show("完了！", "確認")
            End If
        End If

        'エクセルリスト出力
        If ExcelSw = 1 Then
            'データをエクセルに書き込む
            ExcelList()
        End If

        'データのdisplayと印刷
        DataList()

    End Sub

#Region " Ｗｉｎｄｏｗｓ フォーム デザイナで生成されたコード "

#End Region

End Class
