' Writes NC programs for the profile. NcZero goes through every NC line once at Zvalue and emits
' no G41/G42 itself. NcOut cuts each NC line not flagged in IntNCLine in Zpitch depth passes under
' G41/G42 compensation, and also writes a list of entry points to a second file ending in Ana. For
' each NC line, entry and exit points come from its first and last NC elements. The element path
' is written through sw3 into temp.nc in Curdr, and that file is then copied into the main output
' between the entry and exit moves, once per Z pass. NcOut walks NCKan to fold in the sub-profiles
' recorded for the same line, marking each St = 1, and hands leftover entries with Flg = 1 to
' NcOutX, which builds its own temp.nc and passes around the point Kpt. The shared writers sw, sw2
' and sw3 and the reader sr3 belong to the class, and sw3 is opened on temp.nc before, and closed
' after, each call that writes a path body.
Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

    Private Sub NcZero()
        ' G0 in profile

        Dim ii, i1, i2, i3 As Integer
        Dim temp As String
        Dim Lin1, Lin2 As Line
        Dim Spt, Ept, Jpt As New Pnt
        Dim Kpt1, Kpt2, Kpt3 As New Pnt
        Dim Arc1 As Arc
        Dim Kpt4 As New Pnt
        Dim Lin3 As Line
        Dim Kpt5, Kpt6 As New Pnt

        ' Opening the StreamWriter without an append flag replaces any existing file of that name.
        sw = New System.IO.StreamWriter(FileDir + "\" + FileN)
        sw.WriteLine("%")
        sw.WriteLine("(ALL PROFILE OFFSET ZERO )")
        sw.WriteLine("(START Z " + Format(Zvalue, "0.00") + " RAPID MOVE Z HEIGHT " + Format(RapidZ, "0.00") + "  G01 MODE " + Format(ZFchange, "0.00") + " UP)")
        addPre()
        ' With G92 = 1 the current tool position is declared the X0Y0 origin at height RapidZ;
        ' otherwise the tool is moved to RapidZ and then to X0Y0 in absolute mode.
        If G92 = 1 Then
            sw.WriteLine("G90G92X0Y0Z" + Format(RapidZ, "0.000"))
        Else
            sw.WriteLine("G90G00Z" + Format(RapidZ, "0.000"))
            sw.WriteLine("G00X0Y0")
        End If
        sw.WriteLine("S" + Format(Nspeed, "0"))
        sw.WriteLine("F" + Format(Nfeed, "0"))
        sw.WriteLine("M03")

        For ii = 1 To NCLineNo

            ' StNCLine and EdNCLine give the first and last NCDat index of NC line ii; an Ano
            ' above zero marks an element taken from Dat as an arc, otherwise it is the straight
            ' NcLin.
            i1 = StNCLine(ii)
            i2 = EdNCLine(ii)
            i3 = NCDat(i1).Ano

            ' Kpt3 lies at the Kyori offset and Kpt2 at the AproR offset of the start element,
            ' from offPnt with index 1 for an arc or from the start points of Para lines for a
            ' line.
            If i3 > 0 Then
                Arc1 = Dat(i3).ToArc
                Kpt3 = Arc1.offPnt(1, lr, Kyori)
                Kpt2 = Arc1.offPnt(1, lr, AproR)
                Spt.Copy(Arc1.Spt)
            Else
                Lin1 = NCDat(i1).NcLin
                Lin2 = Lin1.Para(lr, Kyori)
                Lin3 = Lin1.Para(lr, AproR)
                Kpt3.Copy(Lin2.SP)
                Kpt2.Copy(Lin3.SP)
                Spt.Copy(Lin1.SP)

            End If
            ' Kpt2 is the centre of the entry arc, since its I,J below are Kpt2 minus Kpt1, and
            ' Kpt1, obtained from Spt by Rot with 45.0 and Kpt2, is where that arc starts.
            Kpt1 = Spt.Rot(lr, 45.0, Kpt2)

            i3 = NCDat(i2).Ano
            If i3 > 0 Then
                Arc1 = Dat(i3).ToArc
                Jpt = Arc1.offPnt(2, lr, Kyori)
                Kpt6 = Arc1.offPnt(2, lr, AproR)
                Ept.Copy(Arc1.Ept)
            Else
                Lin1 = NCDat(i2).NcLin
                Lin2 = Lin1.Para(lr, Kyori)
                Lin3 = Lin1.Para(lr, AproR)
                Jpt.Copy(Lin2.EP)
                Kpt6.Copy(Lin3.EP)
                Ept.Copy(Lin1.EP)
            End If
            ' 3 - lr maps 1 to 2 and 2 to 1, so Kpt5 comes from Ept with the opposite lr value to
            ' the one used for Kpt1; Kpt6 is the exit arc centre.
            Kpt5 = Ept.Rot(3 - lr, 45.0, Kpt6)
            ' The element path goes into temp.nc first so it can be placed after the approach
            ' moves written next; the file is rewritten for every line.
            sw3 = New System.IO.StreamWriter(Curdr + "\temp.nc")
            NcOut0(ii)
            sw3.Close()

            ' Rapid to the Kyori point, rapid down to ZFchange above the cut level, then feed the
            ' last ZFchange down to Zvalue.
            sw.WriteLine("G00X" + Format(Kpt3.X, "0.000") + "Y" + Format(Kpt3.Y, "0.000"))
            sw.WriteLine("G00Z" + Format(Zvalue + ZFchange, "0.000"))
            sw.WriteLine("G01Z" + Format(Zvalue, "0.000"))

            addMid()

            ' Lead-in only when Kyori is positive: with AproR positive, a feed to Kpt1 and then an
            ' arc centred on Kpt2 onto Spt (G03 when lr = 1, G02 otherwise); with AproR zero or
            ' less, a straight feed onto Spt.
            If Kyori > 0.0 Then
                If AproR > 0.0 Then
                    sw.WriteLine("G01X" + Format(Kpt1.X, "0.000") + "Y" + Format(Kpt1.Y, "0.000"))

                    If lr = 1 Then

                        sw.WriteLine("G03X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "I" + Format(Kpt2.X - Kpt1.X, "0.000") + "J" + Format(Kpt2.Y - Kpt1.Y, "0.000"))
                    Else

                        sw.WriteLine("G02X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "I" + Format(Kpt2.X - Kpt1.X, "0.000") + "J" + Format(Kpt2.Y - Kpt1.Y, "0.000"))
                    End If
                Else

                    sw.WriteLine("G01X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000"))
                End If
            End If


            ' Copies temp.nc line by line into the main output; the Exit Do stops before the
            ' Nothing returned at end of file would be written.
            sr3 = New System.IO.StreamReader(Curdr + "\temp.nc")

            Do
                temp = sr3.ReadLine()
                If temp Is Nothing Then Exit Do
                sw.WriteLine(temp)
            Loop While Not temp Is Nothing

            sr3.Close()
            ' The lead-out mirrors the lead-in: an arc from Ept centred on Kpt6 (I,J measured from
            ' Ept, the arc start) to Kpt5, then a feed to the Kyori point Jpt. With Kyori zero or
            ' less, neither is written.
            If Kyori > 0.0 Then

                If AproR > 0.0 Then
                    If lr = 1 Then
                        sw.WriteLine("G03X" + Format(Kpt5.X, "0.000") + "Y" + Format(Kpt5.Y, "0.000") + "I" + Format(Kpt6.X - Ept.X, "0.000") + "J" + Format(Kpt6.Y - Ept.Y, "0.000"))
                    Else

                        sw.WriteLine("G02X" + Format(Kpt5.X, "0.000") + "Y" + Format(Kpt5.Y, "0.000") + "I" + Format(Kpt6.X - Ept.X, "0.000") + "J" + Format(Kpt6.Y - Ept.Y, "0.000"))
                    End If
                End If
                sw.WriteLine("G01X" + Format(Jpt.X, "0.000") + "Y" + Format(Jpt.Y, "0.000"))


            End If
            addMid2()


            ' Each line ends at RapidZ, so the next line's G00 XY move starts from that height.
            sw.WriteLine("G00Z" + Format(RapidZ, "0.000"))

        Next
        sw.WriteLine("G00X0Y0")
        addPost()
        sw.WriteLine("M05")
        sw.WriteLine("M02")
        sw.WriteLine("%")
        sw.Close()

    End Sub


    ''' <summary>
    ''' Uses the same per-line entry and exit geometry as NcZero, but the tool radius is left to the
    ''' control through G41/G42 with D number Dbango. Each line is cut in depth steps, and
    ''' sub-profiles recorded in NCKan are cut as part of, or right after, the line they belong to.
    ''' </summary>
    Private Sub NcOut()
        Dim ii, i1, i2, i3, i, kk, i6, i7, ib As Integer
        Dim temp As String
        Dim Zmin, Zmin1 As Double
        Dim Lin1, Lin2 As Line
        Dim Spt, Ept, Kpt2 As New Pnt
        Dim Kpt1, Kpt3, Kpt4 As New Pnt
        Dim Arc1 As Arc
        Dim Kpt5 As New Pnt
        Dim Lin3 As Line
        Dim Kpt6, Kpt7 As New Pnt

        sw = New System.IO.StreamWriter(FileDir + "\" + FileN)
        ' sw2 gets one row per cut start point: X, Y, Zvalue, ToolR and Zdepth, under the same
        ' header as the main file.
        sw2 = New System.IO.StreamWriter(FileDir + "\" + FileN + "Ana")

        sw.WriteLine("%")
        sw2.WriteLine("( *****  CENTER POINT OF CIRCLE ***** )")

        If Yobi Then
            sw.WriteLine("(ALL PROFILE OFFSET " + Format(ToolR, "0.00") + " R -- SPARE --)")
            sw2.WriteLine("(ALL PROFILE OFFSET " + Format(ToolR, "0.00") + " R -- SPARE --)")
        Else
            sw.WriteLine("(ALL PROFILE OFFSET " + Format(ToolR, "0.00") + " R)")
            sw2.WriteLine("(ALL PROFILE OFFSET " + Format(ToolR, "0.00") + " R)")
        End If

        sw2.WriteLine("(TOOL OFFSET D" + Format(Dbango, "00") + " Z DOWN " + Format(Zpitch, "0.00") + "  START Z " + Format(Zvalue, "0.00") + "  DEPTH " + Format(Zdepth, "0.00") + ")")
        sw.WriteLine("(TOOL OFFSET D" + Format(Dbango, "00") + " Z DOWN " + Format(Zpitch, "0.00") + "  START Z " + Format(Zvalue, "0.00") + "  DEPTH " + Format(Zdepth, "0.00") + ")")
        sw.WriteLine("(RAPID MOVE Z HEIGHT " + Format(RapidZ, "0.00") + "  G01 MODE " + Format(ZFchange, "0.00") + " UP)")
        addPre()
        If G92 = 1 Then
            sw.WriteLine("G90G92X0Y0Z" + Format(RapidZ, "0.000"))
        Else
            sw.WriteLine("G90G00Z" + Format(RapidZ, "0.000"))
            sw.WriteLine("G00X0Y0")
        End If

        sw.WriteLine("S" + Format(Nspeed, "0"))
        sw.WriteLine("F" + Format(Nfeed, "0"))
        sw.WriteLine("M03")

        'NC line 
        For ii = 1 To NCLineNo

            ' NC lines with IntNCLine equal to 1 are skipped entirely: no output and no AprPtX
            ' entries.
            If IntNCLine(ii) <> 1 Then

                i1 = StNCLine(ii)
                i2 = EdNCLine(ii)
                ' i7 is the NCDat index reached so far along this line; a sub-profile is joined
                ' only if it begins at or after it.
                i7 = i1
                i3 = NCDat(i1).Ano
                If i3 > 0 Then
                    Arc1 = Dat(i3).ToArc
                    Kpt5 = Arc1.offPnt(1, lr, Kyori)
                    Kpt2 = Arc1.offPnt(1, lr, AproR)
                    Spt.Copy(Arc1.Spt)
                Else
                    Lin1 = NCDat(i1).NcLin
                    Lin2 = Lin1.Para(lr, Kyori)
                    Lin3 = Lin1.Para(lr, AproR)
                    Kpt5.Copy(Lin2.SP)
                    Kpt2.Copy(Lin3.SP)
                    Spt.Copy(Lin1.SP)

                End If

                Kpt1 = Spt.Rot(lr, 45.0, Kpt2)

                sw2.WriteLine(Format(Kpt5.X, "0.000") + "  " + Format(Kpt5.Y, "0.000") + "  " + Format(Zvalue, "0.000") + "  " + Format(ToolR, "0.000") + "  " + Format(Zdepth, "0.000"))
                i3 = NCDat(i2).Ano
                If i3 > 0 Then
                    Arc1 = Dat(i3).ToArc
                    Kpt7 = Arc1.offPnt(2, lr, Kyori)
                    Kpt4 = Arc1.offPnt(2, lr, AproR)
                    Ept.Copy(Arc1.Ept)

                Else
                    Lin1 = NCDat(i2).NcLin
                    Lin2 = Lin1.Para(lr, Kyori)
                    Lin3 = Lin1.Para(lr, AproR)
                    Kpt7.Copy(Lin2.EP)
                    Kpt4.Copy(Lin3.EP)
                    Ept.Copy(Lin1.EP)

                End If
                Kpt3 = Ept.Rot(3 - lr, 45.0, Kpt4)
                ' AprNo is raised before each store, so AprPtX fills from AprNo+1 and keeps
                ' growing across lines. Each line adds two entries, or four when AproR is
                ' positive, each tagged with the line number and 1 for start or 2 for end.
                AprNo = AprNo + 1
                AprPtX(AprNo) = New AprPt(ii, 1, Kpt5, NCrad)
                AprNo = AprNo + 1
                AprPtX(AprNo) = New AprPt(ii, 2, Kpt7, NCrad)

                If AproR > 0.0 Then

                    AprNo = AprNo + 1
                    AprPtX(AprNo) = New AprPt(ii, 1, Kpt2, NCrad)
                    AprNo = AprNo + 1
                    AprPtX(AprNo) = New AprPt(ii, 2, Kpt4, NCrad)
                End If
                i = 0
                sw3 = New System.IO.StreamWriter(Curdr + "\temp.nc")

                ' Joins this line's unfinished sub-profiles in NCKan order. The first is linked
                ' from i7 by NcOut2 and each later one from the previous entry ib by NcOut3. Each
                ' is marked St = 1 and moves i7 to its Kno2. The scan stops at the first entry
                ' with a larger Pass, so entries are expected in ascending Pass order.
                For kk = 1 To KanNo

                    If NCKan(kk).Pass = ii And NCKan(kk).St = 0 And NCKan(kk).Kno1 >= i7 Then

                        If i = 0 Then
                            NcOut2(i7, kk, Kpt6)

                        Else
                            NcOut3(ib, kk, Kpt6)

                        End If
                        ib = kk
                        NCKan(kk).St = 1
                        i7 = NCKan(kk).Kno2


                        i = i + 1
                    ElseIf NCKan(kk).Pass > ii Then
                        Exit For

                    End If

                Next
                ' With no sub-profile joined, NcOut0 writes the plain element path; otherwise
                ' NcOut4 finishes from the last joined entry ib to the end element i2.
                If i = 0 Then

                    NcOut0(ii)
                Else
                    NcOut4(ib, i2, Kpt6)
                End If
                sw3.Close()
                ' The first pass is Zpitch below Zvalue, clamped to the floor Zmin = Zvalue -
                ' Zdepth. Example with Zvalue 0, Zdepth 5 and Zpitch 2: passes run at -2, -4 and
                ' -5. After -5 equals Zmin, Zmin1 drops to -7 and the loop ends.
                Zmin = Zvalue - Zdepth
                Zmin1 = Zvalue - Zpitch
                If Zmin1 < Zmin Then Zmin1 = Zmin
                i6 = 0
                Do While Zmin <= Zmin1
                    ' write Z

                    sw.WriteLine("( ---- Z " + Format(Zmin1, "0.000") + " ---)")

                    ' The first pass comes in by rapid from above. On later passes, when Agaru is
                    ' set, the tool retracts to RapidZ and comes in the same way; otherwise it
                    ' feeds straight from the last position to Kpt5 at the new depth.
                    If i6 = 0 Then
                        sw.WriteLine("G00X" + Format(Kpt5.X, "0.000") + "Y" + Format(Kpt5.Y, "0.000"))
                        sw.WriteLine("G00Z" + Format(Zmin1 + ZFchange, "0.000"))
                        sw.WriteLine("G01Z" + Format(Zmin1, "0.000"))
                        i6 = 1
                    ElseIf Agaru Then
                        sw.WriteLine("G00Z" + Format(RapidZ, "0.000"))
                        sw.WriteLine("G00X" + Format(Kpt5.X, "0.000") + "Y" + Format(Kpt5.Y, "0.000"))
                        sw.WriteLine("G00Z" + Format(Zmin1 + ZFchange, "0.000"))
                        sw.WriteLine("G01Z" + Format(Zmin1, "0.000"))
                    Else
                        sw.WriteLine("G01X" + Format(Kpt5.X, "0.000") + "Y" + Format(Kpt5.Y, "0.000") + "Z" + Format(Zmin1, "0.000"))

                    End If

                    addMid()
                    ' Compensation is switched on during the lead-in move: G41 with G03 arcs when
                    ' lr = 1, G42 with G02 otherwise, both with D number Dbango.
                    If AproR > 0.0 Then

                        If lr = 1 Then

                            sw.WriteLine("G01G41X" + Format(Kpt1.X, "0.000") + "Y" + Format(Kpt1.Y, "0.000") + "D" + Format(Dbango, "00"))


                            sw.WriteLine("G03X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "I" + Format(Kpt2.X - Kpt1.X, "0.000") + "J" + Format(Kpt2.Y - Kpt1.Y, "0.000"))
                        Else

                            sw.WriteLine("G01G42X" + Format(Kpt1.X, "0.000") + "Y" + Format(Kpt1.Y, "0.000") + "D" + Format(Dbango, "00"))


                            sw.WriteLine("G02X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "I" + Format(Kpt2.X - Kpt1.X, "0.000") + "J" + Format(Kpt2.Y - Kpt1.Y, "0.000"))
                        End If
                    Else

                        If lr = 1 Then
                            sw.WriteLine("G01G41X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "D" + Format(Dbango, "00"))
                        Else
                            sw.WriteLine("G01G42X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "D" + Format(Dbango, "00"))
                        End If
                    End If
                    sr3 = New System.IO.StreamReader(Curdr + "\temp.nc")
                    Do
                        temp = sr3.ReadLine()
                        If temp Is Nothing Then Exit Do
                        sw.WriteLine(temp)
                    Loop While Not temp Is Nothing
                    sr3.Close()
                    If AproR > 0.0 Then

                        If lr = 1 Then
                            sw.WriteLine("G03X" + Format(Kpt3.X, "0.000") + "Y" + Format(Kpt3.Y, "0.000") + "I" + Format(Kpt4.X - Ept.X, "0.000") + "J" + Format(Kpt4.Y - Ept.Y, "0.000"))
                        Else

                            sw.WriteLine("G02X" + Format(Kpt3.X, "0.000") + "Y" + Format(Kpt3.Y, "0.000") + "I" + Format(Kpt4.X - Ept.X, "0.000") + "J" + Format(Kpt4.Y - Ept.Y, "0.000"))
                        End If
                    End If

                    ' G40 cancels compensation on the move out to Kpt7, the Kyori point at the
                    ' end.
                    sw.WriteLine("G01G40X" + Format(Kpt7.X, "0.000") + "Y" + Format(Kpt7.Y, "0.000"))

                    addMid2()


                    ' The Zmin1 = Zmin branch pushes Zmin1 below the floor, so the pass just cut
                    ' there is the last; exact equality holds because the Else branch assigns Zmin
                    ' itself. A remaining step of Zpitch or less is clamped to Zmin.
                    If Zmin1 - Zmin > Zpitch Then
                        Zmin1 = Zmin1 - Zpitch
                    ElseIf Zmin1 = Zmin Then
                        Zmin1 = Zmin1 - Zpitch
                    Else
                        Zmin1 = Zmin
                    End If
                Loop

                sw.WriteLine("G00Z" + Format(RapidZ, "0.000"))

                '  other small profile at same level
                Do
                    ' Each scan counts this line's entries still at St = 0 and passes those with
                    ' Flg = 1 to NcOutX, which marks what it cuts as done; the scan repeats until
                    ' it counts none.
                    i = 0

                    For kk = 1 To KanNo

                        If NCKan(kk).Pass = ii And NCKan(kk).St = 0 Then
                            i = i + 1
                            If NCKan(kk).Flg = 1 Then NcOutX(kk)
                        ElseIf NCKan(kk).Pass > ii Then
                            Exit For
                        End If
                    Next
                Loop While i > 0

            End If
        Next

        ' END of NC line
        sw.WriteLine("G00X0Y0")
        addPost()
        sw.WriteLine("M05")
        sw.WriteLine("M02")
        sw.WriteLine("%")
        sw.Close()
        ' sw2 is closed only here, after the NcOutX calls have added their rows.
        sw2.Close()
    End Sub

    ''' <summary>
    ''' Cuts one sub-profile, NCKan(jj), on its own. Elements Kno1 to Kno2 are cut between two arcs
    ''' centred on Kpt, which is both where the tool plunges and where it returns, and the path is
    ''' replayed at each depth pass.
    ''' </summary>
    Private Sub NcOutX(ByVal jj As Integer)

        Dim je, j1, j2, i3, kk, zz, i5, i6, i7, mm, Pno As Integer
        Dim temp As String
        Dim P1, P2 As Integer
        Dim Zmin, Zmin1 As Double
        Dim Lin3 As New Line
        Dim Lin1, Lin2 As Line
        Dim Arc1, Arc2 As New Arc
        Dim Spt, Ept, Kpt3 As New Pnt
        Dim Kpt1 As Pnt
        Dim Kp1, Kp2 As Pnt
        Dim PtA As New Pnt
        Dim Cir1, Cir2 As Circle
        Dim Wz1, Wx1 As Double

        ' Rewrites temp.nc; NcOut has already closed its own writer on that file before calling
        ' here.
        sw3 = New System.IO.StreamWriter(Curdr + "\temp.nc")
        Pno = NCKan(jj).Pass
        j1 = NCKan(jj).Kno1
        j2 = NCKan(jj).Kno2
        P1 = NCKan(jj).Isw1
        P2 = NCKan(jj).Isw2
        Kpt1 = NCKan(jj).Kpt

        i3 = NCDat(j1).Ano
        i6 = NCDat(j2).Ano

        ' i5 and i7 are the Ano of the neighbouring elements j1+1 and j2-1 (0 when j2 is 1). They
        ' tell whether the first or last element continues on the same arc.
        i5 = NCDat(j1 + 1).Ano
        If j2 = 1 Then
            i7 = 0
        Else
            i7 = NCDat(j2 - 1).Ano
        End If

        sw2.WriteLine(Format(Kpt1.X, "0.000") + "  " + Format(Kpt1.Y, "0.000") + "  " + Format(Zvalue, "0.000") + "  " + Format(ToolR, "0.000") + "  " + Format(Zdepth, "0.000"))
        ' Ept for first 

        If i3 > 0 Then
            ' Start point Spt on the first element. For an arc, it is the end point when Isw1 is 0
            ' and the next element is not the same arc; otherwise it is one of the two
            ' intersections of the circle with the line from Kpt to the centre, after nerpt is
            ' given both. For a line, it is the end point unless Isw1 is 1, in which case Perpen2
            ' with Kpt supplies it.
            Arc1 = Dat(i3).ToArc
            Cir1 = Arc1.toCir
            If P1 = 0 And i5 <> i3 Then
                Spt.Copy(Arc1.Ept)
            Else

                Lin3 = New Line(Kpt1, Arc1.Cpt)
                Lin3.intLC(Cir1, Spt, Kpt3)
                nerpt(Kpt1, Spt, Kpt3)
            End If
        Else
            Lin1 = NCDat(j1).NcLin
            If P1 = 1 Then
                Lin1.Perpen2(Kpt1, Spt, Wx1, Wz1)
            Else
                Spt.Copy(Lin1.EP)
            End If
        End If
        Kp1 = Spt.Rot(3 - lr, 45.0, Kpt1)
        If i6 > 0 Then
            ' Ept is found the same way on the last element, using its start point, Isw2 and the
            ' previous element j2-1.
            Arc2 = Dat(i6).ToArc
            Cir2 = Arc2.toCir
            If P2 = 0 And i7 <> i6 Then
                Ept.Copy(Arc2.Spt)
            Else

                Lin2 = New Line(Kpt1, Arc2.Cpt)
                Lin2.intLC(Cir2, Ept, Kpt3)
                nerpt(Kpt1, Ept, Kpt3)
            End If
        Else
            Lin1 = NCDat(j2).NcLin
            If P2 = 1 Then
                Lin1.Perpen2(Kpt1, Ept, Wx1, Wz1)
            Else
                Ept.Copy(Lin1.SP)
            End If

        End If
        ' Compensation starts at Kp2 (derived from Ept), and the closing arc ends at Kp1 (derived
        ' from Spt); both lead arcs are centred on Kpt, as their I,J show.
        Kp2 = Ept.Rot(lr, 45.0, Kpt1)

        If lr = 1 Then
            sw3.WriteLine("G01G41X" + Format(Kp2.X, "0.000") + "Y" + Format(Kp2.Y, "0.000") + "D" + Format(Dbango, "00"))
            sw3.WriteLine("G03X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "I" + Format(Kpt1.X - Kp2.X, "0.000") + "J" + Format(Kpt1.Y - Kp2.Y, "0.000"))
        Else
            sw3.WriteLine("G01G42X" + Format(Kp2.X, "0.000") + "Y" + Format(Kp2.Y, "0.000") + "D" + Format(Dbango, "00"))
            sw3.WriteLine("G02X" + Format(Spt.X, "0.000") + "Y" + Format(Spt.Y, "0.000") + "I" + Format(Kpt1.X - Kp2.X, "0.000") + "J" + Format(Kpt1.Y - Kp2.Y, "0.000"))
        End If

        ' PtA starts at Spt and is handed to every linking call below.
        PtA.Copy(Spt)
        zz = j1
        kk = jj
        ' Marking jj done first keeps the scan below from linking it to itself.
        NCKan(jj).St = 1
        je = 0
        ' Only entries of the same Pass lying within this sub-profile's Kno1..Kno2 are folded in,
        ' each starting at or after the previous one's Kno2.
        For mm = 1 To KanNo

            If NCKan(mm).Pass = Pno And NCKan(mm).St = 0 And NCKan(mm).Kno1 >= zz And NCKan(mm).Kno2 <= j2 Then

                If je = 0 Then
                    NcOut2X(kk, mm, PtA)

                Else
                    NcOut3(kk, mm, PtA)

                End If
                kk = mm
                NCKan(mm).St = 1
                zz = NCKan(mm).Kno2


                je = je + 1
            ElseIf NCKan(mm).Pass > Pno Then
                Exit For

            End If

        Next


        If je = 0 Then
            ' From P1 on: past Kno1 when P1 is its end, else Kno1's rest from PtA.
            NcOut00Y(If(P1 = 0 And (i3 = 0 Or i5 <> i3), j1 + 1, j1), j2, PtA, i6)

        Else
            ' Otherwise NcOut4X finishes from the last folded entry kk to j2.
            NcOut4X(kk, j2, PtA)
        End If


        ' Ept

        If i6 > 0 Then
            ' An extra move onto Ept is written only when Isw2 is 1 or the last element continues
            ' the same arc. For an arc it uses direction code Hko, with I,J measured from Arc2.Spt
            ' when nothing was folded in or from PtA otherwise. For a line, only Isw2 = 1 adds a
            ' G01.
            If P2 = 1 Or (P2 = 0 And i7 = i6) Then
                If je = 0 Then
                    sw3.WriteLine("G" + Format(Arc2.Hko, "00") + "X" + Format(Ept.X, "0.000") + "Y" + Format(Ept.Y, "0.000") + "I" + Format(Arc2.Cpt.X - Arc2.Spt.X, "0.000") + "J" + Format(Arc2.Cpt.Y - Arc2.Spt.Y, "0.000"))
                Else
                    sw3.WriteLine("G" + Format(Arc2.Hko, "00") + "X" + Format(Ept.X, "0.000") + "Y" + Format(Ept.Y, "0.000") + "I" + Format(Arc2.Cpt.X - PtA.X, "0.000") + "J" + Format(Arc2.Cpt.Y - PtA.Y, "0.000"))
                End If
            End If

        ElseIf P2 = 1 Then


            sw3.WriteLine("G01X" + Format(Ept.X, "0.000") + "Y" + Format(Ept.Y, "0.000"))


        End If
        If lr = 1 Then
            sw3.WriteLine("G03X" + Format(Kp1.X, "0.000") + "Y" + Format(Kp1.Y, "0.000") + "I" + Format(Kpt1.X - Ept.X, "0.000") + "J" + Format(Kpt1.Y - Ept.Y, "0.000"))
        Else

            sw3.WriteLine("G02X" + Format(Kp1.X, "0.000") + "Y" + Format(Kp1.Y, "0.000") + "I" + Format(Kpt1.X - Ept.X, "0.000") + "J" + Format(Kpt1.Y - Ept.Y, "0.000"))
        End If


        ' The G40 move returns to Kpt, so every replayed pass ends where it started.
        sw3.WriteLine("G01G40X" + Format(Kpt1.X, "0.000") + "Y" + Format(Kpt1.Y, "0.000"))

        sw3.Close()
        sw.WriteLine("( **** NEXT **** )")

        ' Uses the same depth stepping as NcOut. Because each pass ends at Kpt, later passes need
        ' only a G01 plunge in place, with no retract or XY move.
        Zmin = Zvalue - Zdepth
        Zmin1 = Zvalue - Zpitch
        If Zmin1 < Zmin Then Zmin1 = Zmin
        zz = 0
        Do While Zmin <= Zmin1
            ' write Z

            sw.WriteLine("( ---- Z " + Format(Zmin1, "0.000") + " ---)")

            If zz = 0 Then
                sw.WriteLine("G00X" + Format(Kpt1.X, "0.000") + "Y" + Format(Kpt1.Y, "0.000"))
                sw.WriteLine("G00Z" + Format(Zmin1 + ZFchange, "0.000"))
                sw.WriteLine("G01Z" + Format(Zmin1, "0.000"))

                zz = 1
            Else
                sw.WriteLine("G01Z" + Format(Zmin1, "0.000"))

            End If


            addMid()

            sr3 = New System.IO.StreamReader(Curdr + "\temp.nc")
            Do
                temp = sr3.ReadLine()
                If temp Is Nothing Then Exit Do
                sw.WriteLine(temp)
            Loop While Not temp Is Nothing
            sr3.Close()

            addMid2()


            If Zmin1 - Zmin > Zpitch Then
                Zmin1 = Zmin1 - Zpitch
            ElseIf Zmin1 = Zmin Then
                Zmin1 = Zmin1 - Zpitch
            Else
                Zmin1 = Zmin
            End If


        Loop

        ' Retracts before NcOut's scan moves on to the next sub-profile.
        sw.WriteLine("G00Z" + Format(RapidZ, "0.000"))

    End Sub

End Class
