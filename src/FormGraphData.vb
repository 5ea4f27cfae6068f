''' <summary>
''' Basis data editor: reads a basis file (FormFileSelect), draws it in plan view, a click toggles the nearest
''' element's selection, Divide halves every selected element, Write saves it (FormDirSelect).
''' </summary>
Public Class FormGraphData
    Dim GData As New List(Of Data) '基準データ（Flg -7777 はグループの区切り）
    ''' <summary>
    ''' Rotation list for rot3dp; only ia(1) is ever set, to 0, so this form always shows the plan
    ''' view and angL stays unused.
    ''' </summary>
    Dim ia(6) As Integer, angL(6) As Double

    Private Sub FormGraphData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' ListBox1 appears only after Check is pressed, so CheckButton decides whether the list
        ' can be seen at all.
        btnCheck.Visible = CheckButton
        ' ColorPtn 1 keeps the designer background; the element colours in Paint follow the same
        ' switch.
        If ColorPtn <> 1 Then PictureBox1.BackColor = Color.White
        If English Then
            Me.Text = "EDIT BASIS DATA"
            btnRead.Text = "Read"
            btnDivide.Text = "Divide"
            btnWrite.Text = "Write"
            btnCheck.Text = "Check"
            btnEnd.Text = "Close"
        End If
    End Sub

    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        Dim Frm As New FormFileSelect
        Dim aa(8) As Double
        Dim ss As String
        Dim fl, k As Integer
        Dim Dat2 As New List(Of Data)
        ' The window's close box leaves SelFleFlag as it was.
        SelFleFlag = False
        Frm.ShowDialog()
        If Not SelFleFlag Then Exit Sub
        Try
            Dim file As New System.IO.StreamReader(DataFile)
            ss = file.ReadLine
            While ss IsNot Nothing
                ' Val reads the leading number, so a blank or non-numeric line gives 0, matches no
                ' flag and is skipped.
                fl = CInt(Val(ss))
                If fl = -9999 Then Exit While
                ' A line or arc flag is followed by one line of numbers; a -7777 group break has
                ' no value line and is stored with whatever aa last held.
                If fl = 1011 Or fl = -9988 Then
                    ' A flag on the last line makes ReadLine return Nothing, so the Split fails
                    ' into the Catch and GData stays as it was.
                    Dim ww() As String = file.ReadLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    For k = 1 To Math.Min(8, ww.Length)
                        aa(k) = Val(ww(k - 1))
                    Next
                    Dat2.Add(New Data(fl, aa))
                ElseIf fl = -7777 Then
                    Dat2.Add(New Data(fl, aa))
                End If
                ss = file.ReadLine
            End While
            file.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try
        ' GData is replaced only after the whole file has been read without error.
        GData = Dat2
        Fit()
        PictureBox1.Invalidate()
    End Sub

    ''' <summary>Plan view; the origin and every element fitted into the picture.</summary>
    Private Sub Fit()
        ' ia(1) = 0 ends the rotation list at once; Fit runs before each paint and click because
        ' Area1, Scal, xp and yp are shared module state.
        ia(1) = 0
        rot3dp(ia, angL)
        Area1.clear()
        ' Including the origin keeps Area1 from being empty and keeps the origin in view.
        Area1.pnt(0.0, 0.0, 0.0)
        For Each d As Data In GData
            If d.Flg = 1011 Then
                Area1.pnt(d.Spt.X, d.Spt.Y, 0.0)
                Area1.pnt(d.Ept.X, d.Ept.Y, 0.0)
            ElseIf d.Flg = -9988 Then
                ' An arc adds the square around its whole circle, whatever its sweep, so the fit
                ' can be looser than the drawn arc.
                Area1.pnt(d.Cpt.X - d.R, d.Cpt.Y - d.R, 0.0)
                Area1.pnt(d.Cpt.X + d.R, d.Cpt.Y + d.R, 0.0)
            End If
        Next
        MaxMinArea(Area1)
        ' 0.9 leaves a margin of about 5% on each side along the tighter direction.
        setscale(PictureBox1.Width, PictureBox1.Height, 0.9)
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        Dim P0(3), P1(3), work(10) As Double
        grp = e.Graphics
        Fit()
        grp.Clear(PictureBox1.BackColor)
        For Each d As Data In GData
            ' Selected elements are drawn thick in red.
            myPen.Color = If(d.SelFlg = 1, Color.Red, If(ColorPtn = 1, Color.Cyan, Color.Blue))
            myPen.Width = If(d.SelFlg = 1, 3, 1)
            If d.Flg = 1011 Then
                ' P0(3) and P1(3) are never set, so every line is drawn at z = 0.
                P0(1) = d.Spt.X : P0(2) = d.Spt.Y
                P1(1) = d.Ept.X : P1(2) = d.Ept.Y
                GoLine(P0, P1)
            ElseIf d.Flg = -9988 Then
                d.ToArc.toArray3(0, work)
                dspArc(work)
            End If
        Next
    End Sub

    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick
        Dim dd As Double
        Dim near As Data = Nothing
        Fit()
        ' Inverse of ScreenPoint in plan view: with Scal 2 and xp 100, a click at x 140 is world X
        ' 20.
        Dim pt As New Pnt((e.X - xp) / Scal, (yp - e.Y) / Scal)
        ' The nearest element within 8 px; distance is -9999 for a group break.
        Dim dmin As Double = 8 / Scal
        For Each d As Data In GData
            dd = d.distance(pt)
            ' Each hit lowers dmin, so the closest element wins; on a tie the later one in GData
            ' does.
            If dd >= 0 And dd <= dmin Then
                dmin = dd
                near = d
            End If
        Next
        If near Is Nothing Then Exit Sub
        near.SelFlg = 1 - near.SelFlg
        PictureBox1.Invalidate()
    End Sub

    Private Sub btnDivide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDivide.Click
        ' Unselected elements move into the new list as the same objects, so their selection
        ' carries over.
        Dim Dat2 As New List(Of Data)
        For Each d As Data In GData
            If d.SelFlg = 1 Then
                Dim A As New Data, B As New Data
                d.Divide2(A, B)
                Dat2.Add(A)
                Dat2.Add(B)
            Else
                Dat2.Add(d)
            End If
        Next
        GData = Dat2
        PictureBox1.Invalidate()
    End Sub

    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        Dim Frm As New FormDirSelect
        Dim aa(8) As Double
        Dim fl As Integer
        ' FormDirSelect splits DataFile at its last "\" (a path read under Mono may have "/" only).
        If InStr(DataFile, "\") = 0 Then DataFile = System.IO.Path.GetFullPath(DataFile).Replace("/", "\")
        SelFleFlag = False
        Frm.ShowDialog()
        If Not SelFleFlag Then Exit Sub
        Try
            Dim file As New System.IO.StreamWriter(DataFile)
            For Each d As Data In GData
                ' toArray gives the arc layout, so a line's ends are aa(5) to aa(8).
                d.toArray(fl, aa)
                If fl = 1011 Then
                    file.WriteLine("1011")
                    ' Coordinates are written with three decimals, so finer values are rounded;
                    ' btnRead takes them back with Val.
                    file.WriteLine(Format(aa(5), "0.000") & " " & Format(aa(6), "0.000") & " " & Format(aa(7), "0.000") & " " & Format(aa(8), "0.000"))
                ElseIf fl = -9988 Then
                    file.WriteLine("-9988")
                    file.WriteLine(Format(aa(1), "0.000") & " " & Format(aa(2), "0.000") & " " & Format(aa(3), "0.000") & " " & aa(4) & " " &
                                   Format(aa(5), "0.000") & " " & Format(aa(6), "0.000") & " " & Format(aa(7), "0.000") & " " & Format(aa(8), "0.000"))
                Else
                    ' Any flag other than 1011 or -9988 is written as a group break.
                    file.WriteLine("-7777")
                End If
            Next
            ' The end mark the reader stops at; nothing after it is read back.
            file.WriteLine("-9999")
            file.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        ListBox1.Items.Clear()
        For Each d As Data In GData
            ListBox1.Items.Add(d.Dstring())
        Next
        ListBox1.Visible = True
    End Sub

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub
End Class
