' Turns runs of NCDat entries into G-code blocks for lines and arcs, and also writes step-down Z
' passes and handles a file-selection button. Each NCDat entry is either a line (Ano = 0, geometry
' from NcLin) or part of an arc (Ano = index into Dat). Several consecutive entries can share one
' arc, so the writers emit the arc once and skip the rest. NCKan records give each path's first
' and last entry (Kno1/Kno2), two mode flags (Isw1/Isw2) and a point Kpt. pnt3 is the ByRef point
' the caller gets back: either the computed escape target or the running tool position.
' NcZkirikomi copies temp.nc into sw once per Z level.
Imports System.Drawing
Imports System.Math
Imports System.IO
Imports BRIDETO.NCModuleX
Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
#End Region


    ''' <summary>
    ''' Writes to sw3 the moves from a ハト start entry up to the end entry i5 of main path j, then an
    ''' escape arc centred on NCKan(j).Kpt that ends at pnt3. On entry pnt3 is the current tool
    ''' position. On return it holds the escape end point, worked out from the main path's first
    ''' entry i3. ist = 1 reads the ハト record from NCKan2 and looks back one entry; any other value
    ''' reads NCKan and looks forward one entry.
    ''' </summary>
    Private Sub NcHyotan2(ByVal ist As Integer, ByVal jj As Integer, ByVal j As Integer, ByRef pnt3 As Pnt)

        Dim i1 As Integer    'ハトの開始データ
        Dim ixs As Integer   'ハトのスタートデータの1つ前のデータ
        Dim i3 As Integer    'メインパスの始点
        Dim i5 As Integer    'メインパスの終点
        Dim iR As Integer    '現在のパスがどのハトの範囲内にいるか
        Dim is1 As Integer   'ハトの補正 左 右
        Dim ism As Integer   'メインパスの補正 左 右
        Dim ii1 As Integer   '工具データの選択条件
        Dim ii As Integer    '工具データの選択条件
        Dim ie As Integer    '工具データの選択条件
        Dim n As Integer
        Dim g0f As Integer
        Dim ji1 As Integer
        Dim ji2 As Integer

        Dim limit As Double
        Dim Mpnt3 As Pnt
        Dim tmin As Double
        Dim lnp1 As Line
        Dim lnp3 As Line

        Dim arcp1 As Arc
        Dim arcp3 As Arc

        Dim istp As New Pnt
        Dim iep As New Pnt
        Dim cr As Circle
        Dim cr3 As Circle
        Dim i6 As Integer
        Dim piph As New Line
        Dim pipharc As New Arc
        Dim basp As New Pnt
        ' Picks the G number of the escape arc: G03 (counter-clockwise in the usual convention)
        ' when lr is 1, G02 otherwise.
        If lr = 1 Then
            g0f = 3
        Else
            g0f = 2
        End If
        basp.Copy(pnt3)
        If ist = 1 Then
            i1 = NCKan2(jj).Kno2
            is1 = NCKan2(jj).Isw2
            ixs = NCDat(i1 - 1).Ano  'pnt3 直前の円弧番号(0の場合あり)
        Else
            i1 = NCKan(jj).Kno2
            is1 = NCKan(jj).Isw2
            ixs = NCDat(i1 + 1).Ano  'pnt3 直前の円弧番号(0の場合あり)
        End If
        ' The ハト start is an arc when its Ano is positive, and a line from NCDat otherwise. Only
        ' one of pipharc or piph is filled.
        iR = NCDat(i1).Ano
        If iR > 0 Then
            pipharc = Dat(iR).ToArc
        Else
            piph.Copy(NCDat(i1).NcLin)
        End If
        ' Main path data: the entry range i3..i5, the start and end flags ism and ie, and Mpnt3,
        ' which is the centre of the escape arc.
        i3 = NCKan(j).Kno1
        i5 = NCKan(j).Kno2
        ism = NCKan(j).Isw1
        ie = NCKan(j).Isw2
        Mpnt3 = NCKan(j).Kpt
        ii1 = NCDat(i3).Ano  '始点の円弧番号
        ji2 = NCDat(i5).Ano  '終点の円弧番号
        ii = NCDat(i3 + 1).Ano '次のデータの円弧番号
        ji1 = NCDat(i5 - 1).Ano '次のデータの円弧番号
        ' pnt3 becomes the escape target on the first main-path entry. On an arc, when ism is 1,
        ' or ism is 0 and the same arc continues at i3+1, it comes from the two intersections of
        ' line Mpnt3–centre with the arc's circle, passed through nerpt. Otherwise it is the arc's
        ' end point.
        If ii1 > 0 Then
            arcp3 = Dat(ii1).ToArc
            cr3 = arcp3.toCir
            If ism = 1 Or (ism = 0 And ii1 = ii) Then
                lnp3 = New Line(Mpnt3, arcp3.Cpt)
                lnp3.intLC(cr3, pnt3, iep)

                nerpt(Mpnt3, pnt3, iep)
            Else
                pnt3.Copy(arcp3.Ept)
            End If
        Else
            ' On a line, ism = 1 sets pnt3 from Perpen2 with Mpnt3. Any other value takes the
            ' line's end point.
            lnp3 = NCDat(i3).NcLin
            If ism = 1 Then
                lnp3.Perpen2(Mpnt3, pnt3, tmin, limit)
            Else
                pnt3.Copy(lnp3.EP)
            End If
        End If
        ' Lead-in from the ハト entry. When its arc is also the main path's end arc ji2, nothing is
        ' written here, and the loop below handles that arc from i1.
        If iR > 0 Then
            If iR <> ji2 Then
                ' The full ハト arc is written only when is1 is 1, or is1 is 0 and the neighbouring
                ' entry belongs to the same arc. Otherwise just that entry is stepped over.
                If is1 = 1 Or (is1 = 0 And iR = ixs) Then
                    sw3.WriteLine("G" & Format(pipharc.Hko, "00") & _
                                  "X" & Format(pipharc.Ept.X, "0.000") & _
                                  "Y" & Format(pipharc.Ept.Y, "0.000") & _
                                  "I" & Format(pipharc.Cpt.X - basp.X, "0.000") & _
                                  "J" & Format(pipharc.Cpt.Y - basp.Y, "0.000"))
                    ' Skips every following entry of the same arc. For example, with i1 = 5,
                    ' entries 6–7 on arc 4 and entry 8 a line, n stops at 8. If all entries up to
                    ' i5 share the arc, n ends at i5 + 1 and the loop below does not reach another
                    ' entry.
                    For n = i1 + 1 To i5
                        If NCDat(n).Ano <> iR Then Exit For
                    Next n
                    i1 = n
                Else
                    i1 = i1 + 1
                End If
            End If
        Else
            ' A ハト line is written only when is1 is 1. It is passed over when i1 is already at or
            ' beyond i3.
            If i1 < i3 Then
                If is1 = 1 Then
                    sw3.WriteLine("G01X" & Format(piph.EP.X, "0.000") & _
                                  "Y" & Format(piph.EP.Y, "0.000"))
                End If
                i1 = i1 + 1
            End If
        End If
        ' Walks entries from i1 to i5, writing each line or arc once. It always runs at least one
        ' pass, even if the lead-in moved i1 past i5.
        Do
            i6 = NCDat(i1).Ano
            If i6 > 0 Then
                arcp1 = Dat(i6).ToArc
                cr = arcp1.toCir
                ' The end arc of the main path is cut short at istp and followed by the escape
                ' arc. Ending i1 at i5 + 1 stops the loop.
                If i6 = ji2 Then
                    ' Same test as for the start, using ie and the entry before i5. When it fails,
                    ' istp is the arc's start point, so nothing is cut on this arc.
                    If ie = 1 Or (ie = 0 And ji1 = ji2) Then
                        lnp1 = New Line(Mpnt3, arcp1.Cpt)
                        lnp1.intLC(cr, istp, iep)
                        nerpt(Mpnt3, istp, iep)
                        ' When this arc is still the ハト arc, the lead-in wrote nothing and the
                        ' tool still stands at basp. The centre offset is therefore taken from
                        ' basp rather than from the arc start.
                        If i6 = iR Then
                            sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(istp.X, "0.000") & _
                                    "Y" & Format(istp.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - basp.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - basp.Y, "0.000"))
                        Else
                            sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(istp.X, "0.000") & _
                                    "Y" & Format(istp.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                        End If
                    Else
                        istp.Copy(arcp1.Spt)
                    End If
                    ' Escape arc from istp to pnt3 around Mpnt3. For example, Mpnt3 (10,5) and
                    ' istp (12,5) give I-2.000 J0.000.
                    sw3.WriteLine("G" & Format(g0f, "00") & _
                               "X" & Format(pnt3.X, "0.000") & _
                               "Y" & Format(pnt3.Y, "0.000") & _
                               "I" & Format(Mpnt3.X - istp.X, "0.000") & _
                               "J" & Format(Mpnt3.Y - istp.Y, "0.000"))  '右振逃げ

                    i1 = i5 + 1
                Else
                    ' Any other arc is written whole, from its start to its end, and then all of
                    ' its entries are skipped.
                    sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(arcp1.Ept.X, "0.000") & _
                                    "Y" & Format(arcp1.Ept.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                    For n = i1 + 1 To i5
                        If NCDat(n).Ano <> i6 Then Exit For
                    Next n
                    i1 = n
                End If
            Else
                lnp1 = NCDat(i1).NcLin
                istp.Copy(lnp1.SP)

                ' At the last entry, ie = 1 first feeds to the point Perpen2 gives from Mpnt3.
                ' Otherwise the escape arc starts from the line's start point.
                If i1 = i5 Then
                    If ie = 1 Then
                        lnp1.Perpen2(Mpnt3, istp, tmin, limit)
                        sw3.WriteLine("G01X" & Format(istp.X, "0.000") & "Y" & Format(istp.Y, "0.000"))
                    End If
                    sw3.WriteLine("G" & Format(g0f, "00") & "X" & Format(pnt3.X, "0.000") & _
                           "Y" & Format(pnt3.Y, "0.000") & _
                           "I" & Format(Mpnt3.X - istp.X, "0.000") & _
                           "J" & Format(Mpnt3.Y - istp.Y, "0.000"))
                Else
                    ' Lines before the last entry are fed to their end point, one entry per pass.
                    sw3.WriteLine("G01X" & Format(lnp1.EP.X, "0.000") & _
                            "Y" & Format(lnp1.EP.Y, "0.000"))
                End If
                i1 = i1 + 1
            End If
        Loop Until i1 > i5
    End Sub

    ''' <summary>
    ''' Mirrors NcHyotan2 but runs from the ハト entry NCKan(jj).Kno1 up to the main path's first
    ''' entry i3. Here the escape target pnt3 is worked out from the main path's last entry i5 with
    ''' flag ie. The point where the cut stops is worked out on entry i3 with flag ism.
    ''' </summary>
    Private Sub NcOut2Z(ByVal jj As Integer, ByVal j As Integer, ByRef pnt3 As Pnt)
        'NCKanの削除 NCKan(pntsave) を基にジョブを決定
        Dim i1 As Integer    'ハトの開始データ
        Dim ixs As Integer   'ハトのスタートデータの1つ後のデータ
        Dim i3 As Integer    'メインパスの始点
        Dim i5 As Integer    'メインパスの終点
        Dim iR As Integer    '現在のパスがどのハトの範囲内にいるか
        Dim is1 As Integer   'ハトの補正 左 右
        Dim ism As Integer   'メインパスの補正 左 右
        Dim ii1 As Integer   '工具データの選択条件
        Dim ii As Integer    '工具データの選択条件
        Dim ie As Integer    '工具データの選択条件
        Dim n As Integer
        Dim g0f As Integer
        Dim ji1 As Integer
        Dim ji2 As Integer

        Dim limit As Double
        Dim Mpnt3 As Pnt
        Dim tmin As Double
        Dim lnp1 As Line
        Dim lnp3 As Line

        Dim arcp1 As Arc
        Dim arcp3 As Arc

        Dim istp As New Pnt
        Dim iep As New Pnt
        Dim cr As Circle
        Dim cr3 As Circle
        Dim i6 As Integer
        Dim piph As New Line
        Dim pipharc As New Arc
        Dim basp As New Pnt
        ' G03 when lr is 1, G02 otherwise, for the escape arc.
        If lr = 1 Then
            g0f = 3
        Else
            g0f = 2
        End If
        ' Start position for the first arc's I/J. It is saved before pnt3 is replaced.
        basp.Copy(pnt3)
        i1 = NCKan(jj).Kno1  'ハトのデータをストック
        iR = NCDat(i1).Ano
        ixs = NCDat(i1 + 1).Ano  'pnt3 直前の円弧番号(0の場合あり)
        If iR > 0 Then
            pipharc = Dat(iR).ToArc
        Else
            piph.Copy(NCDat(i1).NcLin)
        End If
        is1 = NCKan(jj).Isw1
        i3 = NCKan(j).Kno1
        i5 = NCKan(j).Kno2
        ism = NCKan(j).Isw1
        ie = NCKan(j).Isw2
        Mpnt3 = NCKan(j).Kpt
        ii1 = NCDat(i3).Ano  '始点の円弧番号
        ji2 = NCDat(i5).Ano  '終点の円弧番号
        ' At i3 = 1 there is no earlier entry, so ii is set to 0. Because ii1 is positive whenever
        ' it is tested against ii, the continuing-arc case cannot hold there.
        If i3 = 1 Then
            ii = 0
        Else
            ii = NCDat(i3 - 1).Ano '次のデータの円弧番号
        End If
        ji1 = NCDat(i5 + 1).Ano '次のデータの円弧番号
        ' Escape target on the end entry i5. For an arc it uses the centre line intersection when
        ' ie is 1, or when the arc continues at i5 + 1; otherwise the arc end. For a line it uses
        ' Perpen2 when ie is 1; otherwise the line end.
        If ji2 > 0 Then
            arcp3 = Dat(ji2).ToArc
            cr3 = arcp3.toCir
            If ie = 1 Or (ie = 0 And ji2 = ji1) Then
                lnp3 = New Line(Mpnt3, arcp3.Cpt)
                lnp3.intLC(cr3, pnt3, iep)
                nerpt(Mpnt3, pnt3, iep)
            Else
                pnt3.Copy(arcp3.Ept)
            End If
        Else
            lnp3 = NCDat(i5).NcLin

            If ie = 1 Then
                lnp3.Perpen2(Mpnt3, pnt3, tmin, limit)
            Else
                pnt3.Copy(lnp3.EP)
            End If
        End If

        ' Lead-in from the ハト entry. If its arc is the arc of i3, it is left for the loop below.
        If iR > 0 Then
            If iR <> ii1 Then
                If is1 = 1 Or (is1 = 0 And iR = ixs) Then
                    sw3.WriteLine("G" & Format(pipharc.Hko, "00") & _
                                  "X" & Format(pipharc.Ept.X, "0.000") & _
                                  "Y" & Format(pipharc.Ept.Y, "0.000") & _
                                  "I" & Format(pipharc.Cpt.X - basp.X, "0.000") & _
                                  "J" & Format(pipharc.Cpt.Y - basp.Y, "0.000"))
                    ' Jumps past the other entries of the ハト arc, stopping at i3 + 1 at most.
                    For n = i1 + 1 To i3
                        If NCDat(n).Ano <> iR Then Exit For
                    Next n
                    i1 = n
                Else
                    i1 = i1 + 1
                End If
            End If
        Else
            If i1 < i3 Then
                If is1 = 1 Then
                    sw3.WriteLine("G01X" & Format(piph.EP.X, "0.000") & _
                                  "Y" & Format(piph.EP.Y, "0.000"))
                End If
                i1 = i1 + 1
            End If
        End If

        ' Same walk as in NcHyotan2, but bounded by i3. The entry with arc ii1 or the line at
        ' index i3 is cut and then closed with the escape arc.
        Do
            i6 = NCDat(i1).Ano
            If i6 > 0 Then
                arcp1 = Dat(i6).ToArc
                cr = arcp1.toCir
                If i6 = ii1 Then
                    ' Cut point on the start arc when ism is 1, or when the arc also covers the
                    ' entry before i3. Otherwise the arc's start point.
                    If ism = 1 Or (ism = 0 And ii1 = ii) Then
                        lnp1 = New Line(Mpnt3, arcp1.Cpt)
                        lnp1.intLC(cr, istp, iep)
                        nerpt(Mpnt3, istp, iep)
                        If i6 = iR Then
                            sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                "X" & Format(istp.X, "0.000") & _
                                "Y" & Format(istp.Y, "0.000") & _
                                "I" & Format(arcp1.Cpt.X - basp.X, "0.000") & _
                                "J" & Format(arcp1.Cpt.Y - basp.Y, "0.000"))
                        Else
                            sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(istp.X, "0.000") & _
                                    "Y" & Format(istp.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                        End If
                    Else
                        istp.Copy(arcp1.Spt)
                    End If
                    ' Escape arc centred on Mpnt3, from istp to pnt3. i3 + 1 then ends the loop.
                    sw3.WriteLine("G" & Format(g0f, "00") & _
                      "X" & Format(pnt3.X, "0.000") & _
                      "Y" & Format(pnt3.Y, "0.000") & _
                      "I" & Format(Mpnt3.X - istp.X, "0.000") & _
                      "J" & Format(Mpnt3.Y - istp.Y, "0.000"))
                    i1 = i3 + 1
                Else
                    sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(arcp1.Ept.X, "0.000") & _
                                    "Y" & Format(arcp1.Ept.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                    For n = i1 + 1 To i3
                        If NCDat(n).Ano <> i6 Then Exit For
                    Next n
                    i1 = n
                End If
            Else
                lnp1 = NCDat(i1).NcLin
                istp.Copy(lnp1.SP)
                ' At entry i3, ism = 1 adds a feed to the Perpen2 point before the escape arc.
                If i1 = i3 Then
                    If ism = 1 Then
                        lnp1.Perpen2(Mpnt3, istp, tmin, limit)
                        sw3.WriteLine("G01X" & Format(istp.X, "0.000") & "Y" & Format(istp.Y, "0.000"))
                    End If
                    sw3.WriteLine("G" & Format(g0f, "00") & "X" & Format(pnt3.X, "0.000") & _
                           "Y" & Format(pnt3.Y, "0.000") & _
                           "I" & Format(Mpnt3.X - istp.X, "0.000") & _
                           "J" & Format(Mpnt3.Y - istp.Y, "0.000"))
                Else
                    sw3.WriteLine("G01X" & Format(lnp1.EP.X, "0.000") & _
                            "Y" & Format(lnp1.EP.Y, "0.000"))
                End If
                i1 = i1 + 1
            End If
        Loop Until i1 > i3


    End Sub
    ''' <summary>
    ''' Writes the ハト lead-in and then every entry up to, but not including, ia2, with no escape
    ''' arc. pnt3 follows the tool: it is the incoming start point and is updated after each block.
    ''' The walk also stops at the first arc whose number equals the arc of entry ia2.
    ''' </summary>
    Private Sub NcOut2W(ByVal jj As Integer, ByVal ia2 As Integer, ByRef pnt3 As Pnt)
        'NCKanの削除 NCKan(pntsave) を基にジョブを決定
        Dim i1 As Integer    'ハトの開始データ
        Dim ixs As Integer   'ハトのスタートデータの1つ後のデータ
        Dim i5 As Integer    'メインパスの終点
        Dim iR As Integer    '現在のパスがどのハトの範囲内にいるか
        Dim is1 As Integer   'ハトの補正 左 右
        Dim i As Integer
        Dim ji2 As Integer
        Dim lnp1 As Line
        Dim arcp1 As Arc
        Dim piph As New Line
        Dim pipharc As New Arc

        i1 = NCKan(jj).Kno1  'ハトのデータをストック
        iR = NCDat(i1).Ano
        ixs = NCDat(i1 + 1).Ano  'pnt3 直前の円弧番号(0の場合あり)
        ' As in the other writers, an arc start fills pipharc and a line start fills piph.
        If iR > 0 Then
            pipharc = Dat(iR).ToArc
        Else
            piph.Copy(NCDat(i1).NcLin)
        End If
        is1 = NCKan(jj).Isw1
        ' i5 here holds the arc number of entry ia2, not an entry index. It is 0 when that entry
        ' is a line, and then the arc test below never matches.
        i5 = NCDat(ia2).Ano  'メインパスのデータをストック
        If iR > 0 Then
            ' If the ハト arc is the arc of ia2, nothing is written and i1 stays put. The loop then
            ' meets that arc first and exits at once.
            If iR <> i5 Then
                If is1 = 1 Or (is1 = 0 And iR = ixs) Then
                    sw3.WriteLine("G" & Format(pipharc.Hko, "00") & _
                                  "X" & Format(pipharc.Ept.X, "0.000") & _
                                  "Y" & Format(pipharc.Ept.Y, "0.000") & _
                                  "I" & Format(pipharc.Cpt.X - pnt3.X, "0.000") & _
                                  "J" & Format(pipharc.Cpt.Y - pnt3.Y, "0.000"))
                    pnt3.Copy(pipharc.Ept)
                    For i = i1 + 1 To ia2
                        If NCDat(i).Ano <> iR Then Exit For
                    Next i
                    i1 = i
                Else
                    i1 = i1 + 1
                End If
            End If
        Else
            If i1 < ia2 Then
                If is1 = 1 Then
                    sw3.WriteLine("G01X" & Format(piph.EP.X, "0.000") & _
                                  "Y" & Format(piph.EP.Y, "0.000"))
                    pnt3.Copy(piph.EP)
                End If
                i1 = i1 + 1
            End If
        End If
        ' Only entries before ia2 are written. When the lead-in has already reached ia2, the loop
        ' is skipped.
        If i1 < ia2 Then
            Do
                ji2 = NCDat(i1).Ano
                If ji2 > 0 Then
                    If i5 = ji2 Then Exit Do
                    arcp1 = Dat(ji2).ToArc
                    sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(arcp1.Ept.X, "0.000") & _
                                    "Y" & Format(arcp1.Ept.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                    pnt3.Copy(arcp1.Ept)
                    ' Entries of one arc are skipped up to ia2 at most. For example, entries 3–4
                    ' on one arc with ia2 = 6 leave i1 at 5.
                    For i = i1 + 1 To ia2
                        If NCDat(i).Ano <> ji2 Then Exit For
                    Next i
                    i1 = i
                Else
                    lnp1 = NCDat(i1).NcLin
                    sw3.WriteLine("G01X" & Format(lnp1.EP.X, "0.000") & _
                                  "Y" & Format(lnp1.EP.Y, "0.000"))
                    pnt3.Copy(lnp1.EP)
                    i1 = i1 + 1
                End If
            Loop Until i1 > ia2 - 1
        End If

    End Sub

    ''' <summary>
    ''' Step-down cutting. For each Z level from Zvalue - Zpitch down to Zvalue - Zdepth, it plunges
    ''' at pntS and then copies temp.nc into sw between addMid and addMid2.
    ''' </summary>
    Private Sub NcZkirikomi(ByVal pntS As Pnt)
        Dim zmin As Double
        Dim zmax As Double
        Dim mzi As Integer
        ' zmax is the final depth and zmin the first level. A pitch deeper than the total depth is
        ' clamped, so only one pass is made. A negative Zdepth makes zmax above zmin, and only the
        ' final retract is written.
        zmax = Zvalue - Zdepth
        zmin = Zvalue - Zpitch
        If zmin < zmax Then zmin = zmax
        mzi = 0
        Do While zmax <= zmin
            sw.WriteLine("( ---- Z " & Format(zmin, "0.000") & " ---)")
            ' The first level moves rapidly to pntS and to ZFchange above the level, then feeds
            ' down.
            If mzi = 0 Then
                sw.WriteLine("G00X" & Format(pntS.X, "0.000") & "Y" & Format(pntS.Y, "0.000"))
                sw.WriteLine("G00Z" & Format(zmin + ZFchange, "0.000"))
                sw.WriteLine("G01Z" & Format(zmin, "0.000"))
                mzi = 1
            Else
                ' On later levels, Agaru retracts to RapidZ and repeats the approach. Otherwise
                ' the tool feeds straight to pntS at the new depth in one block.
                If Agaru = True Then
                    sw.WriteLine("G00Z" & Format(RapidZ, "0.000"))
                    sw.WriteLine("G00X" & Format(pntS.X, "0.000") & "Y" & Format(pntS.Y, "0.000"))
                    sw.WriteLine("G00Z" & Format(zmin + ZFchange, "0.000"))
                    sw.WriteLine("G01Z" & Format(zmin, "0.000"))
                Else
                    sw.WriteLine("G01X" & Format(pntS.X, "0.000") & "Y" & Format(pntS.Y, "0.000") & "Z" & Format(zmin, "0.000"))
                End If
            End If

            addMid()
            ' The file is reopened for each level, so the same contents are written again at every
            ' depth.
            sr3 = New StreamReader(Curdr & "\temp.nc")
            Dim temp As String
            ' 行を取り込む
            Do
                temp = sr3.ReadLine()
                If temp Is Nothing Then
                    Exit Do
                Else
                    sw.WriteLine(temp)
                End If
            Loop Until temp Is Nothing
            sr3.Close()
            addMid2()
            ' Next level. For example, Zvalue 0, Zdepth 5 and Zpitch 2 give levels -2, -4 and then
            ' -5, because a remaining 1 is less than the pitch. After the level equal to zmax, one
            ' more step drops below zmax and ends the loop.
            If zmin - zmax > Zpitch Then
                zmin = zmin - Zpitch
            ElseIf zmin = zmax Then
                zmin = zmin - Zpitch
            Else
                zmin = zmax
            End If
        Loop
        ' Retracts to RapidZ once all levels are cut.
        sw.WriteLine("G00Z" & Format(RapidZ, "0.000"))
    End Sub

    ''' <summary>
    ''' Writes entries from j up to j2 - 1 to sw3, stopping early at an arc whose number is arcflg2.
    ''' pntX follows the tool and ends at the last point written.
    ''' </summary>
    Private Sub NcOut00Y(ByVal j As Integer, ByVal j2 As Integer, ByRef pntX As Pnt, ByVal arcflg2 As Integer)
        Dim l As Integer
        Dim n As Integer
        Dim lnp1 As Line
        Dim ipp1 As Integer
        Dim arcr1 As Arc

        ' Do…Loop Until runs at least once, so entry j is looked at even when j is not below j2.
        l = j
        Do
            ipp1 = NCDat(l).Ano
            If ipp1 > 0 Then
                If ipp1 = arcflg2 Then Exit Do
                arcr1 = Dat(ipp1).ToArc
                ' Only an arc at the first entry takes its centre offset from pntX. Later arcs
                ' start where the previous block ended, so their own start point is used.
                If l = j Then
                    sw3.WriteLine("G" & Format(arcr1.Hko, "00") & _
                        "X" & Format(arcr1.Ept.X, "0.000") & _
                        "Y" & Format(arcr1.Ept.Y, "0.000") & _
                        "I" & Format(arcr1.Cpt.X - pntX.X, "0.000") & _
                        "J" & Format(arcr1.Cpt.Y - pntX.Y, "0.000"))
                Else
                    sw3.WriteLine("G" & Format(arcr1.Hko, "00") & _
                        "X" & Format(arcr1.Ept.X, "0.000") & _
                        "Y" & Format(arcr1.Ept.Y, "0.000") & _
                        "I" & Format(arcr1.Cpt.X - arcr1.Spt.X, "0.000") & _
                        "J" & Format(arcr1.Cpt.Y - arcr1.Spt.Y, "0.000"))
                End If
                pntX.Copy(arcr1.Ept)
                ' Skips the remaining entries of the same arc, up to j2 at most.
                For n = l + 1 To j2
                    If NCDat(n).Ano <> ipp1 Then Exit For
                Next n
                l = n
            Else
                ' Compares the fixed j, not l. When the range is a single entry and that entry is
                ' a line, nothing is written.
                If j = j2 Then Exit Do
                lnp1 = NCDat(l).NcLin
                sw3.WriteLine("G01X" & Format(lnp1.EP.X, "0.000") & _
                            "Y" & Format(lnp1.EP.Y, "0.000"))
                pntX.Copy(lnp1.EP)
                l = l + 1
            End If
        Loop Until l > j2 - 1

    End Sub
    ''' <summary>
    ''' Like NcOut2Z, but the ハト start is the entry index jj itself. Its lead-in line or arc is
    ''' written without the is1 test. The path runs up to the main path's first entry i3. pnt3
    ''' returns the escape target on the main path's last entry i5.
    ''' </summary>
    Private Sub NcOut2Y(ByVal jj As Integer, ByVal j As Integer, ByRef pnt3 As Pnt)
        'NCKanの削除 NCKan(pntsave) を基にジョブを決定
        Dim i1 As Integer    'ハトの開始データ
        Dim i3 As Integer    'メインパスの始点
        Dim i5 As Integer    'メインパスの終点
        Dim ism As Integer   'メインパスの補正 左 右
        Dim ii1 As Integer   '工具データの選択条件
        Dim ii As Integer    '工具データの選択条件
        Dim ie As Integer    '工具データの選択条件
        Dim n As Integer
        Dim g0f As Integer
        Dim ji1 As Integer
        Dim ji2 As Integer

        Dim limit As Double
        Dim Mpnt3 As Pnt
        Dim tmin As Double
        Dim lnp1 As Line
        Dim lnp3 As Line

        Dim arcp1 As Arc
        Dim arcp3 As Arc

        Dim istp As New Pnt
        Dim iep As New Pnt
        Dim cnt As Integer
        Dim cr As Circle
        Dim cr3 As Circle
        Dim i6 As Integer
        Dim piph As New Line
        Dim pipharc As New Arc
        Dim basp As New Pnt
        ' G03 when lr is 1, G02 otherwise, for the escape arc.
        If lr = 1 Then
            g0f = 3
        Else
            g0f = 2
        End If
        ' Start position for the I/J of the first arc written.
        basp.Copy(pnt3)
        'ハトのデータをストック
        i6 = NCDat(jj).Ano
        i1 = jj
        If i6 > 0 Then
            pipharc = Dat(i6).ToArc
        Else
            piph.Copy(NCDat(i1).NcLin)
        End If
        'メインパスのデータをストック
        i3 = NCKan(j).Kno1
        i5 = NCKan(j).Kno2

        ism = NCKan(j).Isw1

        ie = NCKan(j).Isw2
        Mpnt3 = NCKan(j).Kpt


        ii1 = NCDat(i3).Ano
        ji2 = NCDat(i5).Ano
        ' With i3 = 1 there is no earlier entry, so the continuing-arc test on the start arc stays
        ' false.
        If i3 = 1 Then
            ii = 0
        Else
            ii = NCDat(i3 - 1).Ano
        End If
        ji1 = NCDat(i5 + 1).Ano

        ' Escape target on entry i5, chosen by ie and by whether the arc continues at i5 + 1. This
        ' is the same rule as in NcOut2Z.
        If ji2 > 0 Then
            arcp3 = Dat(ji2).ToArc
            cr3 = arcp3.toCir
            If ie = 1 Or (ie = 0 And ji2 = ji1) Then
                lnp3 = New Line(Mpnt3, arcp3.Cpt)
                lnp3.intLC(cr3, pnt3, iep)
                nerpt(Mpnt3, pnt3, iep)
            Else
                pnt3.Copy(arcp3.Ept)
            End If
        Else
            lnp3 = NCDat(i5).NcLin
            If ie = 1 Then
                lnp3.Perpen2(Mpnt3, pnt3, tmin, limit)
            Else
                pnt3.Copy(lnp3.EP)
            End If
        End If


        ' The ハト arc is written whole unless it is the main path's start arc, which the loop cuts
        ' instead.
        If i6 > 0 Then
            If i6 <> ii1 Then
                sw3.WriteLine("G" & Format(pipharc.Hko, "00") & _
                              "X" & Format(pipharc.Ept.X, "0.000") & _
                              "Y" & Format(pipharc.Ept.Y, "0.000") & _
                              "I" & Format(pipharc.Cpt.X - basp.X, "0.000") & _
                              "J" & Format(pipharc.Cpt.Y - basp.Y, "0.000"))
                For n = i1 + 1 To i3
                    If NCDat(n).Ano <> i6 Then Exit For
                Next n
                i1 = n
            End If
        Else
            ' A ハト line is fed to its end only when it lies before i3.
            If i1 < i3 Then
                sw3.WriteLine("G01X" & Format(piph.EP.X, "0.000") & _
                              "Y" & Format(piph.EP.Y, "0.000"))
                i1 = i1 + 1
            End If
        End If

        ' cnt holds each entry's arc number (0 for a line). It is compared with ii1 to find the
        ' start arc that ends the walk.
        Do
            cnt = NCDat(i1).Ano
            If cnt > 0 Then
                arcp1 = Dat(cnt).ToArc
                cr = arcp1.toCir
                If cnt = ii1 Then
                    If ism = 1 Or (ism = 0 And ii1 = ii) Then
                        lnp1 = New Line(Mpnt3, arcp1.Cpt)
                        lnp1.intLC(cr, istp, iep)
                        nerpt(Mpnt3, istp, iep)
                        ' When the start arc is also the ハト arc, no lead-in was written, so the
                        ' offset comes from basp.
                        If cnt = i6 Then
                            sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                "X" & Format(istp.X, "0.000") & _
                                "Y" & Format(istp.Y, "0.000") & _
                                "I" & Format(arcp1.Cpt.X - basp.X, "0.000") & _
                                "J" & Format(arcp1.Cpt.Y - basp.Y, "0.000"))
                        Else
                            sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(istp.X, "0.000") & _
                                    "Y" & Format(istp.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                        End If
                    Else
                        istp.Copy(arcp1.Spt)
                    End If
                    ' Escape arc around Mpnt3 from istp to pnt3. Setting i1 to i3 + 1 stops the
                    ' loop.
                    sw3.WriteLine("G" & Format(g0f, "00") & _
                               "X" & Format(pnt3.X, "0.000") & _
                               "Y" & Format(pnt3.Y, "0.000") & _
                               "I" & Format(Mpnt3.X - istp.X, "0.000") & _
                               "J" & Format(Mpnt3.Y - istp.Y, "0.000"))  '右振逃げ
                    i1 = i3 + 1
                Else
                    sw3.WriteLine("G" & Format(arcp1.Hko, "00") & _
                                    "X" & Format(arcp1.Ept.X, "0.000") & _
                                    "Y" & Format(arcp1.Ept.Y, "0.000") & _
                                    "I" & Format(arcp1.Cpt.X - arcp1.Spt.X, "0.000") & _
                                    "J" & Format(arcp1.Cpt.Y - arcp1.Spt.Y, "0.000"))
                    For n = i1 + 1 To i3
                        If NCDat(n).Ano <> cnt Then Exit For
                    Next n
                    i1 = n
                End If
            Else
                lnp1 = NCDat(i1).NcLin
                istp.Copy(lnp1.SP)
                ' At entry i3, ism = 1 first feeds to the Perpen2 point and then writes the escape
                ' arc.
                If i1 = i3 Then
                    If ism = 1 Then
                        lnp1.Perpen2(Mpnt3, istp, tmin, limit)
                        sw3.WriteLine("G01X" & Format(istp.X, "0.000") & _
                                      "Y" & Format(istp.Y, "0.000"))
                    End If
                    sw3.WriteLine("G" & Format(g0f, "00") & _
                                  "X" & Format(pnt3.X, "0.000") & _
                                  "Y" & Format(pnt3.Y, "0.000") & _
                                  "I" & Format(Mpnt3.X - istp.X, "0.000") & _
                                  "J" & Format(Mpnt3.Y - istp.Y, "0.000"))
                Else
                    sw3.WriteLine("G01X" & Format(lnp1.EP.X, "0.000") & _
                                  "Y" & Format(lnp1.EP.Y, "0.000"))
                End If
                i1 = i1 + 1
            End If
        Loop Until i1 > i3


    End Sub


    ''' <summary>
    ''' Lets the user pick the NC data file. The dialog starts from the current text, and cancelling
    ''' leaves both text boxes unchanged.
    ''' </summary>
    Private Sub btnSelF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelF.Click
        OpenFileDialog1.FileName = txtNCdata.Text
        If OpenFileDialog1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        txtNCdata.Text = OpenFileDialog1.FileName

        ' The folder box is filled only when DirChkBox is ticked.
        If DirChkBox.Checked = True Then
            Dim fn As String
            Dim ipos As Integer

            fn = txtNCdata.Text
            ' FileName is a full path, so the folder is everything before the last \ (/ under Mono),
            ' without it. For example, D:\jobs\a.nc gives D:\jobs.
            ipos = fn.LastIndexOfAny("\/".ToCharArray())
            txtDir.Text = fn.Substring(0, ipos)
        End If
    End Sub


End Class
