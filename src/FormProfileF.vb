' Lets the user enter a 2D cutting profile as grid rows, turns each row into one point, and writes
' the points out as a file of lines and arcs. analysis2 reads the grid row by row and checks the
' numbers. It derives each point from direct, angle-based or intersecting coordinates and stores
' it in the shared 1-based arrays Xvv, Yvv and Rvv, with the count in Num. btnExe_Click then walks
' those arrays and writes straight segments and corner arcs, while btnEdit_Click rebuilds the grid
' from the same arrays after mirroring, reversing, moving or rotating. The saved data file, the
' startup state and the undo backup all store grid rows in one pipe-separated text format.
Imports UserMath.bpoint
Imports UserMath.Vector
Public Class FormProfileF
    ''' <summary>
    ''' Per-row cell text buffers used by every grid loop in the form. They also serve as the copy
    ''' buffer for btnCopy_Click and btnPaste_Click, so any later analysis, save or backup
    ''' overwrites what was copied.
    ''' </summary>
    Dim txtNo As String     ' Textboxの値
    Dim txtXV As String     ' Textboxの値
    Dim txtYV As String     ' Textboxの値
    Dim txtCorner As String ' Textboxの値
    Dim txtBX As String     ' Textboxの値
    Dim txtBY As String   ' Textboxの値
    Dim txtAng As String    ' Textboxの値
    Dim txtBXV As String     ' Textboxの値
    Dim txtBYV As String     ' Textboxの値
    Dim txtTYPE As String     ' Textboxの値
    Dim txtAng2 As String     ' Textboxの値
    ''' <summary>
    ''' Output path joined from the folder and file boxes by analysis. btnExe_Click opens it for
    ''' writing only after analysis has succeeded.
    ''' </summary>
    Private FilePath As String
    ''' <summary>
    ''' Cell colors saved at CellBeginEdit so that CellEndEdit can put them back after the edit
    ''' highlight.
    ''' </summary>
    Private OrgColorF As System.Drawing.Color
    Private OrgColorB As System.Drawing.Color
    ''' <summary>
    ''' Requires both a folder and a file name before any grid work is done, then hands over to
    ''' analysis2. ist is passed through and only controls the final row-count message.
    ''' </summary>
    Private Function analysis(ByVal ist As Integer) As Boolean
        'ディレクトリとファイルの入力があるかどうかのチェック
        If txtDir.Text = "" Or txtFile.Text = "" Then
            If English = True Then
                MessageBox.Show("There is no Holder or File name.", "Error!")
            Else
                MessageBox.Show("ディレクトリまたはファイル名がありません。", "エラー！")
            End If
            Return False
        End If
        FilePath = txtDir.Text + "\" + txtFile.Text
        If analysis2(ist) = False Then GoTo sk1
        Return True
sk1:
        Return False
    End Function
    ''' <summary>
    ''' Converts each grid row before the first blank one into one profile point in Xvv, Yvv and Rvv
    ''' (1-based, count in Num). It writes a type code to column 10 that records which input
    ''' combination produced the point. Returns False with a message at the first invalid row;
    ''' points stored before that row stay in the arrays.
    ''' </summary>
    Private Function analysis2(ByVal ist As Integer) As Boolean
        '数値チェック込みで、列データの長さを取得する。
        '数値でないところがあればエラー終了。
        Dim baseY, baseX As Double
        Dim lx1, ly1 As Double
        Dim I As Integer
        Dim ax1, ay1, CRD As Double
        Dim Cp As Pnt
        ' Ln1, Ln2 and Cp are used only for the type-9 intersection of two angled lines.
        Dim Ln1, Ln2 As Line
        Dim ist2 As Integer, sg1, sg2 As Double
        Dim Angle2, bxx, byy, pix2, bah2 As Double
        Dim Alpha As Double

        Cp = New Pnt

        ' Num restarts at 0 and is incremented before each store, so the points occupy indices 1
        ' to Num.
        Num = 0
        Num2 = DataGridView1.RowCount
        For I = 0 To Num2 - 1
            ' Empty cells yield Nothing, and VB string comparison treats Nothing as equal to "",
            ' so the empty checks below also cover cells that were never touched.
            txtNo = CType(DataGridView1(0, I).Value, String)
            txtXV = CType(DataGridView1(1, I).Value, String)
            txtYV = CType(DataGridView1(2, I).Value, String)
            txtCorner = CType(DataGridView1(3, I).Value, String)
            txtBX = CType(DataGridView1(4, I).Value, String)
            txtBY = CType(DataGridView1(5, I).Value, String)
            txtAng = CType(DataGridView1(6, I).Value, String)
            txtBXV = CType(DataGridView1(7, I).Value, String)
            txtBYV = CType(DataGridView1(8, I).Value, String)
            txtAng2 = CType(DataGridView1(9, I).Value, String)
            txtTYPE = CType(DataGridView1(10, I).Value, String)
            ' A row with no main X, main Y, base X, base Y or angle ends the list. Rows after it
            ' are ignored even if they are filled.
            If txtXV = "" And txtYV = "" And txtBX = "" And txtBY = "" And txtAng = "" Then Exit For
            ' Column 0 and the type column are not checked, because this method rewrites both of
            ' them.
            For Each txtV As String In New String() {txtXV, txtYV, txtCorner, txtBX, txtBY, txtAng, txtBXV, txtBYV, txtAng2}
                If txtV <> "" And Not IsNumeric(txtV) Then
                    If English = True Then
                        MsgBox("No." & (I + 1) & "  There is a value that is not a number.", MsgBoxStyle.OkOnly, "Error!")
                    Else
                        MsgBox((I + 1) & " 行目に数値でない値があります。", MsgBoxStyle.OkOnly, "エラー！")
                    End If
                    Return False
                End If
            Next
            ' A blank corner R becomes 0, which btnExe_Click writes as a sharp corner.
            If txtCorner = "" Then
                CRD = 0
            Else
                CRD = CType(txtCorner, Double)
            End If
            ' Renumbers column 0 from 1, so inserted or reordered rows get consecutive numbers.
            DataGridView1(0, I).Value = I + 1
            ' Type 1: both main coordinates are given. Base, angle and sub values on the row are
            ' ignored; for example, X 12, Y 3 and R 2 store point (12, 3) with corner radius 2.
            If txtXV <> "" And txtYV <> "" Then
                DataGridView1(10, I).Value = 1

                Num = Num + 1
                Xvv(Num) = CType(txtXV, Double)
                Yvv(Num) = CType(txtYV, Double)
                Rvv(Num) = CRD
            Else
                ' Every other row needs the base point and the angle. Together they define a
                ' reference line through (Base X, Base Y) at Angle degrees.
                If txtBX = "" Or txtBY = "" Or txtAng = "" Then
                    '座標Ｘかつ座標ｙである。
                    If English = True Then
                        MsgBox("There is no value.", MsgBoxStyle.OkOnly, "Error!")
                    Else
                        MsgBox("主座標も補助座標もありません。", MsgBoxStyle.OkOnly, "エラー！")
                    End If
                    Return False
                End If
                baseX = CType(txtBX, Double)
                baseY = CType(txtBY, Double)
                bah2 = CType(txtAng, Double)
                ' Angles are entered in degrees and converted to radians for the trigonometric
                ' calls.
                pix2 = bah2 * Math.PI / 180
                '主座標Ｘがあり、主座標Ｙがない時
                If txtXV <> "" And txtYV = "" Then
                    ' With only X known, Y comes from the reference line: Y = (X -
                    ' baseX)·tan(angle) + baseY.
                    ax1 = CType(txtXV, Double)
                    '副座標もない時
                    If txtBXV = "" And txtBYV = "" Then
                        ' Type 2 example: base (10, 5), angle 45 and X 20 give Y = (20 - 10)·1 + 5
                        ' = 15.
                        DataGridView1(10, I).Value = 2
                        Num = Num + 1
                        Xvv(Num) = ax1
                        Yvv(Num) = (ax1 - baseX) * Math.Tan(pix2) + baseY
                        Rvv(Num) = CRD
                        GoTo sk10
                    End If
                    '副座標Ｙのみの時
                    If txtBXV = "" And txtBYV <> "" Then
                        bxx = 0
                        byy = CType(txtBYV, Double)
                        ' Type 5: Sub Y shifts the base point sideways by byy (the vector (0, byy)
                        ' rotated by the angle), so the point lies on a parallel line. Example:
                        ' base (0, 0), angle 0, Sub Y 3 and X 4 give base (0, 3) and Y = 3.
                        baseX = baseX + bxx * Math.Cos(pix2) - byy * Math.Sin(pix2)
                        baseY = baseY + bxx * Math.Sin(pix2) + byy * Math.Cos(pix2)
                        DataGridView1(10, I).Value = 5
                        Num = Num + 1
                        Xvv(Num) = ax1
                        Yvv(Num) = (ax1 - baseX) * Math.Tan(pix2) + baseY
                        Rvv(Num) = CRD
                        GoTo sk10
                    End If
                    '副座標Ｘのみの時
                    If txtBXV <> "" And txtBYV = "" Then
                        bxx = CType(txtBXV, Double)
                        byy = 0
                        ' Sub X moves the base point along the line by bxx. The angle is then
                        ' turned by -90 degrees, so the point lies on the perpendicular to the
                        ' reference line through the moved point.
                        baseX = baseX + bxx * Math.Cos(pix2) - byy * Math.Sin(pix2)
                        baseY = baseY + bxx * Math.Sin(pix2) + byy * Math.Cos(pix2)
                        pix2 = pix2 - Math.PI / 2
                        DataGridView1(10, I).Value = 7
                        Num = Num + 1
                        Xvv(Num) = ax1
                        Yvv(Num) = (ax1 - baseX) * Math.Tan(pix2) + baseY
                        Rvv(Num) = CRD
                        GoTo sk10
                    End If
                    ' Reached only when both Sub X and Sub Y are filled, a combination this branch
                    ' does not accept.
                    If English = True Then
                        MsgBox("Data type is unknown.", MsgBoxStyle.OkOnly, "Error!")
                    Else
                        MsgBox("データのタイプが決まりません。", MsgBoxStyle.OkOnly, "エラー！")
                    End If
                    Return False
                End If
                '主座標Ｘがなく、主座標Ｙがある時
                If txtXV = "" And txtYV <> "" Then
                    ' With only Y known, X is solved from the same line: X = baseX + (Y - baseY) /
                    ' tan(angle).
                    ay1 = CType(txtYV, Double)
                    '副座標もない時
                    If txtBXV = "" And txtBYV = "" Then
                        ' Type 3 example: base (0, 0), angle 45 and Y 6 give X = 0 + 6 / 1 = 6.
                        DataGridView1(10, I).Value = 3
                        Num = Num + 1
                        Xvv(Num) = baseX + (ay1 - baseY) / Math.Tan(pix2)
                        Yvv(Num) = ay1
                        Rvv(Num) = CRD
                        GoTo sk10
                    End If
                    '副座標Ｙのみの時
                    If txtBXV = "" And txtBYV <> "" Then
                        bxx = 0
                        byy = CType(txtBYV, Double)
                        ' Type 6: the base point gets the same sideways shift as in type 5, then X
                        ' is solved on the shifted line.
                        baseX = baseX + bxx * Math.Cos(pix2) - byy * Math.Sin(pix2)
                        baseY = baseY + bxx * Math.Sin(pix2) + byy * Math.Cos(pix2)
                        DataGridView1(10, I).Value = 6
                        Num = Num + 1
                        Xvv(Num) = baseX + (ay1 - baseY) / Math.Tan(pix2)
                        Yvv(Num) = ay1
                        Rvv(Num) = CRD
                        GoTo sk10
                    End If
                    '副座標Ｘのみの時
                    If txtBXV <> "" And txtBYV = "" Then
                        bxx = CType(txtBXV, Double)
                        byy = 0
                        ' Type 8 example: base (0, 0), angle 0, Sub X 5 and Y 3 give base (5, 0)
                        ' and an angle of -90. The tangent there is huge, so X = 5 + 3 / tan ≈ 5,
                        ' a point on the vertical line x = 5.
                        baseX = baseX + bxx * Math.Cos(pix2) - byy * Math.Sin(pix2)
                        baseY = baseY + bxx * Math.Sin(pix2) + byy * Math.Cos(pix2)
                        pix2 = pix2 - Math.PI / 2
                        DataGridView1(10, I).Value = 8
                        Num = Num + 1
                        Xvv(Num) = baseX + (ay1 - baseY) / Math.Tan(pix2)
                        Yvv(Num) = ay1
                        Rvv(Num) = CRD
                        GoTo sk10
                    End If
                    ' As in the X-only branch, a row with both sub values filled is rejected.
                    If English = True Then
                        MsgBox("Data type is unknown.", MsgBoxStyle.OkOnly, "Error!")
                    Else
                        MsgBox("データのタイプが決まりません。", MsgBoxStyle.OkOnly, "エラー！")
                    End If
                    Return False
                End If
                '
                '座標Ｘ，ｙが無い時
                If txtXV = "" And txtYV = "" Then
                    '副座標ｘ，ｙが無い時
                    If txtBXV = "" Or txtBYV = "" Then
                        '角度，差も無い
                        If English = True Then
                            MsgBox("There is no Angle Coordinata.", MsgBoxStyle.OkOnly, "Error!")
                        Else
                            MsgBox("角度座標Ｘ，Ｙがありません。", MsgBoxStyle.OkOnly, "エラー！")
                        End If
                        Return False
                    End If
                    '
                    bxx = CType(txtBXV, Double)
                    byy = CType(txtBYV, Double)
                    ' Num is advanced before the type-9 checks. A failed check returns False, so
                    ' that count is never used.
                    Num = Num + 1
                    '角度座標2がある時
                    If txtAng2 <> "" Then
                        ' Type 9: the point is where the reference line crosses a second line
                        ' through (Sub X, Sub Y) at Angle2 degrees.
                        DataGridView1(10, I).Value = 9
                        Angle2 = CType(txtAng2, Double)
                        Alpha = Angle2 * Math.PI / 180

                        ' Angles under 1 degree apart are rejected before intersecting, since such
                        ' nearly parallel lines would meet far away or not at all. The comparison
                        ' uses the degree values as entered.
                        If Math.Abs(bah2 - Angle2) < 1 Then
                            If English = True Then
                                MsgBox("Difference of Angle1 and Angle2 is less than 1 degree.", MsgBoxStyle.OkOnly, "Error!")
                            Else
                                MsgBox("角度と角度２の差が１度より小さいです。", MsgBoxStyle.OkOnly, "エラー！")
                            End If
                            Return False
                        End If
                        ' Each line gets a second point 100 units further in X along its slope.
                        ' Only the direction matters to the intersection.
                        lx1 = baseX + 100
                        ly1 = baseY + 100 * Math.Tan(pix2)
                        Ln1 = New Line(baseX, baseY, lx1, ly1)
                        lx1 = bxx + 100
                        ly1 = byy + 100 * Math.Tan(Alpha)
                        Ln2 = New Line(bxx, byy, lx1, ly1)
                        ' Intsec fills Cp with the crossing point. An ist2 of 0 is treated as no
                        ' intersection and reported with the same angle message.
                        Ln1.Intsec(Ln2, Cp, ist2, sg1, sg2)
                        If ist2 = 0 Then
                            If English = True Then
                                MsgBox("Difference of Angle1 and Angle2 is less than 1 degree.", MsgBoxStyle.OkOnly, "Error!")
                            Else
                                MsgBox("角度と角度２の差が１度より小さいです。", MsgBoxStyle.OkOnly, "エラー！")
                            End If
                            Return False
                        End If
                        Xvv(Num) = Cp.X
                        Yvv(Num) = Cp.Y
                        Rvv(Num) = CRD

                    Else
                        ' Type 4: with no Angle2, the sub values are an offset from the base point
                        ' rotated by the angle. Example: base (0, 0), angle 90, Sub X 10 and Sub Y
                        ' 0 give (0, 10) within rounding.
                        DataGridView1(10, I).Value = 4
                        '角度座標2がない時
                        Xvv(Num) = baseX + bxx * Math.Cos(pix2) - byy * Math.Sin(pix2)
                        Yvv(Num) = baseY + bxx * Math.Sin(pix2) + byy * Math.Cos(pix2)
                        Rvv(Num) = CRD
                    End If
                    '
                End If
            End If
' Every successful branch jumps here to go on with the next row.
sk10:
        Next I
        ' Num = 0 means the grid was empty or its first row was already the end marker.
        If Num = 0 Then
            If English = True Then
                MsgBox("There is no data for cutting.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("切削データがありません。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Return False
        End If
        ' Every caller in this form passes 1, so the count message appears on each successful
        ' parse.
        If ist = 1 Then
            If English = True Then
                MsgBox("Data is " & Num & " Lines.")
            Else
                MsgBox("データは " & Num & " 行です。")
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds the points through analysis, confirms overwriting, and writes the profile as
    ''' records. "1011" is followed by a line "x1 y1 x2 y2", "-9988" by an arc "cx cy r dir sx sy ex
    ''' ey", and "-9999" ends the file. pnp holds the current start point, the end of whatever was
    ''' written last, so each element begins where the previous one stopped.
    ''' </summary>
    Private Sub btnExe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExe.Click
        Dim Ln1 As Line = New Line
        Dim Ln2 As Line
        Dim CA As Arc = New Arc
        Dim EPnt As Pnt
        Dim Ln3 As Line = New Line
        Dim C3 As Pnt = New Pnt
        Dim C4 As Pnt = New Pnt
        Dim Ln5 As Line
        Dim I, ist, ist2, hko As Integer
        Dim rd As Double
        Dim pnp(2) As Double
        Try
            If analysis(1) = False Then Exit Sub
            ' Cancelling the overwrite returns before the file is opened, so an existing file is
            ' left untouched.
            If System.IO.File.Exists(FilePath) Then
                If English = True Then
                    If MessageBox.Show("File is already exist.  Over Write? ", "Confirmation", MessageBoxButtons.OKCancel) =
                                         DialogResult.Cancel Then
                        Return
                    End If
                Else
                    If MessageBox.Show("ファイル名が既に存在します。上書きしますか？", "確認", MessageBoxButtons.OKCancel) =
                                         DialogResult.Cancel Then
                        Return
                    End If
                End If
            End If
            ' All coordinates and radii are written with three decimals through Format.
            Dim file As New System.IO.StreamWriter(FilePath)

            ' 保存データを書く
            For I = 1 To Num
                ' Point 1 only sets the starting position; nothing is written until point 2.
                If I = 1 Then
                    pnp(1) = Xvv(1)
                    pnp(2) = Yvv(I)
                Else
                    ' The last point has no line after it, so its corner R is not used.
                    If Rvv(I) = 0 Or I = Num Then
                        file.WriteLine("1011")
                        file.WriteLine(Format(pnp(1), "0.000") & " " & Format(pnp(2), "0.000") & " " & Format(Xvv(I), "0.000") & " " & Format(Yvv(I), "0.000"))
                        pnp(1) = Xvv(I)
                        pnp(2) = Yvv(I)
                    Else
                        ' Positive R: a fillet of radius R replaces corner I, sitting between the
                        ' incoming and outgoing segments.
                        If Rvv(I) > 0 Then
                            '円弧コーナ
                            rd = Rvv(I)
                            ' The segments into and out of corner I. Point I+1 exists because I =
                            ' Num already took the plain-line branch above.
                            Ln1 = New Line(Xvv(I - 1), Yvv(I - 1), Xvv(I), Yvv(I))
                            Ln2 = New Line(Xvv(I), Yvv(I), Xvv(I + 1), Yvv(I + 1))
                            EPnt = New Pnt(Xvv(I + 1), Yvv(I + 1))
                            ' The RorL result for the next point picks the branch. 0 writes a
                            ' plain line to the corner, 1 uses Para side 1 with arc direction 3,
                            ' and 2 uses side 2 with direction 2.
                            ist = Ln1.RorL(EPnt)
                            If ist = 0 Then
                                file.WriteLine("1011")
                                file.WriteLine(Format(pnp(1), "0.000") & " " & Format(pnp(2), "0.000") & " " & Format(Xvv(I), "0.000") & " " & Format(Yvv(I), "0.000"))
                                pnp(1) = Xvv(I)
                                pnp(2) = Yvv(I)
                            Else
                                If ist = 1 Then
                                    Ln3 = Ln1.Para(1, rd)
                                    Ln5 = Ln2.Para(1, rd)
                                    hko = 3
                                Else
                                    If ist = 2 Then
                                        Ln3 = Ln1.Para(2, rd)
                                        Ln5 = Ln2.Para(2, rd)
                                        hko = 2
                                    End If
                                End If
                                Dim RR, RR2 As Double

                                ' The two lines returned by Para at distance rd are intersected,
                                ' and the crossing EPnt is written as the arc center with radius
                                ' rd.
                                Ln3.Intsec(Ln5, EPnt, ist2, RR, RR2)
                                '交点で半径ｒｄの円弧を作る。
                                Ln1.Perpen(EPnt, C3, RR) '点から垂線を作る。
                                Ln2.Perpen(EPnt, C4, RR2)
                                ' The points C3 and C4 on the original segments become the arc's
                                ' start and end. A line runs from pnp to C3, the arc from C3 to
                                ' C4, and the next element starts at C4.
                                file.WriteLine("1011")
                                file.WriteLine(Format(pnp(1), "0.000") & " " & Format(pnp(2), "0.000") & " " & Format(C3.X, "0.000") & " " & Format(C3.Y, "0.000"))
                                file.WriteLine("-9988")
                                file.WriteLine(Format(EPnt.X, "0.000") & " " & Format(EPnt.Y, "0.000") & " " & Format(rd, "0.000") & " " & hko & " " & Format(C3.X, "0.000") & " " & Format(C3.Y, "0.000") & " " & Format(C4.X, "0.000") & " " & Format(C4.Y, "0.000"))
                                pnp(1) = C4.X
                                pnp(2) = C4.Y
                            End If
                        Else
                            'Ｒ＜０
                            If Rvv(I) < 0 Then
                                ' Negative R: two consecutive points with the same negative R are
                                ' replaced by one arc fitted to the three segments from point I-1
                                ' to I+2. I+1 < Num makes sure point I+2 exists.
                                If Rvv(I) = Rvv(I + 1) And I + 1 < Num Then
                                    '前の線分），後ろの線分（コーナから），
                                    Ln1 = New Line(Xvv(I - 1), Yvv(I - 1), Xvv(I), Yvv(I))
                                    Ln2 = New Line(Xvv(I), Yvv(I), Xvv(I + 1), Yvv(I + 1))
                                    Ln5 = New Line(Xvv(I + 1), Yvv(I + 1), Xvv(I + 2), Yvv(I + 2))
                                    ' When Arc3Line returns False, nothing is written for this
                                    ' corner and pnp stays where it was, so the next element
                                    ' starts from the earlier point.
                                    If Ln1.Arc3Line(Ln2, Ln5, CA) = True Then
                                        file.WriteLine("1011")
                                        file.WriteLine(Format(pnp(1), "0.000") & " " & Format(pnp(2), "0.000") & " " & Format(CA.Spt.X, "0.000") & " " & Format(CA.Spt.Y, "0.000"))
                                        ' Only an Hko of 3 from the arc is kept; any other value
                                        ' is written as 2.
                                        If CA.Hko = 3 Then
                                            hko = 3
                                        Else
                                            hko = 2
                                        End If
                                        file.WriteLine("-9988")
                                        file.WriteLine(Format(CA.Cpt.X, "0.000") & " " & Format(CA.Cpt.Y, "0.000") & " " &
                                                       Format(CA.R, "0.000") & " " & hko & " " & Format(CA.Spt.X, "0.000") & " " &
                                                       Format(CA.Spt.Y, "0.000") & " " & Format(CA.Ept.X, "0.000") & " " &
                                                       Format(CA.Ept.Y, "0.000"))
                                        pnp(1) = CA.Ept.X
                                        pnp(2) = CA.Ept.Y
                                        ' VB honors changes to the For variable inside the loop,
                                        ' so together with Next this skips point I+1, whose corner
                                        ' the arc already covers.
                                        I += 1
                                    End If
                                Else
                                    'コーナのＲが異なる
                                    file.WriteLine("1011")
                                    file.WriteLine(Format(pnp(1), "0.000") & " " & Format(pnp(2), "0.000") & " " & Format(Xvv(I), "0.000") & " " & Format(Yvv(I), "0.000"))
                                    pnp(1) = Xvv(I)
                                    pnp(2) = Yvv(I)
                                End If
                                '
                            End If
                        End If
                    End If
                End If
            Next I
            ' "-9999" marks the end of the file and comes after the last point's segment.
            file.WriteLine("-9999")
            file.Close()
            If English = True Then
                MessageBox.Show("finished!", "Confirmation")
            Else
                MessageBox.Show("完了！", "確認")
            End If
        Catch ex As Exception
            ' File and geometry errors are shown as a message, and the finished notice is not
            ' shown.
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        '保存先のフォルダーを指定する
        FolderBrowserDialog1.SelectedPath = txtDir.Text
        ' もし ＯＫボタンがクリックされたら
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' テキストボックスに選択されたフォルダ名を表示する。
            txtDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Saves the folder and file name, then the grid rows up to the first blank row, so that
    ''' FormProfileF_Load can bring back the session. Both files go to Curdr, which Load sets to the
    ''' startup folder.
    ''' </summary>
    Private Sub FormProfileF_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' EasyProfile2.ini holds two lines, the folder and then the file name, in the order
            ' Load reads them.
            Dim file As New System.IO.StreamWriter(Curdr + "\EasyProfile2.ini")
            file.WriteLine(txtDir.Text)
            file.WriteLine(txtFile.Text)
            file.Close()

            Dim file2 As New System.IO.StreamWriter(Curdr + "\EasyProfileData.ini")
            Num2 = DataGridView1.RowCount
            For I = 0 To Num2 - 1
                txtNo = CType(DataGridView1(0, I).Value, String)
                txtXV = CType(DataGridView1(1, I).Value, String)
                txtYV = CType(DataGridView1(2, I).Value, String)
                txtCorner = CType(DataGridView1(3, I).Value, String)
                txtBX = CType(DataGridView1(4, I).Value, String)
                txtBY = CType(DataGridView1(5, I).Value, String)
                txtAng = CType(DataGridView1(6, I).Value, String)
                txtBXV = CType(DataGridView1(7, I).Value, String)
                txtBYV = CType(DataGridView1(8, I).Value, String)
                txtAng2 = CType(DataGridView1(9, I).Value, String)
                txtTYPE = CType(DataGridView1(10, I).Value, String)
                If txtXV = "" And txtYV = "" And txtBX = "" And txtBY = "" And txtAng = "" Then Exit For
                ' Eleven fields joined with |. Every reader in this form splits on | and uses
                ' indexes 0 to 10, so the field count and order must match.
                file2.WriteLine(txtNo & "|" & txtXV & "|" & txtYV & "|" & txtCorner & "|" & txtBX & "|" & txtBY & "|" & txtAng & "|" & txtBXV & "|" & txtBYV & "|" & txtAng2 & "|" & txtTYPE)
            Next I
            file2.Close()
        Catch ex As Exception
            If English = True Then
                MsgBox(Curdr + "EasyProfile2.ini or EasyProfileData.ini file is can't Write." + Chr(13) + Chr(10) + ex.Message, MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox(Curdr + "EasyProfile2.ini または、EasyProfileData.iniファイルが書き込めません。" + Chr(13) + Chr(10) + ex.Message, MsgBoxStyle.OkOnly, "エラー！")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets Curdr first, because the settings, data and backup paths are all built from it. Then it
    ''' refills the last folder, file name and grid, and switches the captions to English when
    ''' English is set.
    ''' </summary>
    Private Sub FormProfileF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Curdr = Application.StartupPath
        Try
            Dim ss As String
            Dim kk As Integer
            ' Each settings file is optional; when one is missing, its controls keep their
            ' design-time contents.
            If System.IO.File.Exists(Curdr + "\EasyProfile2.ini") = True Then
                Dim file As New System.IO.StreamReader(Curdr + "\EasyProfile2.ini")
                txtDir.Text = file.ReadLine()
                txtFile.Text = file.ReadLine()
                file.Close()
            End If
            If System.IO.File.Exists(Curdr + "\EasyProfileData.ini") = True Then
                Dim file As New System.IO.StreamReader(Curdr + "\EasyProfileData.ini")
                kk = 0
                While (True)
                    ss = file.ReadLine
                    If ss Is Nothing Then Exit While

                    ' A line with fewer than eleven | fields raises an index error, which the
                    ' Catch reports. Rows added before that line stay in the grid.
                    Dim ss0() As String = ss.Split(New Char() {"|"c})
                    DataGridView1.Rows.Add()
                    DataGridView1(0, kk).Value = ss0(0)
                    DataGridView1(1, kk).Value = ss0(1)
                    DataGridView1(2, kk).Value = ss0(2)
                    DataGridView1(3, kk).Value = ss0(3)
                    DataGridView1(4, kk).Value = ss0(4)
                    DataGridView1(5, kk).Value = ss0(5)
                    DataGridView1(6, kk).Value = ss0(6)
                    DataGridView1(7, kk).Value = ss0(7)
                    DataGridView1(8, kk).Value = ss0(8)
                    DataGridView1(9, kk).Value = ss0(9)
                    DataGridView1(10, kk).Value = ss0(10)
                    kk = kk + 1
                End While
                file.Close()
            End If
            If English = True Then
                Label1.Text = "Making figure data"
                Label29.Text = "Main Coordinates"
                Label30.Text = "Sub Coordinates"
                btnRead.Text = "Read Data"
                btnWrite.Text = "Write Data"
                btnEdit.Text = "Change Data"
                btnClear.Text = "Clear Data"
                btnInsert.Text = "Insert Line"
                btnCopy.Text = "Copy Line"
                btnPaste.Text = "Paste Line"
                btnList.Text = "Disp Coord"
                btnDisp.Text = "Disp Figure"
                btnSelect.Text = "SELECT"
                Label17.Text = "Write Folder"
                Label16.Text = "Data Name"
                btnExe.Text = "START"
                btnCancel.Text = "CANCEL"
                DataGridView1.Columns(0).HeaderText = "No"
                DataGridView1.Columns(3).HeaderText = "Corner R"
                DataGridView1.Columns(4).HeaderText = "Base X"
                DataGridView1.Columns(5).HeaderText = "Base Y"
                DataGridView1.Columns(6).HeaderText = "Angle"
                DataGridView1.Columns(7).HeaderText = "Sub X"
                DataGridView1.Columns(8).HeaderText = "Sub Y"
                DataGridView1.Columns(9).HeaderText = "Angle2"
                DataGridView1.Columns(10).HeaderText = "Typ"
            End If
        Catch ex As Exception
            If English = True Then
                MsgBox(Curdr + "\EasyProfile2.ini or \EasyProfileData.ini can't read." + Chr(13) + Chr(10) + ex.Message)
            Else
                MsgBox(Curdr + "\EasyProfile2.iniまたは、\EasyProfileData.iniファイルが読めません。" + Chr(13) + Chr(10) + ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Calls analysis(1), so the folder and file name must be filled even though nothing is written
    ''' here. The grid is parsed again into Num and the point arrays before the figure form opens
    ''' modally.
    ''' </summary>
    Private Sub btnDisp_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisp.Click
        Dim ff As FormGraphFigure = New FormGraphFigure()
        If analysis(1) = False Then Exit Sub
        ff.ShowDialog()
    End Sub
    ' データの入ったテキストファイルを読み込み、表示する
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        Try
            Dim ss As String
            Dim kk As Integer

            OpenFileDialog1.FileName = "ZUKEI_TEIGI" '初期表示のファイル名
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' The reader is kept in the shared Ssr so that the Catch can close it; restore uses
            ' the same variable.
            DispModule.Ssr = New System.IO.StreamReader(OpenFileDialog1.FileName)
            kk = 0
            ' The grid is cleared before reading, so a failed read leaves only the rows read up to
            ' the error.
            DataGridView1.Rows.Clear()
            While (True)
                ss = Ssr.ReadLine
                If ss Is Nothing Then Exit While

                Dim ss0() As String = ss.Split(New Char() {"|"c})
                DataGridView1.Rows.Add()
                DataGridView1(0, kk).Value = ss0(0)
                DataGridView1(1, kk).Value = ss0(1)
                DataGridView1(2, kk).Value = ss0(2)
                DataGridView1(3, kk).Value = ss0(3)
                DataGridView1(4, kk).Value = ss0(4)
                DataGridView1(5, kk).Value = ss0(5)
                DataGridView1(6, kk).Value = ss0(6)
                DataGridView1(7, kk).Value = ss0(7)
                DataGridView1(8, kk).Value = ss0(8)
                DataGridView1(9, kk).Value = ss0(9)
                DataGridView1(10, kk).Value = ss0(10)
                kk = kk + 1
            End While
            Ssr.Close()
            If English = True Then
                MsgBox(kk & " lines are read.") : Exit Sub
            Else
                MsgBox(kk & " 件読み込みました。") : Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            If Ssr IsNot Nothing Then Ssr.Close()
            Exit Sub
        End Try
    End Sub
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        DataGridView1.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Saves the cell's own style colors, then highlights the cell being edited; CellEndEdit puts
    ''' the colors back. Both handlers find the cell through CurrentCellAddress, so the pair relies
    ''' on the current cell not moving in between.
    ''' </summary>
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit

        Dim c As Integer = DataGridView1.CurrentCellAddress.X
        Dim r As Integer = DataGridView1.CurrentCellAddress.Y
        OrgColorB = DataGridView1(c, r).Style.BackColor
        OrgColorF = DataGridView1(c, r).Style.ForeColor
        DataGridView1(c, r).Style.BackColor = Color.Aqua
        DataGridView1(c, r).Style.ForeColor = Color.DarkBlue

    End Sub
    Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Dim c As Integer = DataGridView1.CurrentCellAddress.X
        Dim r As Integer = DataGridView1.CurrentCellAddress.Y
        DataGridView1(c, r).Style.BackColor = OrgColorB
        DataGridView1(c, r).Style.ForeColor = OrgColorF

    End Sub
    ''' <summary>
    ''' Inserts a row above the current one with "0" in the number column. analysis2 renumbers
    ''' column 0 later, so this placeholder number does not matter.
    ''' </summary>
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        ' 選択位置に新しい列(行の挿入)
        Dim rowno As Integer = DataGridView1.CurrentCell.RowIndex
        Dim line As Object = "0"
        DataGridView1.Rows.Insert(rowno, line)

    End Sub
    ''' <summary>
    ''' Copies columns 1 to 9 of the current row into the text fields. The number and type columns
    ''' are left out because analysis2 rewrites them.
    ''' </summary>
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        Dim ind As Integer
        ind = DataGridView1.CurrentCell.RowIndex
        txtXV = CType(DataGridView1(1, ind).Value, String)
        txtYV = CType(DataGridView1(2, ind).Value, String)
        txtCorner = CType(DataGridView1(3, ind).Value, String)
        txtBX = CType(DataGridView1(4, ind).Value, String)
        txtBY = CType(DataGridView1(5, ind).Value, String)
        txtAng = CType(DataGridView1(6, ind).Value, String)
        txtBXV = CType(DataGridView1(7, ind).Value, String)
        txtBYV = CType(DataGridView1(8, ind).Value, String)
        txtAng2 = CType(DataGridView1(9, ind).Value, String)

    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        Dim ind As Integer
        ind = DataGridView1.CurrentCell.RowIndex
        ' When the current row is the last one, another row is added before pasting.
        If DataGridView1.RowCount - 1 = ind Then
            DataGridView1.Rows.Add()
        End If
        DataGridView1(1, ind).Value = txtXV
        DataGridView1(2, ind).Value = txtYV
        DataGridView1(3, ind).Value = txtCorner
        DataGridView1(4, ind).Value = txtBX
        DataGridView1(5, ind).Value = txtBY
        DataGridView1(6, ind).Value = txtAng
        DataGridView1(7, ind).Value = txtBXV
        DataGridView1(8, ind).Value = txtBYV
        DataGridView1(9, ind).Value = txtAng2
    End Sub
    ''' <summary>
    ''' Saves the grid up to the first blank row in the same | format as the session and backup
    ''' files, so btnRead_Click can load it back.
    ''' </summary>
    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        Try
            Dim k As Integer

            SaveFileDialog1.FileName = "ZUKEI_TEIGI" '初期表示のファイル名
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Dim file As New System.IO.StreamWriter(SaveFileDialog1.FileName)
            Num2 = DataGridView1.RowCount
            For k = 0 To Num2 - 1
                txtNo = CType(DataGridView1(0, k).Value, String)
                txtXV = CType(DataGridView1(1, k).Value, String)
                txtYV = CType(DataGridView1(2, k).Value, String)
                txtCorner = CType(DataGridView1(3, k).Value, String)
                txtBX = CType(DataGridView1(4, k).Value, String)
                txtBY = CType(DataGridView1(5, k).Value, String)
                txtAng = CType(DataGridView1(6, k).Value, String)
                txtBXV = CType(DataGridView1(7, k).Value, String)
                txtBYV = CType(DataGridView1(8, k).Value, String)
                txtAng2 = CType(DataGridView1(9, k).Value, String)
                txtTYPE = CType(DataGridView1(10, k).Value, String)
                If txtXV = "" And txtYV = "" And txtBX = "" And txtBY = "" And txtAng = "" Then Exit For
                file.WriteLine(txtNo & "|" & txtXV & "|" & txtYV & "|" & txtCorner & "|" & txtBX & "|" & txtBY & "|" & txtAng & "|" & txtBXV & "|" & txtBYV & "|" & txtAng2 & "|" & txtTYPE)
            Next k
            file.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Unlike btnDisp_Click, this calls analysis2 directly, so no folder or file name is needed.
    ''' The list form opens modeless.
    ''' </summary>
    Private Sub btnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnList.Click
        Dim ff As FormList = New FormList()
        If analysis2(1) = False Then Exit Sub
        ff.Show()
    End Sub
    ''' <summary>
    ''' Num and the point arrays from analysis2 drive every transform; when analysis2 fails, Num is
    ''' set to 0 so only Undo can run. SelectFlag is set by FormTranse: 10 restores, 1 to 7 back up first, and 8 and 9
    ''' back up only after their dialog is confirmed.
    ''' </summary>
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim ft As New FormTranse
        ' Scratch copies indexed 1 to Num, with bounds 0 to 100.
        Dim XX(100) As Double
        Dim YY(100) As Double
        Dim RR(100) As Double
        Dim ind As Integer
        Dim X3, Y3, R3, Naname As Double
        If analysis2(1) = False Then Num = 0
        SelectFlag = 0
        ft.ShowDialog()
        If SelectFlag = 10 Then
            restore()
            Exit Sub
        End If
        If Num = 0 Then Exit Sub
        If SelectFlag >= 1 And SelectFlag <= 7 Then
            backup()
        End If
        ' 1: mirror in X (negate X) and append the mirrored points in reverse order after the
        ' existing rows, so the copy runs back from the end of the profile. Example: points (1,
        ' 0), (10, 0), (10, 5) append (-10, 5), (-10, 0), (-1, 0).
        If SelectFlag = 1 Then
            For ind = 1 To Num
                XX(ind) = Xvv(ind) * -1
                YY(ind) = Yvv(ind)
                RR(ind) = Rvv(ind)
            Next ind
            Dim Ln2 As Integer
            ' Writing starts at row RowCount - 1, and one row is added before each write, so the
            ' existing rows stay above the new ones.
            Ln2 = DataGridView1.RowCount - 1
            For ind = Num To 1 Step -1
                DataGridView1.Rows.Add()
                DataGridView1(1, Ln2).Value = Format(XX(ind), "0.000")
                DataGridView1(2, Ln2).Value = Format(YY(ind), "0.000")
                DataGridView1(3, Ln2).Value = Format(RR(ind), "0.000")
                Ln2 = Ln2 + 1
            Next ind
            Exit Sub
        End If
        ' 2: same as 1 but with Y negated, appended in reverse order.
        If SelectFlag = 2 Then
            For ind = 1 To Num
                XX(ind) = Xvv(ind)
                YY(ind) = Yvv(ind) * -1
                RR(ind) = Rvv(ind)
            Next

            Dim Ln2 As Integer
            Ln2 = DataGridView1.RowCount - 1
            For ind = Num To 1 Step -1
                DataGridView1.Rows.Add()
                DataGridView1(1, Ln2).Value = Format(XX(ind), "0.000")
                DataGridView1(2, Ln2).Value = Format(YY(ind), "0.000")
                DataGridView1(3, Ln2).Value = Format(RR(ind), "0.000")
                Ln2 = Ln2 + 1
            Next ind
            Exit Sub
        End If
        ' 3: replace the grid with the X mirror in reverse order. Only X, Y and R are written, so
        ' derived rows of types 2 to 9 become plain coordinate rows.
        If SelectFlag = 3 Then
            DataGridView1.Rows.Clear()
            For ind = 1 To Num
                XX(ind) = Xvv(ind) * -1
                YY(ind) = Yvv(ind)
                RR(ind) = Rvv(ind)
            Next
            Dim Ln2 As Integer
            Ln2 = 0
            For ind = Num To 1 Step -1
                DataGridView1.Rows.Add()
                DataGridView1(1, Ln2).Value = Format(XX(ind), "0.000")
                DataGridView1(2, Ln2).Value = Format(YY(ind), "0.000")
                DataGridView1(3, Ln2).Value = Format(RR(ind), "0.000")
                Ln2 = Ln2 + 1
            Next ind
            Exit Sub
        End If
        ' 4: replace the grid with the Y mirror in reverse order.
        If SelectFlag = 4 Then
            DataGridView1.Rows.Clear()
            For ind = 1 To Num
                XX(ind) = Xvv(ind)
                YY(ind) = Yvv(ind) * -1
                RR(ind) = Rvv(ind)
            Next
            Dim Ln2 As Integer
            Ln2 = 0
            For ind = Num To 1 Step -1
                DataGridView1.Rows.Add()
                DataGridView1(1, Ln2).Value = Format(XX(ind), "0.000")
                DataGridView1(2, Ln2).Value = Format(YY(ind), "0.000")
                DataGridView1(3, Ln2).Value = Format(RR(ind), "0.000")
                Ln2 = Ln2 + 1
            Next ind
            Exit Sub
        End If
        ' 5: replace the grid with the X mirror, keeping the point order. Row ind - 1 receives
        ' point ind because the grid is 0-based and the arrays are 1-based.
        If SelectFlag = 5 Then
            DataGridView1.Rows.Clear()
            For ind = 1 To Num
                X3 = Xvv(ind)
                Y3 = Yvv(ind)
                R3 = Rvv(ind)
                DataGridView1.Rows.Add()
                DataGridView1(1, ind - 1).Value = Format(X3 * -1, "0.000")
                DataGridView1(2, ind - 1).Value = Format(Y3, "0.000")
                DataGridView1(3, ind - 1).Value = Format(R3, "0.000")
            Next ind
            Exit Sub
        End If
        ' 6: replace the grid with the Y mirror, keeping the point order.
        If SelectFlag = 6 Then
            DataGridView1.Rows.Clear()
            For ind = 1 To Num
                X3 = Xvv(ind)
                Y3 = Yvv(ind)
                R3 = Rvv(ind)
                DataGridView1.Rows.Add()
                DataGridView1(1, ind - 1).Value = Format(X3, "0.000")
                DataGridView1(2, ind - 1).Value = Format(Y3 * -1, "0.000")
                DataGridView1(3, ind - 1).Value = Format(R3, "0.000")
            Next ind
            Exit Sub
        End If
        ' 7: reverse the point order without moving any point; each corner R travels with its
        ' point.
        If SelectFlag = 7 Then
            Dim Ln2 As Integer
            DataGridView1.Rows.Clear()
            Ln2 = 0
            For ind = Num To 1 Step -1
                DataGridView1.Rows.Add()
                DataGridView1(1, Ln2).Value = Format(Xvv(ind), "0.000")
                DataGridView1(2, Ln2).Value = Format(Yvv(ind), "0.000")
                DataGridView1(3, Ln2).Value = Format(Rvv(ind), "0.000")
                Ln2 = Ln2 + 1
            Next ind
            Exit Sub
        End If
        ' 8: shift every point by the shared Xmove and Ymove, read after the move dialog closes
        ' with OK. Example: (3, 4) moved by (1, -2) becomes (4, 2).
        If SelectFlag = 8 Then
            If DialogMove.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            backup()
            DataGridView1.Rows.Clear()
            For ind = 1 To Num
                X3 = Xvv(ind) + Xmove
                Y3 = Yvv(ind) + Ymove
                R3 = Rvv(ind)
                DataGridView1.Rows.Add()
                DataGridView1(1, ind - 1).Value = Format(X3, "0.000")
                DataGridView1(2, ind - 1).Value = Format(Y3, "0.000")
                DataGridView1(3, ind - 1).Value = Format(R3, "0.000")
            Next ind
            Exit Sub
        End If
        ' 9: rotate counterclockwise by Angle degrees about (Xmove, Ymove): translate to that
        ' center, apply the rotation matrix, then translate back. Example: point (2, 0), center
        ' (1, 0) and 90 degrees give (1, 1) within rounding.
        If SelectFlag = 9 Then
            If DialogRotate.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
            backup()
            Naname = Math.PI * Angle / 180
            DataGridView1.Rows.Clear()
            For ind = 1 To Num
                X3 = Xvv(ind) - Xmove
                Y3 = Yvv(ind) - Ymove
                ' R is copied unchanged by every transform, since mirroring, moving or rotating
                ' does not change a corner radius.
                R3 = Rvv(ind)
                Dim X100 As Double = X3 * Math.Cos(Naname) - Y3 * Math.Sin(Naname)
                Dim Y100 As Double = X3 * Math.Sin(Naname) + Y3 * Math.Cos(Naname)
                X3 = X100 + Xmove
                Y3 = Y100 + Ymove
                DataGridView1.Rows.Add()
                DataGridView1(1, ind - 1).Value = Format(X3, "0.000")
                DataGridView1(2, ind - 1).Value = Format(Y3, "0.000")
                DataGridView1(3, ind - 1).Value = Format(R3, "0.000")
            Next ind
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Writes the grid up to the first blank row to EasyProBackup2 in the shared | format. Each
    ''' call overwrites the previous backup, so restore undoes only the most recent transform.
    ''' </summary>
    Private Sub backup()
        Dim k As Integer
        Try
            Dim file As New System.IO.StreamWriter(Curdr + "\EasyProBackup2")
            Num2 = DataGridView1.RowCount
            For k = 0 To Num2 - 1
                txtNo = CType(DataGridView1(0, k).Value, String)
                txtXV = CType(DataGridView1(1, k).Value, String)
                txtYV = CType(DataGridView1(2, k).Value, String)
                txtCorner = CType(DataGridView1(3, k).Value, String)
                txtBX = CType(DataGridView1(4, k).Value, String)
                txtBY = CType(DataGridView1(5, k).Value, String)
                txtAng = CType(DataGridView1(6, k).Value, String)
                txtBXV = CType(DataGridView1(7, k).Value, String)
                txtBYV = CType(DataGridView1(8, k).Value, String)
                txtAng2 = CType(DataGridView1(9, k).Value, String)
                txtTYPE = CType(DataGridView1(10, k).Value, String)
                If txtXV = "" And txtYV = "" And txtBX = "" And txtBY = "" And txtAng = "" Then Exit For
                file.WriteLine(txtNo & "|" & txtXV & "|" & txtYV & "|" & txtCorner & "|" & txtBX & "|" & txtBY & "|" & txtAng & "|" & txtBXV & "|" & txtBYV & "|" & txtAng2 & "|" & txtTYPE)
            Next k
            file.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the grid with the rows stored in EasyProBackup2. A missing file only shows a
    ''' message and leaves the grid as it is.
    ''' </summary>
    Private Sub restore()
        '   中断データを読み込む。
        Dim ss As String
        Dim kin As Integer
        Try
            If System.IO.File.Exists(Curdr + "\EasyProBackup2") = False Then
                If English = True Then
                    MessageBox.Show("There is no Restore file.", "Confirmation")
                Else
                    MessageBox.Show("元に戻すファイルが存在しません。", "確認")
                End If
                Exit Sub
            End If
            Ssr = New System.IO.StreamReader(Curdr + "\EasyProBackup2")
            kin = 0
            ' The grid is cleared before reading, so a bad line leaves a partial grid, which the
            ' Catch reports.
            DataGridView1.Rows.Clear()
            While (True)
                ss = Ssr.ReadLine
                If ss Is Nothing Then Exit While

                Dim ss0() As String = ss.Split(New Char() {"|"c})
                DataGridView1.Rows.Add()
                DataGridView1(0, kin).Value = ss0(0)
                DataGridView1(1, kin).Value = ss0(1)
                DataGridView1(2, kin).Value = ss0(2)
                DataGridView1(3, kin).Value = ss0(3)
                DataGridView1(4, kin).Value = ss0(4)
                DataGridView1(5, kin).Value = ss0(5)
                DataGridView1(6, kin).Value = ss0(6)
                DataGridView1(7, kin).Value = ss0(7)
                DataGridView1(8, kin).Value = ss0(8)
                DataGridView1(9, kin).Value = ss0(9)
                DataGridView1(10, kin).Value = ss0(10)
                kin = kin + 1
            End While
            ' 件数表示
            Ssr.Close()
            If English = True Then
                MsgBox(kin & " lines are read.") : Exit Sub
            Else
                MsgBox(kin & " 件読み込みました。") : Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            If Ssr IsNot Nothing Then Ssr.Close()
            Exit Sub
        End Try

    End Sub
End Class
