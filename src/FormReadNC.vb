''' <summary>
''' Converts an NC program file into a basis data file: the user picks the source file, output
''' folder and name, a unit factor for numbers without a decimal point, and one of three extraction
''' modes, all held in shared globals that Load reads and FormClosing writes back. btnRead opens Ssr
''' and Ssw and runs readnc, which parses each line through Tka62 and passes each block that moved
''' to tk500, tk510 or tk520 according to ReadFlag. These writers chain each element from the
''' previous line (LL1) or arc (AA1), chosen by itype. btnPlot instead runs ncplotX into File30 and
''' opens a display form.
''' </summary>
Public Class FormReadNC

    ''' <summary>
    ''' Set to 1 once the first group has been written, so the -7777 separator goes only between
    ''' groups and never before the first; btnRead resets it for each run.
    ''' </summary>
    Private isww As Integer
    ''' <summary>
    ''' Mode-2 state for tk510: 0 waits for a Z change, 1 marks that one was just seen, 2 writes
    ''' elements until the next Z change returns it to 0.
    ''' </summary>
    Private ist As Integer
    ''' <summary>
    ''' Scale factor passed to Tka62 (1, 0.001 or 0.01), kept in step with the shared Tani code 1, 2
    ''' or 3 by every place that sets either.
    ''' </summary>
    Private tanni As Double

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Seeds the dialog with the current path; accepting it changes txtNCdata, which fires
        ' TextChanged to refresh the output name and folder.
        OpenFileDialog1.FileName = txtNCdata.Text

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            'ファイル名 + パス を表示     
            txtNCdata.Text = (OpenFileDialog1.FileName)
        End If

    End Sub

    Private Sub txtNCdata_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNCdata.TextChanged
        Dim n As Integer
        ' InStrRev is 1-based, so n is the count of characters up to and including the last
        ' separator. For "C:\nc\a.nc", n = 6, Substring(6) gives "a.nc" and the name becomes
        ' "a.nc_Data".
        n = Math.Max(InStrRev(txtNCdata.Text, "\"), InStrRev(txtNCdata.Text, "/")) 'the file dialog gives / under Mono
        txtName.Text = txtNCdata.Text.Substring(n) + "_Data"
        ' With no separator (n = 0) the whole text gets "_Data" and the folder is left as it was;
        ' otherwise Substring(0, n - 1) drops the separator, giving "C:\nc" in the example.
        If DirChkBox.Checked AndAlso n > 0 Then
            txtDir.Text = txtNCdata.Text.Substring(0, n - 1)
        End If
    End Sub

    Private Sub btnSelDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelDir.Click
        FolderBrowserDialog1.SelectedPath = txtDir.Text
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            txtDir.Text = (FolderBrowserDialog1.SelectedPath)
        End If
    End Sub

    Private Sub FormReadNC_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        ' Writes the form state back to the globals that Load restores the next time it opens; if
        ' no unit button is checked, Tani and tanni keep their old values.
        NCstrg = txtNCdata.Text
        DirName = txtDir.Text
        FileName = txtName.Text

        If DirChkBox.Checked Then
            DirFlag = 1
        Else
            DirFlag = 0
        End If

        If rbn1.Checked Then
            Tani = 1
            tanni = 1
        ElseIf rbn1000.Checked Then
            Tani = 2
            tanni = 0.001
        ElseIf rbn100.Checked Then
            Tani = 3
            tanni = 0.01
        End If

        If RadioButton1.Checked = True Then
            ReadFlag = 1
            Exit Sub
        End If

        If RadioButton2.Checked Then
            ReadFlag = 2
            Exit Sub
        End If

        If RadioButton3.Checked Then
            ReadFlag = 3
            Exit Sub
        End If


    End Sub
  
    Private Sub FormReadNC_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        txtNCdata.Text = NCstrg
        txtDir.Text = DirName
        txtName.Text = FileName

        ' Any ReadFlag other than 1 or 2 selects the whole-file mode, and any Tani other than 1 or
        ' 2 selects the 0.01 factor.
        If DirFlag = 1 Then
            DirChkBox.Checked = True
        Else
            DirChkBox.Checked = False
        End If

        If ReadFlag = 1 Then
            RadioButton1.Checked = True
        ElseIf ReadFlag = 2 Then
            RadioButton2.Checked = True
        Else
            RadioButton3.Checked = True
        End If

        If Tani = 1 Then
            rbn1.Checked = True
            tanni = 1
        ElseIf Tani = 2 Then
            rbn1000.Checked = True
            tanni = 0.001
        Else
            rbn100.Checked = True
            tanni = 0.01
        End If

        If English Then
            Me.Text = "Read NC Data → Basis Data  Conversion"
            Label1.Text = "NC Data File"
            Label2.Text = "Basis Data  Write Folder"
            Label3.Text = "When No Decimal Point"
            Label4.Text = "File Name"
            GroupBox1.Text = "SELECT"
            RadioButton1.Text = "Pick out between G41,G42 to G40."
            RadioButton2.Text = "Pick out between Z to next Z Movement."
            RadioButton3.Text = "Read whole data."

            DirChkBox.Text = "Same as NC File Folder"
            btnSelect.Text = "SELECT"
            btnPlot.Text = "DISPLAY"
            btnEdit.Text = "EDIT"
            btnSelDir.Text = "SELECT"
            btnRead.Text = "READ"
            btnCancel.Text = "CANCEL"
        End If

    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        ' The path is quoted so names with spaces reach the editor command as one argument.
        Shell(UseEditor & " " & ControlChars.Quote & txtNCdata.Text & ControlChars.Quote & " ", vbNormalFocus)
    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click

        Try
            If Not System.IO.File.Exists(txtNCdata.Text) Then
                If English Then
                    MsgBox("Read File doesn't exist.")
                Else
                    MsgBox("読み込みファイルが存在しません。")
                End If
                Exit Sub
            End If

            ' The output path is always joined with a backslash, whatever separator the chosen
            ' folder uses.
            DataFile = txtDir.Text & "\" & txtName.Text

            Ssr = New System.IO.StreamReader(txtNCdata.Text)
            Ssw = New System.IO.StreamWriter(DataFile)

            ' Resetting isww makes the first group of this run start without a separator line.
            isww = 0

            ' readnc returns False when tk500 reports an arc in compensation mode; the result is
            ' not checked here, so the streams are closed and "Finished" is still shown.
            readnc()

            Ssr.Close()
            Ssw.Close()

            If English Then
                MsgBox("Finished !")
            Else
                MsgBox("完了！")
            End If
            Me.Close()

        Catch ex As Exception

            Ssr.Close()
            Ssw.Close()
            If English Then
                MsgBox("NC data can't read." & vbCrLf & ex.Message)
            Else
                MsgBox("ＮＣデータが読めません。" & vbCrLf & ex.Message)
            End If

        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If RadioButton1.Checked Then
            ' Each mode and unit handler updates the globals at once, so readnc sees the current
            ' choice when READ is pressed before the form closes.
            ReadFlag = 1
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If RadioButton2.Checked Then
            ReadFlag = 2
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked Then
            ReadFlag = 3
        End If
    End Sub

    Private Sub rbn1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn1.CheckedChanged
        If rbn1.Checked Then
            Tani = 1
            tanni = 1
        End If
    End Sub

    Private Sub rbn1000_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn1000.CheckedChanged
        If rbn1000.Checked Then
            Tani = 2
            tanni = 0.001
        End If
    End Sub

    Private Sub rbn100_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbn100.CheckedChanged
        If rbn100.Checked Then
            Tani = 3
            tanni = 0.01
        End If
    End Sub

    Private Function readnc() As Boolean
        Dim work As String
        Dim i As Integer

        ' Resets parser state for a new file: igx(2) = 17 and igx(4) = 90 are start values passed
        ' on to Tka62, and igx(3) = 0 means no G41/G42/G40 is pending.
        igx(1) = 0
        igx(2) = 17  '級数
        igx(3) = 0  'Ｇコード
        igx(4) = 90  '座標複写

        hpp(1) = 0
        hpp(2) = 0
        hpp(3) = 0

        ' Zeroed hpp is copied into Pmd, so the first block is compared against the origin; itype
        ' = 1 with LL1.EP at (0,0) makes the first element start there.
        movf(3, hpp, Pmd)
        az = 0
        bz = 0
        iofc = 0 : iofs = 0
        itype = 1
        LL1.EP = New Pnt(0, 0)

        ist = 0
        Do
            work = Ssr.ReadLine

            If work Is Nothing Then Exit Do

            ncLen = Len(work)
            ' Empty lines are skipped before Substring(0, 1), which would fail on them.
            If ncLen = 0 Then Continue Do

            i = 0
            Dim ms As Char = work.Substring(i, 1)
            Select Case ms
                ' Lines starting with "%" or "(" are passed over without parsing.
                Case "%", "("
                Case Else
                        Tka62(tanni, work)

                        ' An igx(8) of 2, 30 or 99 from Tka62 stops reading, and the -9999 line is
                        ' still written.
                        If igx(8) = 2 Or igx(8) = 30 Or igx(8) = 99 Then Exit Do

                        If igx(17) <> 0 Then
                            ' A block whose X, Y and Z are all within 0.01 of Pmd is dropped, and
                            ' Pmd is not advanced: Pmd = (10,5,0) and out = (10.005,5,0) writes
                            ' nothing.
                            If Math.Abs(Pmd(1) - out(1)) < 0.01 And Math.Abs(Pmd(2) - out(2)) < 0.01 _
                            And Math.Abs(Pmd(3) - out(3)) < 0.01 Then
                            Else
                                If ReadFlag = 1 Then
                                    If tk500() = False Then
                                        ' On failure readnc returns without writing the closing
                                        ' -9999 line.
                                        Exit Function
                                    End If
                                ElseIf ReadFlag = 2 Then
                                    tk510()
                                Else
                                    tk520()
                                End If

                                ' Only a handled block moves Pmd forward, so the next tolerance
                                ' check and Z comparison use this position.
                                movf(3, out, Pmd)

                            End If
                        End If

            End Select

        Loop While work IsNot Nothing

        Ssw.WriteLine("-9999")

    End Function

    Function tk500() As Boolean
        Dim w(8) As Double

        ' Z-only moves are ignored here, though readnc still advances Pmd for them.
        If Math.Abs(Pmd(1) - out(1)) < 0.01 And Math.Abs(Pmd(2) - out(2)) < 0.01 Then
            tk500 = True
            Exit Function

        End If


        ' The error message below treats igx(1) above 1 as G02/G03 arc mode; 0 or 1 builds a
        ' straight segment from the previous end point.
        If (igx(1) <= 1) Then

            If itype = 1 Then
                LL2.SP = LL1.EP
            Else
                LL2.SP = AA1.Ept
            End If

            LL2.EP = New Pnt(out(1), out(2))

            ' iofc tracks compensation: 0 outside, 1 just after G41/G42, 2 inside. Trace: "G41 X10
            ' Y0" sets iofc = 1 and writes nothing; the next "Y20" writes 1011 and "10 0 10 20"
            ' and sets iofc = 2; G40 resets iofc to 0 without writing its own move.
            If igx(3) = 0 Then
                If iofc <> 0 Then

                    If iofc = 1 Then
                        If isww = 0 Then
                            isww = 1
                        Else
                            Ssw.WriteLine("-7777")
                        End If

                        Ssw.WriteLine("1011")

                        Ssw.WriteLine(LL2.SP.X & " " & LL2.SP.Y & " " & LL2.EP.X & " " & LL2.EP.Y)

                        iofc = 2

                    ElseIf iofc = 2 Then

                        Ssw.WriteLine("1011")
                        Ssw.WriteLine(LL2.SP.X & " " & LL2.SP.Y & " " & LL2.EP.X & " " & LL2.EP.Y)

                    End If

                End If

                ' LL1 is updated even when nothing is written, so the next element starts where
                ' this one ended.
                LL1.Copy(LL2)

            ElseIf igx(3) = 41 Or igx(3) = 42 Then

                iofc = 1
                iofs = igx(3)
                ' Clearing igx(3) makes the following blocks fall into the igx(3) = 0 branch.
                igx(3) = 0

                LL1.Copy(LL2)

            ElseIf igx(3) = 40 Then

                LL1.Copy(LL2)

                iofc = 0
                iofs = 0
                igx(3) = 0

            End If
            itype = 1
       
        ElseIf (igx(3) = 0) Then

            If itype = 1 Then
                ' trarc2 builds the arc from the previous element's end point, taken from LL1 or
                ' AA1 by itype.
                AA2 = trarc2(LL1.EP)
            Else
                AA2 = trarc2(AA1.Ept)
            End If


            If iofc <> 0 Then

                If iofc = 1 Then

                    If isww = 0 Then
                        isww = 1
                    Else
                        Ssw.WriteLine("-7777")
                    End If

                    Ssw.WriteLine("-9988")

                    ' toarray fills w(1) through w(8); w(0) is never written out.
                    AA2.toarray(w)
                    Ssw.WriteLine(w(1) & " " & w(2) & " " & w(3) & " " & w(4) & " " & w(5) & " " & w(6) & " " & w(7) & " " & w(8))

                    iofc = 2
                ElseIf iofc = 2 Then

                    Ssw.WriteLine("-9988")

                    AA2.toarray(w)
                    Ssw.WriteLine(w(1) & " " & w(2) & " " & w(3) & " " & w(4) & " " & w(5) & " " & w(6) & " " & w(7) & " " & w(8))
                End If

            End If

            AA1.Copy(AA2)

            itype = 2

        Else

            ' An arc while igx(3) still holds 41, 42 or 40 stops the whole conversion.
            MsgBox(" **エラー**　G02,G03 モードで G41,G42,G40 がある。")
            tk500 = False
            Exit Function
        End If

        tk500 = True

    End Function

    Function tk510() As Boolean

        Dim w(8) As Double


        ' The element is built before the Z check so it can be stored below even when it is not
        ' written.
        If (igx(1) <= 1) Then

            If itype = 1 Then
                LL2.SP = LL1.EP
            Else
                LL2.SP = AA1.Ept
            End If

            LL2.EP = New Pnt(out(1), out(2))

        Else

            If itype = 1 Then
                AA2 = trarc2(LL1.EP)
            Else
                AA2 = trarc2(AA1.Ept)
            End If

        End If


        ' Both transitions are checked before the write branch. On a plunge, ist goes 0 to 1 and,
        ' in the same call, 1 to 2 with a separator, without writing the plunge itself; XY moves
        ' at ist = 2 are written until the next Z change sets ist back to 0.
        If ist = 0 And Pmd(3) <> out(3) Then

            ist = 1

        ElseIf ist = 2 And Pmd(3) <> out(3) Then

            ist = 0

        End If


        If ist = 2 Then

            ' Exits before storing the element; the end point is unchanged within 0.01, so the
            ' chain stays valid.
            If Math.Abs(Pmd(1) - out(1)) < 0.01 And Math.Abs(Pmd(2) - out(2)) < 0.01 Then

                tk510 = True

                Exit Function

            End If

            If igx(1) <= 1 Then

                Ssw.WriteLine("1011")
                Ssw.WriteLine(LL2.SP.X & " " & LL2.SP.Y & " " & LL2.EP.X & " " & LL2.EP.Y)

            Else
                Ssw.WriteLine("-9988")
                AA2.toarray(w)
                Ssw.WriteLine(w(1) & " " & w(2) & " " & w(3) & " " & w(4) & " " & w(5) & " " & w(6) & " " & w(7) & " " & w(8))

            End If


        ElseIf ist = 1 Then

            ist = 2
            If isww = 0 Then
                isww = 1
            Else
                Ssw.WriteLine("-7777")
            End If

        End If

        ' Stored on every other path, whether or not it was written, so the next element starts at
        ' this end point.
        If igx(1) <= 1 Then

            itype = 1

            LL1.Copy(LL2)

        Else
            itype = 2

            AA1.Copy(AA2)

        End If

        tk510 = True

    End Function

    Function tk520() As Boolean

        Dim w(8) As Double

        ' Every block that moves in X or Y is written in order, with no grouping or separators.
        If Math.Abs(Pmd(1) - out(1)) < 0.01 And Math.Abs(Pmd(2) - out(2)) < 0.01 Then

            tk520 = True
            Exit Function
        End If

        If igx(1) <= 1 Then

            If itype = 1 Then
                LL2.SP = LL1.EP
            Else
                LL2.SP = AA1.Ept
            End If

            LL2.EP = New Pnt(out(1), out(2))

            Ssw.WriteLine("1011")
            Ssw.WriteLine(LL2.SP.X & " " & LL2.SP.Y & " " & LL2.EP.X & " " & LL2.EP.Y)

            itype = 1
            LL1.Copy(LL2)

        Else

            If itype = 1 Then
                AA2 = trarc2(LL1.EP)
            Else
                AA2 = trarc2(AA1.Ept)
            End If

            Ssw.WriteLine("-9988")
            AA2.toarray(w)
            Ssw.WriteLine(w(1) & " " & w(2) & " " & w(3) & " " & w(4) & " " & w(5) & " " & w(6) & " " & w(7) & " " & w(8))

            itype = 2
            AA1.Copy(AA2)

        End If

        tk520 = True

    End Function


    Private Sub btnPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlot.Click
        ' This local factor shadows the field, so plotting leaves tanni and Tani unchanged.
        Dim tanni As Double
        If rbn1.Checked Then
            tanni = 1
        ElseIf rbn1000.Checked Then
            tanni = 0.001
        ElseIf rbn100.Checked Then
            tanni = 0.01
        End If
        If txtNCdata.Text = "" Then
            If English Then
                MsgBox("There is no NC_data1 file name.", , "Error!")
            Else
                MsgBox("ＮＣデータのファイル名がありません。", , "エラー！")
            End If

            Exit Sub
        End If

        If Not System.IO.File.Exists(txtNCdata.Text) Then
            If English Then
                MsgBox("NC_data1 File doesn't exist.", , "Error!")
            Else
                MsgBox("ＮＣデータのファイルが存在しません。", , "エラー！")
            End If
            Exit Sub
        End If
        ' File30 in Curdr is opened before ncplotX is called and closed on both the error and the
        ' success path, so it is complete before the display form opens.
        Ssw = New System.IO.StreamWriter(Curdr & "\File30")

        ' ncplotX returning 1 is treated as an error; then no -9999 line is written and nothing is
        ' displayed.
        If ncplotX(1, tanni, txtNCdata.Text) = 1 Then
            If English Then
                MessageBox.Show("There is an Error. and Can't Display.", "Confirmation")
            Else
                MessageBox.Show("エラーがあるので描画できません。", "確認")
            End If

            Ssw.Close()
            Exit Sub
        End If

        Ssw.WriteLine("-9999")
        Ssw.Close()

        ' メモリ描画用
        Dim frm As New BRIDETO.FormGraphDispNC1
        frm.ShowDialog()

    End Sub
End Class
