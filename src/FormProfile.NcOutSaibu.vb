' Writes a complete NC program for partial profile cutting. It writes a header with the tool and Z
' settings and starts the spindle. Then, for each pending NCKan2 section, it writes a
' cutter-compensated path with a 45-degree lead-in arc and lead-out arc. Last comes a footer that
' stops the spindle. Each section's moves go first to temp.nc in Curdr, which NcZkirikomi is
' handed right after the file is closed, and the next section overwrites it. The three loops must
' run in their order, because the third reads the Fend flags that the second one sets.
Option Strict Off
Option Explicit On
Partial Public Class FormProfile
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Reads lr, the tool and Z settings, G92, Nspeed, Nfeed, KanNo, KanNo2 and the NCKan, NCKan2,
    ''' NCDat and Dat arrays. It sets Fend on finished NCKan2 sections and sets AllEnd, but while
    ''' Yobi is True it never sets Fend, so every section stays pending.
    ''' </summary>
    Private Sub NcOutSaibu()
        Dim i As Integer
        Dim j As Integer
        Dim ke As Integer
        Dim k As Integer
        ' gOfs and gRot hold the G-code numbers for cutter compensation and for the lead arc
        ' direction. Both lead-in and lead-out arcs use gRot, so they turn the same way.
        Dim gOfs As Integer
        Dim gRot As Integer
        Dim mk As Integer
        Dim mk2 As Integer
        Dim mkpass As Integer
        Dim mkno As Integer
        Dim hk As Integer
        Dim ils1 As Integer
        Dim ils2 As Integer
        Dim il1 As Integer
        Dim il2 As Integer
        Dim il3 As Integer
        Dim il4 As Integer
        Dim pa As Double
        Dim ib As Double
        Dim jj As Integer
        Dim ia As Integer
        Dim ib2 As Integer
        Dim kes As Integer
        Dim ka As Integer
        Dim kb As Integer
        ' bpt1 and bpt2 are where the path meets the contour, bpt1a and bpt2a are the ends of the
        ' lead arcs, and sp2t is the point from which the closing move's I/J are measured.
        Dim bpt1 As New Pnt
        Dim bpt2 As New Pnt
        Dim bcen1 As New Pnt
        Dim kpt1 As New Pnt
        Dim bpt1a As New Pnt
        Dim bpt2a As New Pnt
        Dim sp2t As New Pnt
        Dim kpt2 As New Pnt
        Dim ArcL As New Arc
        Dim ArcL2 As New Arc
        Dim CirL As Circle
        Dim CirL2 As Circle
        Dim LineP As Line
        Dim LineP2 As Line
        ' lr equal to 1 gives G41 with G03 lead arcs; any other value gives G42 with G02.
        If lr = 1 Then 'L
            gOfs = 41
            gRot = 3
        Else 'R
            gOfs = 42
            gRot = 2
        End If

        '===== start header ============
        sw = New System.IO.StreamWriter(FileDir & "\" & FileN)
        sw.WriteLine("%")
        ' Values inside parentheses are comments for the controller; "0.00" gives two decimals, so
        ' a ToolR of 3 prints as "3.00".
        sw.WriteLine("(PARTIAL PROFILE OFFSET " & Format(ToolR, "0.00") & " R)")
        sw.WriteLine("(TOOL OFFSET D" & Format(Dbango, "00") & " Z DOWN " & Format(Zpitch, "0.00") & "  START Z " & Format(Zvalue, "0.00") & "  DEPTH " & Format(Zdepth, "0.00") & ")")
        sw.WriteLine("(RAPID MOVE Z HEIGHT " & Format(RapidZ, "0.00") & "  G01 MODE " & Format(ZFchange, "0.00") & " UP)")
        ' addPre writes its lines after the comment block and before the first motion.
        addPre()
        ' With G92 = 1 the current position is declared as X0 Y0 at RapidZ. Otherwise the tool
        ' rises to RapidZ before travelling to X0 Y0, so the XY travel happens at that height.
        If G92 = 1 Then
            sw.WriteLine("G90G92X0Y0Z" & Format(RapidZ, "0.000"))
        Else
            sw.WriteLine("G90G00Z" & Format(RapidZ, "0.000"))
            sw.WriteLine("G00X0Y0")
        End If
        ' Speed and feed are set before M03 starts the spindle, ahead of any cutting move.
        sw.WriteLine("S" & Format(Nspeed, "0"))
        sw.WriteLine("F" & Format(Nfeed, "0"))
        sw.WriteLine("M03")
        '===== end header ============


        '=========start 1=======
        For i = 1 To KanNo2
            ' First loop: sections with Flg 0 or 2 that are not yet finished.
            If NCKan2(i).Fend = False AndAlso (NCKan2(i).Flg = 0 Or NCKan2(i).Flg = 2) Then
                mkpass = NCKan2(i).Pass
                ' ke and k are the NCDat indices of the first and last contour elements of the
                ' section, and Isw1 and Isw2 choose how the contact points are found.
                ke = NCKan2(i).Kno1
                k = NCKan2(i).Kno2
                ils1 = NCKan2(i).Isw1
                ils2 = NCKan2(i).Isw2
                kpt1 = NCKan2(i).Kpt
                kpt2 = NCKan2(i).Kpt
                ' An Ano above 0 marks an arc and indexes Dat. Otherwise the element is a line
                ' taken from NcLin.
                il1 = NCDat(ke).Ano
                il2 = NCDat(k).Ano
                ' il3 and il4 are only read in the arc branches. For ke = 1, il3 is 0, so the arc
                ' can never count as the same arc as a previous element.
                If il1 > 0 Then
                    If ke = 1 Then
                        il3 = 0
                    Else
                        il3 = NCDat(ke - 1).Ano
                    End If
                End If
                ' There is no bound check at the upper end, so NCDat(k + 1) must exist whenever
                ' element k is an arc.
                If il2 > 0 Then il4 = NCDat(k + 1).Ano
                If il1 > 0 Then 'arc
                    ArcL = Dat(il1).ToArc
                    CirL = ArcL.toCir
                    ' The contact point is found from kpt1 rather than taken at the arc start when
                    ' Isw1 is 1, or when ke and ke - 1 share one Dat arc (for example both Ano =
                    ' 7). The line from kpt1 through the arc centre is intersected with the arc's
                    ' circle, and nerpt is applied to the results.
                    If ils1 = 1 Or (ils1 = 0 And il1 = il3) Then
                        LineP = New Line(kpt1, ArcL.Cpt)
                        LineP.intLC(CirL, bpt1, bcen1)
                        nerpt(kpt1, bpt1, bcen1)
                    Else
                        bpt1.Copy(ArcL.Spt)
                    End If
                Else
                    LineP = NCDat(ke).NcLin
                    ' Perpen2 is given kpt1 and fills bpt1 on the line, and it also writes pa and
                    ' ib.
                    If ils1 = 1 Then
                        LineP.Perpen2(kpt1, bpt1, pa, ib)
                    Else
                        bpt1.Copy(LineP.SP)
                    End If
                End If
                ' The lead-in arc below has centre kpt1 and runs from bpt1a to bpt1, so both
                ' points must lie at the same distance from kpt1.
                bpt1a = bpt1.Rot(lr, 45, kpt1)
                If il2 > 0 Then 'arc
                    ArcL2 = Dat(il2).ToArc
                    CirL2 = ArcL2.toCir
                    If ils2 = 1 Or (ils2 = 0 And il2 = il4) Then
                        LineP2 = New Line(kpt2, ArcL2.Cpt)
                        LineP2.intLC(CirL2, bpt2, bcen1)
                        nerpt(kpt2, bpt2, bcen1)
                    Else
                        bpt2.Copy(ArcL2.Ept)
                    End If
                Else
                    LineP2 = NCDat(k).NcLin
                    If ils2 = 1 Then
                        LineP2.Perpen2(kpt2, bpt2, pa, ib)
                    Else
                        bpt2.Copy(LineP2.EP)
                    End If
                End If
                ' For lr of 1 or 2, 3 - lr gives the other value, so the lead-out is turned the
                ' opposite way from the lead-in.
                bpt2a = bpt2.Rot(3 - lr, 45, kpt2)

                ' temp.nc is rewritten for every section, so it holds only this section's moves
                ' when NcZkirikomi runs.
                sw3 = New System.IO.StreamWriter(Curdr & "\temp.nc")
                ' This line turns on compensation with tool offset Dbango. With gOfs 41, bpt1a at
                ' (12.3456, -4) and Dbango 5 it writes "G01G41X12.346Y-4.000D05".
                sw3.WriteLine("G01G" & Format(gOfs, "00") & "X" & Format(bpt1a.X, "0.000") & "Y" & Format(bpt1a.Y, "0.000") & "D" & Format(Dbango, "00"))
                sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt1.X, "0.000") & "Y" & Format(bpt1.Y, "0.000") & "I" & Format(kpt1.X - bpt1a.X, "0.000") & "J" & Format(kpt1.Y - bpt1a.Y, "0.000"))
                hk = 0
                sp2t.Copy(bpt1)
                ' This loop chains the NCKan entries whose Kno1..Kno2 range lies inside ke..k.
                ' NcOut2Y runs from element ke to the first entry and NcOut3 from each previous
                ' entry mkno to the next. Leaving at the first Kno1 >= k skips nothing only if
                ' NCKan is in ascending Kno1 order.
                For jj = 1 To KanNo
                    ia = NCKan(jj).Kno1
                    ib2 = NCKan(jj).Kno2
                    If ke <= ia And ib2 <= k Then
                        If hk = 0 Then
                            Call NcOut2Y(ke, jj, sp2t)
                        Else
                            Call NcOut3(mkno, jj, sp2t)
                        End If
                        mkno = jj
                        hk = hk + 1
                    ElseIf ia >= k Then
                        Exit For
                    End If
                Next jj
                ' If no entry lay inside, NcOut00Y covers ke..k and the section can be marked
                ' finished. If any did, NcOut4X runs from the last entry to element k, AllEnd
                ' becomes False and the section stays pending.
                If hk = 0 Then
                    Call NcOut00Y(ke, k, sp2t, il2)
                    If Yobi = False Then NCKan2(i).Fend = True
                Else
                    Call NcOut4X(mkno, k, sp2t)
                    AllEnd = False
                End If
                ' The closing move follows the type of element k. An arc uses its own Hko as the G
                ' number, with the centre measured from sp2t.
                If il2 > 0 Then
                    sw3.WriteLine("G" & Format(ArcL2.Hko, "00") & "X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000") & "I" & Format(ArcL2.Cpt.X - sp2t.X, "0.000") & "J" & Format(ArcL2.Cpt.Y - sp2t.Y, "0.000"))
                Else
                    sw3.WriteLine("G01X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000"))
                End If
                ' The lead-out mirrors the lead-in: its centre is kpt2 and it runs from bpt2 to
                ' bpt2a.
                sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt2a.X, "0.000") & "Y" & Format(bpt2a.Y, "0.000") & "I" & Format(kpt2.X - bpt2.X, "0.000") & "J" & Format(kpt2.Y - bpt2.Y, "0.000"))
                ' G40 cancels compensation during the last move to kpt2.
                sw3.WriteLine("G01G40X" & Format(kpt2.X, "0.000") & "Y" & Format(kpt2.Y, "0.000"))
                sw3.Close()
                ' This call comes after Close, so temp.nc is complete on disk when NcZkirikomi is
                ' handed it.
                NcZkirikomi(kpt1) 'z kirikomi code
            End If
        Next i

        '=========start 2=======
        For i = 1 To KanNo2
            ' Second loop: unfinished Flg 1 sections, each handled together with the NCKan2 entry
            ' just before it. When i is 1 that entry is NCKan2(0).
            If NCKan2(i).Fend = False And NCKan2(i).Flg = 1 Then
                ' ff counts how many paths were written for this section, and it decides below
                ' whether the section is closed.
                Dim ff As Integer = 0
                ke = NCKan2(i).Kno1
                k = NCKan2(i).Kno2
                ' kes..ka is the element range of the partner section i - 1.
                kes = NCKan2(i - 1).Kno1
                ka = NCKan2(i - 1).Kno2
                For j = 1 To KanNo
                    If NCKan(j).Flg = 1 Then
                        mk = NCKan(j).Kno1
                        mk2 = NCKan(j).Kno2
                        ' This looks for a Flg 1 NCKan entry that starts in kes..ke and ends in
                        ' k..ka. For example, with kes 2, ke 5, k 9 and ka 12, an entry 4..10
                        ' matches (5 >= 4 >= 2 and 9 <= 10 <= 12).
                        If ke >= mk And mk >= kes And k <= mk2 And mk2 <= ka Then
                            Dim pmk As Integer = NCKan(j - 1).Kno1
                            Dim pmk2 As Integer = NCKan(j - 1).Kno2
                            ' If the NCKan entry before j also fits the same window, the partner
                            ' section i - 1 is written first, in the same way as the first loop.
                            ' When j is 1 this reads NCKan(0).
                            If ke >= pmk And pmk >= kes And k <= pmk2 And pmk2 <= ka Then
                                mkpass = NCKan2(i - 1).Pass
                                ils1 = NCKan2(i - 1).Isw1
                                ils2 = NCKan2(i - 1).Isw2
                                kpt1 = NCKan2(i - 1).Kpt
                                kpt2 = NCKan2(i - 1).Kpt
                                il1 = NCDat(kes).Ano
                                il2 = NCDat(ka).Ano
                                ' Unlike the first loop, kes - 1 and ka + 1 are read without any
                                ' check on their bounds.
                                il3 = NCDat(kes - 1).Ano
                                il4 = NCDat(ka + 1).Ano
                                If il1 > 0 Then 'arc
                                    ArcL = Dat(il1).ToArc
                                    CirL = ArcL.toCir
                                    If ils1 = 1 Or (ils1 = 0 And il1 = il3) Then
                                        LineP = New Line(kpt1, ArcL.Cpt)
                                        LineP.intLC(CirL, bpt1, bcen1)
                                        nerpt(kpt1, bpt1, bcen1)
                                    Else
                                        bpt1.Copy(ArcL.Spt)
                                    End If
                                Else
                                    LineP = NCDat(kes).NcLin
                                    If ils1 = 1 Then
                                        LineP.Perpen2(kpt1, bpt1, pa, ib)
                                    Else
                                        bpt1.Copy(LineP.SP)
                                    End If
                                End If
                                bpt1a = bpt1.Rot(lr, 45, kpt1)
                                If il2 > 0 Then 'arc
                                    ArcL2 = Dat(il2).ToArc
                                    CirL2 = ArcL2.toCir
                                    If ils2 = 1 Or (ils2 = 0 And il2 = il4) Then
                                        LineP2 = New Line(kpt2, ArcL2.Cpt)
                                        LineP2.intLC(CirL2, bpt2, bcen1)
                                        nerpt(kpt2, bpt2, bcen1)
                                    Else
                                        bpt2.Copy(ArcL2.Ept)
                                    End If
                                Else
                                    LineP2 = NCDat(ka).NcLin
                                    If ils2 = 1 Then
                                        LineP2.Perpen2(kpt2, bpt2, pa, ib)
                                    Else
                                        bpt2.Copy(LineP2.EP)
                                    End If
                                End If
                                bpt2a = bpt2.Rot(3 - lr, 45, kpt2)

                                sw3 = New System.IO.StreamWriter(Curdr & "\temp.nc")
                                sw3.WriteLine("G01G" & Format(gOfs, "00") & "X" & Format(bpt1a.X, "0.000") & "Y" & Format(bpt1a.Y, "0.000") & "D" & Format(Dbango, "00"))
                                sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt1.X, "0.000") & "Y" & Format(bpt1.Y, "0.000") & "I" & Format(kpt1.X - bpt1a.X, "0.000") & "J" & Format(kpt1.Y - bpt1a.Y, "0.000"))
                                sp2t.Copy(bpt1)
                                ' kb keeps only entries that start at or after the end of the last
                                ' one taken, so overlapping NCKan entries are skipped.
                                kb = kes
                                hk = 0
                                For jj = 1 To KanNo
                                    ia = NCKan(jj).Kno1
                                    ib2 = NCKan(jj).Kno2
                                    If ia >= kes And ib2 <= ka And ia >= kb Then
                                        If hk = 0 Then
                                            Call NcOut2Y(kes, jj, sp2t)
                                        Else
                                            Call NcOut3(mkno, jj, sp2t)
                                        End If
                                        mkno = jj
                                        kb = ib2
                                        hk = hk + 1
                                    ElseIf ia >= ka Then
                                        Exit For
                                    End If
                                Next jj
                                ' This walk always ends with NcOut4X to element ka, and this
                                ' branch never marks any section finished.
                                Call NcOut4X(mkno, ka, sp2t)
                                If il2 > 0 Then
                                    sw3.WriteLine("G" & Format(ArcL2.Hko, "00") & "X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000") & "I" & Format(ArcL2.Cpt.X - sp2t.X, "0.000") & "J" & Format(ArcL2.Cpt.Y - sp2t.Y, "0.000"))
                                Else
                                    sw3.WriteLine("G01X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000"))
                                End If
                                sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt2a.X, "0.000") & "Y" & Format(bpt2a.Y, "0.000") & "I" & Format(kpt2.X - bpt2.X, "0.000") & "J" & Format(kpt2.Y - bpt2.Y, "0.000"))
                                sw3.WriteLine("G01G40X" & Format(kpt2.X, "0.000") & "Y" & Format(kpt2.Y, "0.000"))
                                sw3.Close()
                                NcZkirikomi(kpt1) 'z kirikomi code
                                ff = ff + 1
                            End If

                            ' For section i the roles are swapped. The path starts at element k
                            ' (SP or Spt into bpt1) and ends at element ke (EP or Ept into bpt2).
                            ' The same-arc checks look inward, at ke + 1 and k - 1.
                            mkpass = NCKan2(i).Pass
                            ils1 = NCKan2(i).Isw1
                            ils2 = NCKan2(i).Isw2
                            kpt1 = NCKan2(i).Kpt
                            kpt2 = NCKan2(i).Kpt
                            il1 = NCDat(ke).Ano
                            il2 = NCDat(k).Ano
                            il3 = NCDat(ke + 1).Ano
                            il4 = NCDat(k - 1).Ano
                            If il1 > 0 Then 'arc
                                ArcL = Dat(il1).ToArc
                                CirL = ArcL.toCir
                                If ils1 = 1 Or (ils1 = 0 And il1 = il3) Then
                                    LineP = New Line(kpt1, ArcL.Cpt)
                                    LineP.intLC(CirL, bpt2, bcen1)
                                    nerpt(kpt1, bpt2, bcen1)
                                Else
                                    bpt2.Copy(ArcL.Ept)
                                End If
                            Else
                                LineP = NCDat(ke).NcLin
                                If ils1 = 1 Then
                                    LineP.Perpen2(kpt1, bpt2, pa, ib)
                                Else
                                    bpt2.Copy(LineP.EP)
                                End If
                            End If
                            ' kpt1 and kpt2 were both loaded from Kpt, so both lead arcs here
                            ' share one centre.
                            bpt2a = bpt2.Rot(3 - lr, 45, kpt1)
                            If il2 > 0 Then 'arc
                                ArcL2 = Dat(il2).ToArc
                                CirL2 = ArcL2.toCir
                                If ils2 = 1 Or (ils2 = 0 And il2 = il4) Then
                                    LineP2 = New Line(kpt2, ArcL2.Cpt)
                                    LineP2.intLC(CirL2, bpt1, bcen1)
                                    nerpt(kpt2, bpt1, bcen1)
                                Else
                                    bpt1.Copy(ArcL2.Spt)
                                End If
                            Else
                                LineP2 = NCDat(k).NcLin
                                If ils2 = 1 Then
                                    LineP2.Perpen2(kpt2, bpt1, pa, ib)
                                Else
                                    bpt1.Copy(LineP2.SP)
                                End If
                            End If
                            bpt1a = bpt1.Rot(lr, 45, kpt2)

                            sw3 = New System.IO.StreamWriter(Curdr & "\temp.nc")
                            sw3.WriteLine("G01G" & Format(gOfs, "00") & "X" & Format(bpt1a.X, "0.000") & "Y" & Format(bpt1a.Y, "0.000") & "D" & Format(Dbango, "00"))
                            sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt1.X, "0.000") & "Y" & Format(bpt1.Y, "0.000") & "I" & Format(kpt2.X - bpt1a.X, "0.000") & "J" & Format(kpt2.Y - bpt1a.Y, "0.000"))
                            sp2t.Copy(bpt1)
                            hk = 0
                            ' mkno starts as i, and this is what NcHyotan2 receives when the walk
                            ' below takes no entry.
                            mkno = i
                            For jj = 1 To KanNo
                                ia = NCKan(jj).Kno1
                                ib2 = NCKan(jj).Kno2
                                ' The first walk covers the entries from element k up to mk2, the
                                ' end of the matched entry j.
                                If k <= ia And ib2 <= mk2 Then
                                    If hk = 0 Then
                                        Call NcOut2Y(k, jj, sp2t)
                                    Else
                                        Call NcOut3(mkno, jj, sp2t)
                                    End If
                                    mkno = jj
                                    hk = hk + 1
                                ElseIf ia >= mk2 Then
                                    Exit For
                                End If
                            Next jj
                            ' NcHyotan2 links the path to entry j. Its first argument is 1 when no
                            ' entry was walked before it and 2 otherwise.
                            If hk = 0 Then
                                Call NcHyotan2(1, mkno, j, sp2t)
                            Else
                                Call NcHyotan2(2, mkno, j, sp2t)
                            End If
                            mkno = j
                            hk = 0
                            ' The second walk starts from entry j with NcOut2Z and covers the
                            ' entries from mk up to ke.
                            For jj = 1 To KanNo
                                ia = NCKan(jj).Kno1
                                ib2 = NCKan(jj).Kno2
                                If mk <= ia And ib2 <= ke Then
                                    If hk = 0 Then
                                        Call NcOut2Z(mkno, jj, sp2t)
                                    Else
                                        Call NcOut3(mkno, jj, sp2t)
                                    End If
                                    mkno = jj
                                    hk = hk + 1
                                ElseIf ia >= ke Then
                                    Exit For
                                End If
                            Next jj
                            ' NcOut2W reaches element ke straight from entry j when no entry was
                            ' walked, and NcOut4X reaches it from the last entry walked otherwise.
                            If hk = 0 Then
                                Call NcOut2W(mkno, ke, sp2t)
                            Else
                                Call NcOut4X(mkno, ke, sp2t)
                            End If
                            ' The closing move uses element ke's geometry (ArcL), because the path
                            ' runs toward ke here.
                            If il1 > 0 Then
                                sw3.WriteLine("G" & Format(ArcL.Hko, "00") & "X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000") & "I" & Format(ArcL.Cpt.X - sp2t.X, "0.000") & "J" & Format(ArcL.Cpt.Y - sp2t.Y, "0.000"))
                            Else
                                sw3.WriteLine("G01X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000"))
                            End If
                            sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt2a.X, "0.000") & "Y" & Format(bpt2a.Y, "0.000") & "I" & Format(kpt1.X - bpt2.X, "0.000") & "J" & Format(kpt1.Y - bpt2.Y, "0.000"))
                            sw3.WriteLine("G01G40X" & Format(kpt1.X, "0.000") & "Y" & Format(kpt1.Y, "0.000"))
                            sw3.Close()
                            NcZkirikomi(kpt1) 'z kirikomi code
                            ff = ff + 1
                            ' Only the first matching NCKan entry is used for a section.
                            Exit For
                        End If
                    End If
                Next j
                ' Both sections are closed only when nothing matched. A matched pair is left with
                ' Fend False.
                If ff = 0 AndAlso Yobi = False Then
                    NCKan2(i).Fend = True
                    NCKan2(i - 1).Fend = True
                End If
            End If
        Next i

        '=========start 3=======
        For i = 1 To KanNo2
            ' Third loop: unfinished Flg 3 sections.
            If NCKan2(i).Fend = False And NCKan2(i).Flg = 3 Then
                ke = NCKan2(i).Kno1
                k = NCKan2(i).Kno2
                Dim ff As Integer = 0
                ' This searches NCKan2, not NCKan, for a Flg 1 section that shares an end index
                ' with this one and already has Fend set, which only the second loop can have done
                ' on this call.
                For j = 1 To KanNo2
                    If NCKan2(j).Flg = 1 Then
                        mk = NCKan2(j).Kno1
                        mk2 = NCKan2(j).Kno2
                        If (ke = mk Or ke = mk2 Or k = mk Or k = mk2) AndAlso NCKan2(j).Fend = True Then
                            ff = 1
                            Exit For
                        End If
                    End If
                Next j
                ' With no such neighbour the section is skipped and stays pending.
                If ff <> 0 Then
                    mkpass = NCKan2(i).Pass
                    ils1 = NCKan2(i).Isw1
                    ils2 = NCKan2(i).Isw2
                    kpt1 = NCKan2(i).Kpt
                    ' Unlike the other loops, the exit arc is centred on a separate point, Kpt2.
                    kpt2 = NCKan2(i).Kpt2
                    il1 = NCDat(ke).Ano
                    il2 = NCDat(k).Ano
                    If ke = 1 Then
                        il3 = 0
                    Else
                        il3 = NCDat(ke - 1).Ano
                    End If
                    ' NCDat(k + 1) is read here even when element k is a line, so it must exist.
                    il4 = NCDat(k + 1).Ano
                    If il1 > 0 Then 'arc
                        ArcL = Dat(il1).ToArc
                        CirL = ArcL.toCir
                        If ils1 = 1 Or (ils1 = 0 And il1 = il3) Then
                            LineP = New Line(kpt1, ArcL.Cpt)
                            LineP.intLC(CirL, bpt1, bcen1)
                            nerpt(kpt1, bpt1, bcen1)
                        Else
                            bpt1.Copy(ArcL.Spt)
                        End If
                    Else
                        LineP = NCDat(ke).NcLin
                        If ils1 = 1 Then
                            LineP.Perpen2(kpt1, bpt1, pa, ib)
                        Else
                            bpt1.Copy(LineP.SP)
                        End If
                    End If
                    bpt1a = bpt1.Rot(lr, 45, kpt1)
                    If il2 > 0 Then 'arc
                        ArcL2 = Dat(il2).ToArc
                        CirL2 = ArcL2.toCir
                        If ils2 = 1 Or (ils2 = 0 And il2 = il4) Then
                            LineP2 = New Line(kpt2, ArcL2.Cpt)
                            LineP2.intLC(CirL2, bpt2, bcen1)
                            nerpt(kpt2, bpt2, bcen1)
                        Else
                            bpt2.Copy(ArcL2.Ept)
                        End If
                    Else
                        LineP2 = NCDat(k).NcLin
                        If ils2 = 1 Then
                            LineP2.Perpen2(kpt2, bpt2, pa, ib)
                        Else
                            bpt2.Copy(LineP2.EP)
                        End If
                    End If
                    bpt2a = bpt2.Rot(3 - lr, 45, kpt2)

                    sw3 = New System.IO.StreamWriter(Curdr & "\temp.nc")
                    sw3.WriteLine("G01G" & Format(gOfs, "00") & "X" & Format(bpt1a.X, "0.000") & "Y" & Format(bpt1a.Y, "0.000") & "D" & Format(Dbango, "00"))
                    sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt1.X, "0.000") & "Y" & Format(bpt1.Y, "0.000") & "I" & Format(kpt1.X - bpt1a.X, "0.000") & "J" & Format(kpt1.Y - bpt1a.Y, "0.000"))
                    hk = 0
                    sp2t.Copy(bpt1)
                    For jj = 1 To KanNo
                        ia = NCKan(jj).Kno1
                        ib2 = NCKan(jj).Kno2
                        If ke <= ia And ib2 <= k Then
                            If hk = 0 Then
                                Call NcOut2Y(ke, jj, sp2t)
                            Else
                                Call NcOut3(mkno, jj, sp2t)
                            End If
                            mkno = jj
                            hk = hk + 1
                        ElseIf ia >= k Then
                            Exit For
                        End If
                    Next jj
                    ' This is the same ending as the first loop, except that AllEnd is left
                    ' unchanged.
                    If hk = 0 Then
                        Call NcOut00Y(ke, k, sp2t, il2)
                        If Yobi = False Then NCKan2(i).Fend = True
                    Else
                        Call NcOut4X(mkno, k, sp2t)
                    End If
                    If il2 > 0 Then
                        sw3.WriteLine("G" & Format(ArcL2.Hko, "00") & "X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000") & "I" & Format(ArcL2.Cpt.X - sp2t.X, "0.000") & "J" & Format(ArcL2.Cpt.Y - sp2t.Y, "0.000"))
                    Else
                        sw3.WriteLine("G01X" & Format(bpt2.X, "0.000") & "Y" & Format(bpt2.Y, "0.000"))
                    End If
                    sw3.WriteLine("G" & Format(gRot, "00") & "X" & Format(bpt2a.X, "0.000") & "Y" & Format(bpt2a.Y, "0.000") & "I" & Format(kpt2.X - bpt2.X, "0.000") & "J" & Format(kpt2.Y - bpt2.Y, "0.000"))
                    sw3.WriteLine("G01G40X" & Format(kpt2.X, "0.000") & "Y" & Format(kpt2.Y, "0.000"))
                    sw3.Close()
                    NcZkirikomi(kpt1) 'z kirikomi code
                End If
            End If
        Next i

        'end file
        sw.WriteLine("G00X0Y0")
        addPost()
        ' M05 stops the spindle and M02 ends the program. The closing % matches the one at the
        ' top.
        sw.WriteLine("M05")
        sw.WriteLine("M02")
        sw.WriteLine("%")
        ' Closing the main writer flushes all buffered lines to the file.
        sw.Close()

    End Sub

End Class
