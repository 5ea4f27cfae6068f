' Writes G-code lines to sw3 for a profile toolpath held in NCDat. Each NCDat entry either names
' an arc by Ano, an index into Dat, or, when Ano is not positive, carries its own line in NcLin.
' NCKan entries mark corners where a round about Kpt is inserted. Kno1 and Kno2 give the NCDat
' indices on either side of the corner, and Isw1 and Isw2 choose whether the tool meets each side
' at a point worked out from Kpt or at the element's own end. NcOut2, NcOut2X and NcOut3 write up
' to and through a corner, NcOut4 and NcOut4X finish after the last corner, and NcOut0 and NcOut00
' write plain stretches. Consecutive entries may share one Ano, so each arc is written once and
' its run of entries is skipped, while the ByRef pnt3 hands the tool position from call to call.
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports System.Management
Imports System.IO

Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the path from corner jj, resuming at its Kno1 entry, to corner j, then the round
    ''' about j's Kpt, leaving j's exit point in pnt3. First the element jj left off on is finished,
    ''' then each element up to j's entering index iSt, then the entering element cut at p000, and
    ''' last a G02/G03 arc from p000 to pnt3 centred on pt.
    ''' </summary>
    Private Sub NcOut2X(ByVal jj As Integer, ByVal j As Integer, ByRef pnt3 As Pnt)
        '2軸加工のＮＣコードを生成するルーチン。
        Dim i, iSt, iEd, i1, i2, i3, i4, ic1, ic2, iEd2 As Integer
        ' Running NCDat index walked from the resumed entry up to iSt.
        Dim iE As Integer
        Dim anEd As Integer
        Dim sx, sy As Double
        Dim pt As Pnt
        Dim nurin, nuerin As Line
        Dim arcin, arcen As Arc
        Dim p000, p001 As New Pnt
        ' Ano of the entry resumed from corner jj; compared with j's entering Ano to decide who
        ' writes that arc.
        Dim an1 As Integer
        Dim an2 As Integer
        Dim cen, cen1 As Circle
        Dim nurilin As New Line
        Dim arcrilin As New Arc
        Dim pntoriginal As New Pnt
        '追加{
        Dim nch As Integer
        ' When lr is 1 the corner round is written as G03, any other value gives G02; in standard
        ' G-code G02 is clockwise and G03 counterclockwise.
        If lr = 1 Then
            nch = 3
        Else : nch = 2
        End If
        '追加}

        pntoriginal.Copy(pnt3) 'gococoide2/gococodeinsert2に使う集合Gのための１ヶ前の点

        ' iEd2 is the Ano of the entry after the resumed one, so with a switch of 0 an arc that
        ' runs on into that entry is still continued.
        iE = NCKan(jj).Kno1
        an1 = NCDat(iE).Ano
        iEd2 = NCDat(iE + 1).Ano
        ' An arc is rebuilt from Dat by its number, while a line is copied out of the NCDat entry
        ' itself.
        If an1 > 0 Then
            arcrilin = Dat(an1).ToArc
        Else
            nurilin.Copy(NCDat(iE).NcLin)
        End If

        ic1 = NCKan(jj).Isw1

        ' Corner j: iSt and iEd are the entering and leaving entries, pt the centre of the round,
        ' i3 the entering Ano, and i4 the Ano before it. i4 is 0 when iSt is 1, a value no arc
        ' number (always above 0 where it is compared) can equal.
        iSt = NCKan(j).Kno1
        iEd = NCKan(j).Kno2
        i1 = NCKan(j).Isw1
        i2 = NCKan(j).Isw2
        pt = NCKan(j).Kpt
        i3 = NCDat(iSt).Ano
        an2 = NCDat(iEd).Ano
        If iSt = 1 Then
            i4 = 0
        Else : i4 = NCDat(iSt - 1).Ano
        End If
        anEd = NCDat(iEd + 1).Ano
        ' The exit point pnt3 is fixed before any output, since the round's X/Y needs it. On an
        ' arc, when Isw2 is 1 or the arc runs on past iEd, the line from pt through the arc centre
        ' is cut with the circle and both hits go to nerpt; otherwise the arc's end is used. On a
        ' line, Isw2 = 1 lets Perpen2 set pnt3 from pt; otherwise the line's end is used.
        If an2 > 0 Then
            arcen = Dat(an2).ToArc
            cen = arcen.toCir
            If i2 = 1 Or (i2 = 0 And an2 = anEd) Then
                nuerin = New Line(pt, arcen.Cpt)
                nuerin.intLC(cen, pnt3, p001)
                nerpt(pt, pnt3, p001)
            Else
                pnt3.Copy(arcen.Ept)
            End If
        Else
            nuerin = NCDat(iEd).NcLin
            If i2 = 1 Then
                nuerin.Perpen2(pt, pnt3, sx, sy)
            Else
                pnt3.Copy(nuerin.EP)
            End If
        End If

        ' Finishing jj's element. If it is the same arc as j's entering element (an1 = i3),
        ' nothing is written here and the loop cuts it at p000. Otherwise the arc is written to
        ' its end with I/J measured from pntoriginal, the incoming position, rather than from Spt.
        ' With the switch 0 and the arc not running on, the entry is skipped without output.
        If an1 > 0 Then
            If an1 <> i3 Then
                If ic1 = 1 Or (ic1 = 0 And an1 = iEd2) Then
                    ''G00連続
                    sw3.WriteLine("G" & Format(arcrilin.Hko, "00") & _
                        "X" & Format(arcrilin.Ept.X, "0.000") & _
                        "Y" & Format(arcrilin.Ept.Y, "0.000") & _
                        "I" & Format((arcrilin.Cpt.X - pntoriginal.X), "0.000") & _
                        "J" & Format((arcrilin.Cpt.Y - pntoriginal.Y), "0.000"))

                    ' Skips every entry of the same arc. Example: iE = 5, entries 6 and 7 share
                    ' the Ano, 8 differs, so iE becomes 8; if the run reaches iSt, ic2 ends as iSt
                    ' + 1.
                    For ic2 = iE + 1 To iSt
                        If NCDat(ic2).Ano <> an1 Then
                            Exit For
                        End If
                    Next ic2
                    iE = ic2
                Else
                    iE = iE + 1
                End If
            End If
        Else
            ' A leftover line is finished with G01 to its end only when jj's switch is 1. When iE
            ' has already reached iSt, the line is j's entering element and the loop handles it.
            If iE < iSt Then
                If ic1 = 1 Then
                    sw3.WriteLine("G01X" & Format(nurilin.EP.X, "0.000") & _
                                                  "Y" & Format(nurilin.EP.Y, "0.000"))
                End If
                iE = iE + 1
            End If
        End If

        ' The body runs at least once and stops when iE passes iSt; the corner branch forces that
        ' by setting iE to iSt + 1.
        Do
            i = NCDat(iE).Ano
            If i > 0 Then
                arcin = Dat(i).ToArc
                cen1 = arcin.toCir
                ' Entering arc of corner j. p000 is found as pnt3 was when Isw1 is 1 or the entry
                ' before iSt holds the same arc, and an arc move to it is written. Otherwise p000
                ' is the arc's Spt and only the round follows.
                If i = i3 Then
                    If i1 = 1 Or (i1 = 0 And i3 = i4) Then
                        nurin = New Line(pt, arcin.Cpt)
                        nurin.intLC(cen1, p000, p001)
                        nerpt(pt, p000, p001)

                        ' When this is the arc resumed from jj, the move starts at the incoming
                        ' position, so I/J come from pntoriginal instead of Spt.
                        If i = an1 Then
                            sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                           "X" & Format(p000.X, "0.000") & _
                                           "Y" & Format(p000.Y, "0.000") & _
                                           "I" & Format((arcin.Cpt.X - pntoriginal.X), "0.000") & _
                                           "J" & Format((arcin.Cpt.Y - pntoriginal.Y), "0.000"))
                        Else
                            sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                "X" & Format(p000.X, "0.000") & _
                                 "Y" & Format(p000.Y, "0.000") & _
                                 "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                  "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                        End If
                    Else
                        p000.Copy(arcin.Spt)
                    End If
                    ' The round ends at pnt3 with I/J = pt − p000, the centre relative to the
                    ' start. Example: pt (10,10), p000 (10,5) gives I0.000 J5.000.
                    sw3.WriteLine("G" & Format(nch, "00") & _
                                        "X" & Format(pnt3.X, "0.000") & _
                                        "Y" & Format(pnt3.Y, "0.000") & _
                                        "I" & Format((pt.X - p000.X), "0.000") & _
                                        "J" & Format((pt.Y - p000.Y), "0.000"))
                    iE = iSt + 1
                Else
                    ' An arc before the corner is written whole to its end, then its run of equal
                    ' Ano entries is skipped.
                    sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                       "X" & Format(arcin.Ept.X, "0.000") & _
                                        "Y" & Format(arcin.Ept.Y, "0.000") & _
                                         "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                          "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                    For ic2 = iE + 1 To iSt
                        If NCDat(ic2).Ano <> i Then
                            Exit For
                        End If
                    Next ic2
                    iE = ic2
                End If
            Else
                ' p000 starts as the line's start, which is where the round begins when Isw1 is 0.
                nurin = NCDat(iE).NcLin
                p000.Copy(nurin.SP)
                If iE = iSt Then
                    If i1 = 1 Then
                        ' With Isw1 = 1 the line is cut at the point Perpen2 sets from pt, and a
                        ' G01 moves there before the round.
                        nurin.Perpen2(pt, p000, sx, sy)
                        sw3.WriteLine("G01X" & Format(p000.X, "0.000") & _
                                   "Y" & Format(p000.Y, "0.000"))
                    End If

                    sw3.WriteLine("G" & Format(nch, "00") & _
                             "X" & Format(pnt3.X, "0.000") & _
                              "Y" & Format(pnt3.Y, "0.000") & _
                               "I" & Format((pt.X - p000.X), "0.000") & _
                                 "J" & Format((pt.Y - p000.Y), "0.000"))
                Else
                    ' A line before the corner is written whole with G01 to its end.
                    sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                                               "Y" & Format(nurin.EP.Y, "0.000"))
                End If
                iE = iE + 1
            End If
        Loop Until (iE > iSt)
    End Sub
    ''' <summary>
    ''' Finishes the path after corner jj, resuming at its Kno2 entry and writing entries up to but
    ''' not including ia2, with pnt3 moved to each written end point. The resumed arc is continued
    ''' from pnt3 when Isw2 is 1 or it runs on into the next entry, unless it is anEnd, the arc at
    ''' ia2. The loop stops before writing any entry whose arc is anEnd, so no move for that arc
    ''' comes from here.
    ''' </summary>
    Private Sub NcOut4X(ByVal jj As Integer, ByVal ia2 As Integer, ByRef pnt3 As Pnt)
        Dim iE As Integer
        Dim i1 As Integer
        Dim i2, i, ic2 As Integer
        Dim nurin As Line
        Dim arcin As Arc
        Dim anE As Integer
        Dim anEnd As Integer

        Dim nurilin As New Line
        Dim arcrilin As New Arc

        ''追加
        iE = NCKan(jj).Kno2
        ' Ano of the entry after the resumed one, used to tell whether the resumed arc runs on.
        anE = NCDat(iE).Ano
        i2 = NCDat(iE + 1).Ano
        If anE > 0 Then
            arcrilin = Dat(anE).ToArc
        Else
            nurilin.Copy(NCDat(iE).NcLin)
        End If

        i1 = NCKan(jj).Isw2
        anEnd = NCDat(ia2).Ano

        ' I/J are taken from pnt3 because this move starts where the corner left the arc, not at
        ' its Spt.
        If anE > 0 Then
            If anE <> anEnd Then
                If i1 = 1 Or (i1 = 0 And anE = i2) Then
                    ''G00連続
                    sw3.WriteLine("G" & _
                                 Format(arcrilin.Hko, "00") & _
                                  "X" & Format(arcrilin.Ept.X, "0.000") & _
                                   "Y" & Format(arcrilin.Ept.Y, "0.000") & _
                                    "I" & Format((arcrilin.Cpt.X - pnt3.X), "0.000") & _
                                     "J" & Format((arcrilin.Cpt.Y - pnt3.Y), "0.000"))
                    pnt3.Copy(arcrilin.Ept)
                    ' Skips the rest of this arc's entries up to ia2; a run reaching ia2 leaves iE
                    ' at ia2 + 1.
                    For ic2 = iE + 1 To ia2
                        If NCDat(ic2).Ano <> anE Then
                            Exit For
                        End If
                    Next ic2
                    iE = ic2
                Else
                    iE = iE + 1
                End If
            End If
        Else
            ' A resumed line is finished only when Isw2 is 1; either way its entry is passed.
            If iE < ia2 Then
                If i1 = 1 Then
                    sw3.WriteLine("G01X" & Format(nurilin.EP.X, "0.000") & _
                                      "Y" & Format(nurilin.EP.Y, "0.000"))
                    pnt3.Copy(nurilin.EP)
                End If
                iE = iE + 1
            End If
        End If
        ' Runs only while entries remain before ia2; the Until test iE > ia2 - 1 means entry ia2
        ' itself is never written.
        If iE < ia2 Then
            Do
                i = NCDat(iE).Ano
                If i > 0 Then
                    ' Reaching the final arc ends output, leaving pnt3 at the last end point
                    ' written.
                    If anEnd = i Then
                        Exit Do
                    Else
                        arcin = Dat(i).ToArc
                        sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                     "X" & Format(arcin.Ept.X, "0.000") & _
                                      "Y" & Format(arcin.Ept.Y, "0.000") & _
                                       "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                        "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                        pnt3.Copy(arcin.Ept)
                        For ic2 = iE + 1 To ia2
                            If NCDat(ic2).Ano <> i Then
                                Exit For
                            End If
                        Next ic2
                        iE = ic2
                    End If
                Else
                    nurin = NCDat(iE).NcLin
                    sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                                    "Y" & Format(nurin.EP.Y, "0.000"))
                    pnt3.Copy(nurin.EP)
                    iE = iE + 1
                End If
            Loop Until (iE > ia2 - 1)
        End If
    End Sub
    ''' <summary>
    ''' Writes entries j through j2 - 1 as plain moves, stopping without output at the first entry
    ''' whose arc is arcflg2. Arcs are written whole with I/J from their Spt and lines as G01 to
    ''' their end. No position is tracked, and the body runs once even when j is not below j2.
    ''' </summary>
    Private Sub NcOut00(ByVal j As Integer, ByVal j2 As Integer, ByVal arcflg2 As Integer)
        Dim iE As Integer
        Dim i As Integer
        Dim ic2 As Integer
        Dim nurin As Line
        Dim arcin As Arc

        iE = j
        '移動区間中の全てのカットに展開。
        Do
            i = NCDat(iE).Ano
            If i > 0 Then
                If (i = arcflg2) Then
                    Exit Do
                Else
                    arcin = Dat(i).ToArc
                    sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                                              "X" & Format(arcin.Ept.X, "0.000") & _
                                                               "Y" & Format(arcin.Ept.Y, "0.000") & _
                                                               "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                                               "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                    ' Skips the run of this arc's entries; a run reaching j2 leaves iE at j2 + 1,
                    ' which ends the loop.
                    For ic2 = iE + 1 To j2
                        If NCDat(ic2).Ano <> i Then
                            Exit For
                        End If
                    Next ic2

                    iE = ic2
                End If
            Else
                nurin = NCDat(iE).NcLin
                sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                    "Y" & Format(nurin.EP.Y, "0.000"))
                iE = iE + 1
            End If
        Loop Until (iE > j2 - 1)
    End Sub
    ''' <summary>
    ''' Writes one whole pass, StNCLine(pass) through EdNCLine(pass), with no corner rounds: each
    ''' arc once with I/J from its Spt and each line as G01 to its end.
    ''' </summary>
    Private Sub NcOut0(ByVal pass As Integer)
        Dim p1, iSt, iEd, p2, n, l As Integer
        Dim nurin As Line
        Dim arcin As Arc
        iSt = StNCLine(pass)
        iEd = EdNCLine(pass)
        p1 = iSt
        ' Ano of the pass's last entry. A line there has an Ano that no arc number (n > 0)
        ' matches.
        p2 = NCDat(iEd).Ano
        Do
            n = NCDat(p1).Ano
            If n > 0 Then
                arcin = Dat(n).ToArc
                sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                      "X" & Format(arcin.Ept.X, "0.000") & _
                                       "Y" & Format(arcin.Ept.Y, "0.000") & _
                                       "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                       "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                ' The arc that also occupies the last entry is written once, and p1 jumps past iEd
                ' without scanning the entries between.
                If p2 = n Then
                    p1 = iEd + 1
                Else
                    ' l ends at the first entry of a different Ano, or at iEd + 1 when the run
                    ' reaches the end, which also ends the loop.
                    For l = p1 + 1 To iEd
                        If NCDat(l).Ano <> n Then
                            Exit For
                        End If
                    Next l
                    p1 = l
                End If
            Else
                nurin = NCDat(p1).NcLin
                sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                                  "Y" & Format(nurin.EP.Y, "0.000"))
                p1 = p1 + 1
            End If
        Loop Until (p1 > iEd)
    End Sub
    ''' <summary>
    ''' Same corner output as NcOut2X, but it starts at entry j1 with no leftover element to finish
    ''' and keeps no incoming position. So the entering arc's cut move takes I/J from its own Spt.
    ''' </summary>
    Private Sub NcOut2(ByVal j1 As Integer, ByVal j As Integer, ByRef pnt3 As Pnt)
        '2軸加工のＮＣコードを生成するルーチン。
        Dim i, iSt, iEd, i1, i2, i3, i4 As Integer
        Dim iE As Integer
        Dim an2 As Integer
        Dim anEd As Integer
        Dim sx, sy As Double
        Dim pt As Pnt
        Dim nurin, nuerin As Line
        Dim arcin, arcen As Arc
        Dim p000, p001 As New Pnt

        Dim cen, cen1 As Circle
        ''追加
        Dim nch As Integer

        If lr = 1 Then
            nch = 3
        Else : nch = 2
        End If

        ' Output begins directly at j1; no element from an earlier corner is resumed.
        iE = j1
        iSt = NCKan(j).Kno1
        iEd = NCKan(j).Kno2
        i1 = NCKan(j).Isw1
        i2 = NCKan(j).Isw2
        pt = NCKan(j).Kpt
        i3 = NCDat(iSt).Ano
        an2 = NCDat(iEd).Ano
        If iSt = 1 Then
            i4 = 0
        Else : i4 = NCDat(iSt - 1).Ano
        End If
        anEd = NCDat(iEd + 1).Ano
        ' pnt3 becomes the exit point of corner j: the cut on the leaving arc or line when Isw2 is
        ' 1, or when an arc runs on past iEd; otherwise the element's end.
        If an2 > 0 Then
            arcen = Dat(an2).ToArc
            cen = arcen.toCir
            If i2 = 1 Or (i2 = 0 And an2 = anEd) Then
                nuerin = New Line(pt, arcen.Cpt)
                nuerin.intLC(cen, pnt3, p001)
                nerpt(pt, pnt3, p001)
            Else
                pnt3.Copy(arcen.Ept)
            End If
        Else
            nuerin = NCDat(iEd).NcLin
            If i2 = 1 Then
                nuerin.Perpen2(pt, pnt3, sx, sy)
            Else
                pnt3.Copy(nuerin.EP)
            End If
        End If

        Do
            i = NCDat(iE).Ano
            If i > 0 Then
                arcin = Dat(i).ToArc
                cen1 = arcin.toCir
                If i = i3 Then
                    ' The entering arc is cut at p000 when Isw1 is 1 or the arc began before iSt;
                    ' otherwise the tool is taken to be at its Spt.
                    If i1 = 1 Or (i1 = 0 And i3 = i4) Then
                        nurin = New Line(pt, arcin.Cpt)
                        nurin.intLC(cen1, p000, p001)
                        nerpt(pt, p000, p001)
                        sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                                     "X" & Format(p000.X, "0.000") & _
                                                      "Y" & Format(p000.Y, "0.000") & _
                                                       "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                                      "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))

                    Else
                        p000.Copy(arcin.Spt)
                    End If
                    ' The round runs from p000 to pnt3, centred on pt, with I/J = pt − p000.
                    sw3.WriteLine("G" & Format(nch, "00") & "X" & Format(pnt3.X, "0.000") & _
                                                  "Y" & Format(pnt3.Y, "0.000") & _
                                                  "I" & Format((pt.X - p000.X), "0.000") & _
                                                  "J" & Format((pt.Y - p000.Y), "0.000"))
                    ' Forces the loop to end once the corner is written.
                    iE = iSt + 1
                Else
                    sw3.WriteLine("G" & Format(arcin.Hko, "00") & "X" & Format(arcin.Ept.X, "0.000") & _
                                    "Y" & Format(arcin.Ept.Y, "0.000") & _
                                    "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                     "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                    ' Skips the run of this arc's entries up to iSt so it is written once.
                    Dim ic1 As Integer
                    For ic1 = iE + 1 To iSt
                        If NCDat(ic1).Ano <> i Then
                            Exit For
                        End If
                    Next ic1
                    iE = ic1
                End If
            Else
                nurin = NCDat(iE).NcLin
                p000.Copy(nurin.SP)
                ' At the entering line, Isw1 = 1 adds a G01 to the cut point before the round;
                ' otherwise the round starts at the line's start.
                If iE = iSt Then
                    If i1 = 1 Then
                        nurin.Perpen2(pt, p000, sx, sy)
                        sw3.WriteLine("G01X" & Format(p000.X, "0.000") & _
                                         "Y" & Format(p000.Y, "0.000"))
                    End If
                    sw3.WriteLine("G" & Format(nch, "00") & "X" & Format(pnt3.X, "0.000") & _
                                    "Y" & Format(pnt3.Y, "0.000") & _
                                    "I" & Format((pt.X - p000.X), "0.000") & _
                                    "J" & Format((pt.Y - p000.Y), "0.000"))
                Else
                    sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                                "Y" & Format(nurin.EP.Y, "0.000"))
                End If
                iE = iE + 1
            End If
        Loop Until (iE > iSt)
    End Sub
    ''' <summary>
    ''' Same flow as NcOut2X, except that corner jj is resumed at its Kno2 entry, and its Isw2
    ''' switch decides whether the leftover element is finished.
    ''' </summary>
    Private Sub NcOut3(ByVal jj As Integer, ByVal j As Integer, ByRef pnt3 As Pnt)
        Dim i, iSt, iEd, i1, i2, i3, i4, ic1, ic2, iEd2 As Integer
        Dim iE As Integer
        Dim anEd As Integer
        Dim sx, sy As Double
        Dim pt As Pnt
        Dim nurin, nuerin As Line
        Dim arcin, arcen As Arc
        Dim p000, p001 As New Pnt
        Dim an1 As Integer
        Dim an2 As Integer
        Dim cen, cen1 As Circle
        Dim nurilin As New Line
        Dim arcrilin As New Arc
        Dim pntoriginal As New Pnt
        '追加{
        Dim nch As Integer
        If lr = 1 Then
            nch = 3
        Else : nch = 2
        End If
        '追加}

        pntoriginal.Copy(pnt3) 'gococoide2/gococodeinsert2に使う集合Gのための１ヶ前の点

        ' Resuming at the leaving entry of the previous corner, where that corner's exit point was
        ' taken.
        iE = NCKan(jj).Kno2
        an1 = NCDat(iE).Ano
        iEd2 = NCDat(iE + 1).Ano

        If an1 > 0 Then
            arcrilin = Dat(an1).ToArc
        Else
            nurilin.Copy(NCDat(iE).NcLin)
        End If

        ic1 = NCKan(jj).Isw2


        iSt = NCKan(j).Kno1
        iEd = NCKan(j).Kno2
        i1 = NCKan(j).Isw1
        i2 = NCKan(j).Isw2
        pt = NCKan(j).Kpt
        i3 = NCDat(iSt).Ano
        an2 = NCDat(iEd).Ano
        If iSt = 1 Then
            i4 = 0
        Else : i4 = NCDat(iSt - 1).Ano
        End If
        anEd = NCDat(iEd + 1).Ano
        If an2 > 0 Then
            arcen = Dat(an2).ToArc
            cen = arcen.toCir
            If i2 = 1 Or (i2 = 0 And an2 = anEd) Then
                nuerin = New Line(pt, arcen.Cpt)
                nuerin.intLC(cen, pnt3, p001)
                nerpt(pt, pnt3, p001)
            Else
                pnt3.Copy(arcen.Ept)
            End If
        Else
            nuerin = NCDat(iEd).NcLin
            If i2 = 1 Then
                nuerin.Perpen2(pt, pnt3, sx, sy)
            Else
                pnt3.Copy(nuerin.EP)
            End If
        End If

        ' The leftover arc is finished from pntoriginal to its end unless it is j's entering arc,
        ' which the loop below cuts at p000 instead.
        If an1 > 0 Then
            If an1 <> i3 Then
                If ic1 = 1 Or (ic1 = 0 And an1 = iEd2) Then
                    ''G00連続
                    sw3.WriteLine("G" & Format(arcrilin.Hko, "00") & _
                                      "X" & Format(arcrilin.Ept.X, "0.000") & _
                                       "Y" & Format(arcrilin.Ept.Y, "0.000") & _
                                       "I" & Format((arcrilin.Cpt.X - pntoriginal.X), "0.000") & _
                                        "J" & Format((arcrilin.Cpt.Y - pntoriginal.Y), "0.000"))

                    For ic2 = iE + 1 To iSt
                        If NCDat(ic2).Ano <> an1 Then
                            Exit For
                        End If
                    Next ic2
                    iE = ic2
                Else
                    iE = iE + 1
                End If
            End If
        Else
            If iE < iSt Then
                If ic1 = 1 Then
                    sw3.WriteLine("G01X" & Format(nurilin.EP.X, "0.000") & _
                                 "Y" & Format(nurilin.EP.Y, "0.000"))
                End If
                iE = iE + 1
            End If
        End If

        ' Walks to iSt. Elements before the corner are written whole, and the corner branch sets
        ' iE past iSt.
        Do
            i = NCDat(iE).Ano
            If i > 0 Then
                arcin = Dat(i).ToArc
                cen1 = arcin.toCir
                If i = i3 Then
                    If i1 = 1 Or (i1 = 0 And i3 = i4) Then
                        nurin = New Line(pt, arcin.Cpt)
                        nurin.intLC(cen1, p000, p001)
                        nerpt(pt, p000, p001)

                        ' If the entering arc is the one resumed from jj, the move starts at the
                        ' incoming position, so I/J use pntoriginal.
                        If i = an1 Then
                            sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                         "X" & Format(p000.X, "0.000") & _
                                          "Y" & Format(p000.Y, "0.000") & _
                                           "I" & Format((arcin.Cpt.X - pntoriginal.X), "0.000") & _
                                            "J" & Format((arcin.Cpt.Y - pntoriginal.Y), "0.000"))
                        Else
                            sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                        "X" & Format(p000.X, "0.000") & _
                                          "Y" & Format(p000.Y, "0.000") & _
                                           "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                             "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                        End If
                    Else
                        p000.Copy(arcin.Spt)
                    End If
                    ' Round about pt from p000 to the exit point pnt3, in the direction set from
                    ' lr.
                    sw3.WriteLine("G" & Format(nch, "00") & _
                            "X" & Format(pnt3.X, "0.000") & _
                             "Y" & Format(pnt3.Y, "0.000") & _
                              "I" & Format((pt.X - p000.X), "0.000") & _
                               "J" & Format((pt.Y - p000.Y), "0.000"))
                    iE = iSt + 1
                Else
                    sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                                 "X" & Format(arcin.Ept.X, "0.000") & _
                                                  "Y" & Format(arcin.Ept.Y, "0.000") & _
                                                   "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                                      "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                    For ic2 = iE + 1 To iSt
                        If NCDat(ic2).Ano <> i Then
                            Exit For
                        End If
                    Next ic2

                    iE = ic2
                End If
            Else
                ' For lines, p000 defaults to the start point and is replaced by the cut point
                ' only when Isw1 is 1.
                nurin = NCDat(iE).NcLin
                p000.Copy(nurin.SP)
                If iE = iSt Then
                    If i1 = 1 Then
                        nurin.Perpen2(pt, p000, sx, sy)
                        sw3.WriteLine("G01X" & Format(p000.X, "0.000") & _
                                         "Y" & Format(p000.Y, "0.000"))
                    End If

                    sw3.WriteLine("G" & Format(nch, "00") & _
                                 "X" & Format(pnt3.X, "0.000") & _
                                  "Y" & Format(pnt3.Y, "0.000") & _
                                   "I" & Format((pt.X - p000.X), "0.000") & _
                                    "J" & Format((pt.Y - p000.Y), "0.000"))
                Else
                    sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                                  "Y" & Format(nurin.EP.Y, "0.000"))
                End If
                iE = iE + 1
            End If
        Loop Until (iE > iSt)
    End Sub
    ''' <summary>
    ''' Finishes after corner jj, from its Kno2 entry through ia2 inclusive, moving pnt3 to each
    ''' written end point. Unlike NcOut4X, the resumed arc is handled even when it is the final arc,
    ''' and the final arc anEnd is written before iE jumps past ia2.
    ''' </summary>
    Private Sub NcOut4(ByVal jj As Integer, ByVal ia2 As Integer, ByRef pnt3 As Pnt)
        Dim iE As Integer
        Dim i1 As Integer
        Dim i, ic2 As Integer
        Dim nurin As Line
        Dim arcin As Arc
        Dim anE As Integer
        Dim anE2 As Integer
        Dim anEnd As Integer
        Dim nurilin As New Line
        Dim arcrilin As New Arc

        ''追加
        iE = NCKan(jj).Kno2
        anE = NCDat(iE).Ano
        ' When the corner's leaving entry is ia2 itself, anE2 is 0, so no entry past ia2 is read
        ' and the arc continues only when Isw2 is 1.
        If iE = ia2 Then
            anE2 = 0
        Else
            anE2 = NCDat(iE + 1).Ano
        End If


        If anE > 0 Then
            arcrilin = Dat(anE).ToArc
        Else
            nurilin.Copy(NCDat(iE).NcLin)
        End If

        i1 = NCKan(jj).Isw2
        anEnd = NCDat(ia2).Ano

        If anE > 0 Then
                ' I/J come from pnt3, the corner's exit point, since the move starts mid-element.
                If i1 = 1 Or (i1 = 0 And anE = anE2) Then
                    ''G00連続
                    sw3.WriteLine("G" & Format(arcrilin.Hko, "00") & _
                                    "X" & Format(arcrilin.Ept.X, "0.000") & _
                                     "Y" & Format(arcrilin.Ept.Y, "0.000") & _
                                      "I" & Format((arcrilin.Cpt.X - pnt3.X), "0.000") & _
                                        "J" & Format((arcrilin.Cpt.Y - pnt3.Y), "0.000"))
                    pnt3.Copy(arcrilin.Ept)
                    ' If the run reaches ia2, iE becomes ia2 + 1 and the loop below is not
                    ' entered.
                    For ic2 = iE + 1 To ia2
                        If NCDat(ic2).Ano <> anE Then
                            Exit For
                        End If
                    Next ic2
                    iE = ic2
                Else
                    iE = iE + 1
                End If
        Else
            If iE < ia2 Then
                If i1 = 1 Then
                    sw3.WriteLine("G01X" & Format(nurilin.EP.X, "0.000") & _
                                     "Y" & Format(nurilin.EP.Y, "0.000"))
                    pnt3.Copy(nurilin.EP)
                End If
                iE = iE + 1
            End If
        End If
        ' Entry ia2 is included here, unlike NcOut4X.
        If iE <= ia2 Then
            Do
                i = NCDat(iE).Ano
                If i > 0 Then
                    arcin = Dat(i).ToArc
                    sw3.WriteLine("G" & Format(arcin.Hko, "00") & _
                                     "X" & Format(arcin.Ept.X, "0.000") & _
                                      "Y" & Format(arcin.Ept.Y, "0.000") & _
                                       "I" & Format((arcin.Cpt.X - arcin.Spt.X), "0.000") & _
                                        "J" & Format((arcin.Cpt.Y - arcin.Spt.Y), "0.000"))
                    pnt3.Copy(arcin.Ept)
                    ' After the final arc is written, iE is set past ia2 so its remaining entries
                    ' are not scanned.
                    If anEnd = i Then
                        iE = ia2 + 1
                    Else
                        For ic2 = iE + 1 To ia2
                            If NCDat(ic2).Ano <> i Then
                                Exit For
                            End If
                        Next ic2
                        iE = ic2
                    End If
                Else
                    nurin = NCDat(iE).NcLin
                    sw3.WriteLine("G01X" & Format(nurin.EP.X, "0.000") & _
                                     "Y" & Format(nurin.EP.Y, "0.000"))
                    pnt3.Copy(nurin.EP)
                    iE = iE + 1
                End If
            Loop Until (iE > ia2)
        End If
    End Sub

End Class
