''' <summary>
''' Draws the tool path that ncplotX wrote to Curdr\File30 (record format: the note at NCModuleX.ncplotX)
''' with DispModule: the toolbar, views, toggles and drag zoom of FormGraphFigure. Feed moves are solid,
''' rapid moves dashed orange; the background follows ColorPtn (1 = black, else white).
''' The other display forms (FormGraphAllColor, FormGraphProAra, FormGraphPreNCDisp) inherit it and fill
''' moves in LoadMoves.
''' </summary>
Public Class FormGraphDispNC1
    ''' <summary>
    ''' Grid, centre-line and axis switches, copied from the toolbar buttons' Checked state at load
    ''' and on each button click.
    ''' </summary>
    Dim icl, ictr, ixyz As Boolean
    ''' <summary>
    ''' type picks carln's grid plane (1 XY, 2 XZ, 3 YZ) and is set together with the view.
    ''' </summary>
    Dim ia(6) As Integer, angL(6) As Double, type As Integer
    Dim nxtPen As New System.Drawing.Pen(Color.Silver, 1)
    Dim Pwidth, Pheight As Integer
    Dim isDrag As Boolean = False
    ''' <summary>
    ''' Drag rectangle and its corners in screen coordinates; a corner at (0, 0) counts as no drag
    ''' in MouseUp.
    ''' </summary>
    Dim theRectangle As New Rectangle(New Point(0, 0), New Size(0, 0))
    Dim startPoint As New Point
    Dim endPoint As New Point
    ' 描画する移動: (0) 0 早送り, 1 切削の直線 (1..6 = x1 y1 z1 x2 y2 z2), 2 円弧 (1..10 = dspArc の並び);
    ' (11) 色 ARGB（0 は既定の色）, (12) ブロックの色番号（1010 の次の行）
    Public moves As List(Of Double())
    Public Legend As New List(Of KeyValuePair(Of String, Color)) '凡例（左上に色で書く）
    Public ArcCentre As Boolean '円弧の中心に印

    Private Sub FormGraphDispNC1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        icl = ToolBtnCarline.Checked
        ictr = ToolBtnCentLine.Checked
        ixyz = ToolBtnAxis.Checked
        type = 1
        ia(1) = 0
        rot3dp(ia, angL)
        If English Then
            Me.Text = "Display NC Data ( grid interval 10mm )"
            ToolDisplay.Text = "ReDraw"
            ToolBtnCarline.Text = " Grid "
            ToolBtnCentLine.Text = "Center Line"
            ToolBtnAxis.Text = "  Axis  "
            ToolEnd.Text = "Close"
        End If
        ' LoadMoves runs before the extent is built because the derived forms fill moves there.
        LoadMoves()
        Area1.clear()
        Area1.pnt(0.0, 0.0, 0.0)
        For Each m In moves
            If m(0) = 2 Then
                ' An arc adds the square around its whole circle, with the start Z at one corner
                ' and the end Z at the other, so both heights count.
                Area1.pnt(m(1) - m(3), m(2) - m(3), m(7))
                Area1.pnt(m(1) + m(3), m(2) + m(3), m(10))
            Else
                Area1.pnt(m(1), m(2), m(3))
                Area1.pnt(m(4), m(5), m(6))
            End If
        Next
        MaxMinArea(Area1)
        Pwidth = PictureBox1.Width
        Pheight = PictureBox1.Height
        setscale(Pwidth, Pheight, 0.9)
        ' An extent that collapses to the origin makes setscale give 1E9; above 1000 px per mm the
        ' form closes instead of drawing.
        If Scal > 1000 Then
            MsgBox("倍率：" & Scal & "　大きすぎて描画できません。")
            Me.Close()
        End If
    End Sub

    Protected Overridable Sub LoadMoves()
        moves = ReadPlot(Curdr & "\File30")
    End Sub

    ''' <summary>
    ''' The moves of a plot file (1010 blocks of line/arc records, 2-D or 3-D, up to -9999 or the end); m(12) is the
    ''' block's colour index, or with ordinal its number from 0.
    ''' </summary>
    Public Shared Function ReadPlot(ByVal path As String, Optional ByVal ordinal As Boolean = False) As List(Of Double())
        Dim sr As New System.IO.StreamReader(path)
        ' n counts 1010 blocks from -1, so the first block is 0; blk stays 0 for records before
        ' any 1010.
        Dim code As String, w() As String, blk As Double = 0, n As Integer = -1, moves As New List(Of Double())
        Do
            code = sr.ReadLine()
            If code Is Nothing Then Exit Do
            code = code.Trim()
            If code = "-9999" Then Exit Do
            If code = "1010" Then
                n = n + 1
                ' The line after 1010 holds the block's colour index; Val gives 0 for a blank one.
                blk = Val(sr.ReadLine())
                If ordinal Then blk = n
            End If
            If code <> "1011" And code <> "-9988" Then Continue Do
            w = sr.ReadLine().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim m(12) As Double
            m(12) = blk
            If code = "1011" Then
                ' Line record x1 y1 x2 y2 [z1 z2] [type], last field the move type when there are
                ' seven or more, else feed 1: "0 0 10 0 5 5 0" is a rapid from (0, 0, 5) to (10,
                ' 0, 5).
                m(0) = IIf(w.Length >= 7, CDbl(w(w.Length - 1)), 1)
                m(1) = CDbl(w(0)) : m(2) = CDbl(w(1)) : m(4) = CDbl(w(2)) : m(5) = CDbl(w(3))
                If w.Length >= 6 Then m(3) = CDbl(w(4)) : m(6) = CDbl(w(5))
            Else
                ' Arc record cx cy r dir sx sy ex ey [sz ez] goes into dspArc's order, the start
                ' and end heights landing in m(7) and m(10).
                For i As Integer = 1 To 6
                    m(i) = CDbl(w(i - 1))
                Next
                m(8) = CDbl(w(6)) : m(9) = CDbl(w(7))
                If w.Length >= 10 Then m(7) = CDbl(w(8)) : m(10) = CDbl(w(9))
                m(0) = 2
            End If
            moves.Add(m)
        Loop
        sr.Close()
        Return moves
    End Function

    Private Sub ToolDisplay_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolDisplay.Click
        grp = PictureBox1.CreateGraphics
        NcPlot(0)
    End Sub

    Private Sub NcPlot(ByVal reset As Integer)
        grp.Clear(IIf(ColorPtn = 1, Color.Black, Color.White))
        ' reset 1 refits the full extent and drops any drag zoom; 0 keeps Scal, xp and yp.
        If reset = 1 Then
            MaxMinArea(Area1)
            Pwidth = PictureBox1.Width
            Pheight = PictureBox1.Height
            setscale(Pwidth, Pheight, 0.9)
        End If
        ' Grid every 10 mm as in the title; carln widens it tenfold while lines would be under 3
        ' px apart.
        Dim pitch As Double = 10
        If icl Then
            nxtPen.Color = Color.MediumBlue
            nxtPen.Width = 1
            carln(type, pitch, nxtPen)
        End If
        If ictr Then
            nxtPen.Color = Color.GreenYellow
            nxtPen.Width = 2
            cenln(nxtPen)
        End If
        If ixyz Then
            nxtPen.Color = Color.Red
            nxtPen.Width = 3
            zahyokei(nxtPen)
        End If
        ' Moves are drawn after the grid, centre lines and axes so they lie on top; the legend
        ' comes last.
        For Each m In moves
            If m(0) = 0 Then
                myPen.Color = Color.DarkOrange
                myPen.DashStyle = Drawing2D.DashStyle.Dash
                myPen.Width = 1
            Else
                myPen.Color = IIf(ColorPtn = 1, Color.Cyan, Color.Black)
                myPen.DashStyle = Drawing2D.DashStyle.Solid
                myPen.Width = 2
            End If
            ' A stored colour overrides only the colour, not dash or width; ARGB 0 (transparent
            ' black) means no colour.
            If m(11) <> 0 Then myPen.Color = Color.FromArgb(CInt(m(11)))
            If m(0) = 2 Then
                dspArc(m)
                If ArcCentre Then
                    Dim c As PointF = ScreenPoint(m(1), m(2), m(7))
                    grp.DrawLine(myPen, c.X - 4, c.Y, c.X + 4, c.Y)
                    grp.DrawLine(myPen, c.X, c.Y - 4, c.X, c.Y + 4)
                End If
            Else
                GoLine({0, m(1), m(2), m(3)}, {0, m(4), m(5), m(6)})
            End If
        Next
        For i As Integer = 0 To Legend.Count - 1
            Using b As New SolidBrush(Legend(i).Value)
                grp.DrawString(Legend(i).Key, ToolStrip1.Font, b, 8, 8 + 18 * i)
            End Using
        Next
        ' myPen is shared module state, so the dash and width are reset for its other users.
        myPen.DashStyle = Drawing2D.DashStyle.Solid
        myPen.Width = 1
    End Sub

    ' 視点の切替（回転の並びは FormGraphFigure と同じ）
    Private Sub ToolView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolXY.Click, ToolXZ.Click, _
            ToolYZ.Click, ToolView1.Click, ToolView1a.Click, ToolView2.Click, ToolView3.Click, ToolView3a.Click, ToolView4.Click
        ' n is the number of rotation entries; the oblique views and YZ use two, a turn in XY by
        ' a1 then in YZ by a2.
        Dim n As Integer = 2, a1 As Double, a2 As Double
        type = 1
        Select Case CType(sender, ToolStripItem).Name
            Case "ToolXY" : n = 0
            Case "ToolXZ" : type = 2 : n = 1 : ia(1) = 3 : angL(1) = -90
            Case "ToolYZ" : type = 3 : a1 = -90 : a2 = -90
            Case "ToolView1" : a1 = 30 : a2 = -60
            Case "ToolView1a" : a1 = 30 : a2 = -30
            Case "ToolView2" : a1 = -30 : a2 = -60
            Case "ToolView3" : a1 = -150 : a2 = -60
            Case "ToolView3a" : a1 = -150 : a2 = -30
            Case "ToolView4" : a1 = 150 : a2 = -60
        End Select
        If n = 2 Then
            ia(1) = 1 : angL(1) = a1
            ia(2) = 3 : angL(2) = a2
        End If
        ' The 0 ends the list, so entries left past it from an earlier view are ignored.
        ia(n + 1) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        ' reset 1 because the same extent projects to a different view range.
        NcPlot(1)
    End Sub

    Private Sub ToolBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBtnCarline.Click, _
            ToolBtnCentLine.Click, ToolBtnAxis.Click
        icl = ToolBtnCarline.Checked
        ictr = ToolBtnCentLine.Checked
        ixyz = ToolBtnAxis.Checked
        grp = PictureBox1.CreateGraphics
        NcPlot(0)
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        grp = e.Graphics
        NcPlot(0)
    End Sub

    Private Sub ToolEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolEnd.Click
        Me.Close()
    End Sub

    ' ドラッグした枠を拡大する（FormGraphFigure と同じ）
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isDrag = True
        End If
        ' The start corner is kept in screen coordinates for every button, though only the left
        ' one starts a drag.
        startPoint = CType(sender, Control).PointToScreen(New Point(e.X, e.Y))
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If isDrag Then
            ' The reversible frame inverts the screen, so drawing the old rectangle again erases
            ' it before the new one is drawn.
            ControlPaint.DrawReversibleFrame(theRectangle, Me.BackColor, FrameStyle.Dashed)
            endPoint = CType(sender, Control).PointToScreen(New Point(e.X, e.Y))
            theRectangle = New Rectangle(startPoint.X, startPoint.Y, endPoint.X - startPoint.X, endPoint.Y - startPoint.Y)
            ControlPaint.DrawReversibleFrame(theRectangle, Me.BackColor, FrameStyle.Dashed)
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Try
            isDrag = False
            ControlPaint.DrawReversibleFrame(theRectangle, Me.BackColor, FrameStyle.Dashed)
            theRectangle = New Rectangle(0, 0, 0, 0)
            If startPoint.X = 0 And startPoint.Y = 0 Then Exit Sub
            If endPoint.X = 0 And endPoint.Y = 0 Then Exit Sub
            Dim Pos1 As Point = PictureBox1.PointToClient(startPoint)
            Dim Pos2 As Point = PictureBox1.PointToClient(endPoint)
            ' A box under 10 px in either direction is ignored.
            If Math.Abs(Pos1.X - Pos2.X) < 10 Or Math.Abs(Pos1.Y - Pos2.Y) < 10 Then Exit Sub
            Pwidth = PictureBox1.Width
            Pheight = PictureBox1.Height
            ' Fraction of the picture the box fills, the larger so the whole box fits: a 100 x 50
            ' box in 400 x 300 gives 0.25, and Scal grows fourfold.
            Dim runai As Double = Math.Max((Pos2.X - Pos1.X) / Pwidth, (Pos2.Y - Pos1.Y) / Pheight)
            ' Box centre in view coordinates by inverting the screen mapping, so the zoom works in
            ' every view.
            Dim cx As Double = (CInt((Pos1.X + Pos2.X) / 2) - xp) / Scal
            Dim y1 As Double = (yp - CInt((Pos1.Y + Pos2.Y) / 2)) / Scal
            Scal = Scal / runai
            xp = CInt(Pwidth / 2) - cx * Scal
            yp = CInt(Pheight / 2) + y1 * Scal
            grp = PictureBox1.CreateGraphics
            NcPlot(0)
            ' Corners go back to (0, 0) so a later click without a drag does not zoom again.
            startPoint = New Point(0, 0)
            endPoint = New Point(0, 0)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
