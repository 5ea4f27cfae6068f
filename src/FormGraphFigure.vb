' Draws a flat profile, held in the shared Xvv, Yvv and Rvv arrays for points 1 to Num, into
' PictureBox1, with an optional grid, centre line and axes. Load and every view button fill ia and
' angL, pass them to rot3dp, then call FigurePlot. FigurePlot clears the box, paints the enabled
' layers, and draws the profile last through Figure. FigurePlot(1) refits the scale, while
' FigurePlot(0) keeps the shared Scal, xp and yp, which the drag-to-zoom handlers rewrite. Mouse
' down, move and up share startPoint, endPoint and theRectangle and rely on arriving in that
' order.
Imports System.Windows.Forms.Control
Public Class FormGraphFigure
    ''' <summary>
    ''' Layer switches read by FigurePlot for grid, centre line and axes, kept in step with the
    ''' three toolbar check buttons.
    ''' </summary>
    Dim icl, ictr, ixyz As Boolean
    ''' <summary>
    ''' rot3dp reads ia and angL as pairs from index 1, ending at the first zero in ia; type goes to
    ''' carln and is 2 only for the XZ view and 3 only for YZ.
    ''' </summary>
    Dim ia(6) As Integer, angL(6) As Double, type As Integer
    Dim nxtPen As New System.Drawing.Pen(Color.Silver, 1)
    Dim Pwidth, Pheight As Integer
    Dim isDrag As Boolean = False
    ''' <summary>
    ''' The rubber-band frame in screen coordinates; it is drawn reversibly, so drawing it again at
    ''' the same place erases it.
    ''' </summary>
    Dim theRectangle As New Rectangle(New Point(0, 0), New Size(0, 0))
    Dim startPoint As New Point
    Dim endPoint As New Point
    ''' <summary>
    ''' Drag corners converted to PictureBox1 client coordinates for the zoom arithmetic.
    ''' </summary>
    Dim Pos1, Pos2 As Point

    Private Sub FormGraphFigure_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        icl = True
        ictr = True
        ixyz =True
        ToolBtnCarline.Checked = True
        ToolBtnCentLine.Checked = True
        ToolBtnAxis.Checked = True
        type = 1
        ' A zero in ia(1) ends the list at once, so the first view has no rotation pairs at all.
        ia(1) = 0
        rot3dp(ia, angL)
        Area1.clear()
        ' The origin is added along with the profile points, so the fitted area always contains
        ' it.
        Area1.pnt(0.0, 0.0, 0.0)
        Dim i As Integer
        For i = 1 To Num
            Area1.pnt(Xvv(i), Yvv(i), 0.0)
        Next
        MaxMinArea(Area1)
        Pwidth = PictureBox1.Width
        Pheight = PictureBox1.Height
        ' If Scal exceeds 1000 after fitting to 0.9 of the box, a message showing the value
        ' appears and the form closes.
        setscale(Pwidth, Pheight, 0.9)
        If Scal > 1000 Then
            MsgBox("倍率：" & Scal & "　大きすぎて描画できません。")
            Me.Close()
        End If
        If English Then
            Me.Text = "Easy Profile  Draw figure ( grid interval 10mm )"
            ToolDisplay.Text = "ReDraw"
            ToolBtnCarline.Text = " Grid "
            ToolBtnCentLine.Text = "Center Line"
            ToolBtnAxis.Text = "  Axis  "
            ToolEnd.Text = "Close"

        End If
    End Sub
    Private Sub ToolDisplay_click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolDisplay.Click
        grp = PictureBox1.CreateGraphics
        FigurePlot(0)
    End Sub
    ''' <summary>
    ''' reset = 1 refits bounds and scale to the current box size; any other value keeps Scal, xp
    ''' and yp, so a zoom survives. The layers are drawn in a fixed order, so the profile ends up on
    ''' top.
    ''' </summary>
    Private Sub FigurePlot( ByVal reset As Integer )
        grp.Clear(Color.Black)
        If reset = 1 Then
            MaxMinArea(Area1)
            Pwidth = PictureBox1.Width
            Pheight = PictureBox1.Height
            setscale(Pwidth, Pheight, 0.9)
        End If
        ' Grid spacing handed to carln, matching the 10 mm in the English title.
        Dim pitch As Double = 10
        If icl Then
            ' nxtPen is one shared pen, so its colour and width are reset before each layer.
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
        Figure()
    End Sub
    ''' <summary>
    ''' Draws in two passes: first straight segments between consecutive points, then corner arcs.
    ''' Each arc goes to dspArc in work: the centre in work(1) and work(2), the radius in work(3), a
    ''' side code in work(4), the start in work(5) and work(6), and the end in work(8) and work(9).
    ''' </summary>
    Private Sub Figure()
        Dim P0(3), P1(3), r As Double
        Dim i, k, nn As Integer
        Dim sang, eang As Double
        Dim work(10) As Double
        Dim L0, L1, L2 As Line
        Dim LP1, LP2 As New Line
        Dim cenPnt As New Pnt
        Dim pnt1, pnt2 As Pnt
        Dim arcObj As New Arc

        myPen.color = System.Drawing.Color.Cyan
        myPen.width = 1

        P0(3) = 0
        P1(3) = 0
        ' P0 carries the previous point, so with Num below 2 no segment is drawn.
        For i = 1 To Num
            If i = 1 Then
                P0(1) = Xvv(i) : P0(2) = Yvv(i)
            Else
                P1(1) = Xvv(i) : P1(2) = Yvv(i)
                GoLine(P0, P1)
                P0(1) = P1(1) : P0(2) = P1(2)
            End If
        Next
        work(7) = 0
        work(10) = 0
        ' Only points 2 to Num - 1 can be corners, since each needs a neighbour on both sides.
        i = 2
        While i <  Num
            ' A positive Rvv(i) is a fillet of that radius between segment i-1 to i and segment i
            ' to i+1.
            If Rvv(i) > 0 Then
                r = Rvv(i)
                L0 = New Line(Xvv(i - 1), Yvv(i - 1), Xvv(i), Yvv(i))
                L1 = New Line(Xvv(i), Yvv(i), Xvv(i + 1), Yvv(i + 1))
                cenPnt = New Pnt(Xvv(i + 1), Yvv(i + 1))
                ' RorL gives the side of L0 on which the next point lies. A result of 0 means no
                ' arc, and that branch advances i itself because Continue While skips the
                ' increment at the loop end.
                nn = L0.RorL(cenPnt)
                If nn = 0 Then i = i + 1 : Continue While
                If nn = 1 Then
                    ' Both segments are offset by r to the side given by nn. Their crossing is r
                    ' away from each line, so it is the centre; work(4) records 3 or 2 by side.
                    LP1 = L0.Para(1, r)
                    LP2 = L1.Para(1, r)
                    work(4) = 3
                ElseIf nn = 2 Then
                    LP1 = L0.Para(2, r)
                    LP2 = L1.Para(2, r)
                    work(4) = 2
                End If
                LP1.Intsec(LP2, cenPnt, k, sang, eang)
                ' k > 0 means the offsets met. The feet of the perpendiculars from the centre onto
                ' L0 and L1 are the tangent points, used as the arc's start and end.
                If k > 0 Then
                    work(1) = cenPnt.X
                    work(2) = cenPnt.Y
                    work(3) = r
                    pnt1 = New Pnt
                    pnt2 = New Pnt
                    L0.Perpen(cenPnt, pnt1, sang)
                    L1.Perpen(cenPnt, pnt2, eang)
                    work(5) = pnt1.X : work(6) = pnt1.Y
                    work(8) = pnt2.X : work(9) = pnt2.Y
                    dspArc(work)
                End If
            ElseIf Rvv(i) < 0 Then
                ' A negative radius shared by points i and i+1 marks an arc tangent to three lines
                ' built from points i-1 to i+2. On success, i+1 is skipped, since it belongs to
                ' the same arc.
                If Rvv(i) = Rvv(i + 1) Then
                    L0 = New Line(Xvv(i - 1), Yvv(i - 1), Xvv(i), Yvv(i))
                    L1 = New Line(Xvv(i), Yvv(i), Xvv(i + 1), Yvv(i + 1))
                    L2 = New Line(Xvv(i + 1), Yvv(i + 1), Xvv(i + 2), Yvv(i + 2))
                    If L0.Arc3Line(L1, L2, arcObj) Then
                        arcObj.toArray3(0, work)
                        dspArc(work)
                        i = i + 1
                    End If
                End If
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Each view handler writes its pairs, ends them with a zero in ia, and replots with reset 1 so
    ''' the new projection is refitted.
    ''' </summary>
    Private Sub ToolXY_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolXY.Click
        type = 1
        ia(1) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    Private Sub ToolXZ_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolXZ.Click
        type = 2
        ia(1) = 3 : angL(1) = -90
        ia(2) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    ''' <summary>
    ''' Two pairs are applied in order, code 1 with -90 and then code 3 with -90.
    ''' </summary>
    Private Sub ToolYZ_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolYZ.Click
        type = 3
        ia(1) = 1 : angL(1) = -90
        ia(2) = 3 : angL(2) = -90
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    ''' <summary>
    ''' The oblique views differ only in the first angle (30, -30, -150 or 150) and the second (-60
    ''' or -30).
    ''' </summary>
    Private Sub ToolView1_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolView1.Click
        type = 1
        ia(1) = 1 : angL(1) = 30
        ia(2) = 3 : angL(2) = -60
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    Private Sub ToolView1a_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolView1a.Click
        type = 1
        ia(1) = 1 : angL(1) = 30
        ia(2) = 3 : angL(2) = -30
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    Private Sub ToolView2_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolView2.Click
        type = 1
        ia(1) = 1 : angL(1) = -30
        ia(2) = 3 : angL(2) = -60
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    Private Sub ToolView3_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolView3.Click
        type = 1
        ia(1) = 1 : angL(1) = -150
        ia(2) = 3 : angL(2) = -60
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    Private Sub ToolView3a_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolView3a.Click
        type = 1
        ia(1) = 1 : angL(1) = -150
        ia(2) = 3 : angL(2) = -30
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    Private Sub ToolView4_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolView4.Click
        type = 1
        ia(1) = 1 : angL(1) = 150
        ia(2) = 3 : angL(2) = -60
        ia(3) = 0
        rot3dp(ia, angL)
        grp = PictureBox1.CreateGraphics
        FigurePlot(1)
    End Sub
    ''' <summary>
    ''' Copies the button's check state into icl and replots with 0, keeping the current zoom; the
    ''' two handlers below do the same for ictr and ixyz.
    ''' </summary>
    Private Sub ToolBtnCarline_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolBtnCarline.Click
        If ToolBtnCarline.Checked Then
            icl = True
        Else
            icl = False
        End If
        grp = PictureBox1.CreateGraphics
        FigurePlot(0)
    End Sub
    Private Sub ToolBtnCentLine_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolBtnCentLine.Click
        If ToolBtnCentLine.Checked Then
            ictr = True
        Else
            ictr = False
        End If
        grp = PictureBox1.CreateGraphics
        FigurePlot(0)
    End Sub
    Private Sub ToolBtnAxis_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolBtnAxis.Click
        If ToolBtnAxis.Checked Then
            ixyz = True
        Else
            ixyz = False
        End If
        grp = PictureBox1.CreateGraphics
        FigurePlot(0)
    End Sub
    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Paint uses FigurePlot(0), so a repaint keeps the current zoom and offset.
        grp = e.Graphics
        FigurePlot(0)
    End Sub
    Private Sub ToolEnd_Click(ByVal sender As System.Object, ByVal e As System. EventArgs ) Handles ToolEnd.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Every button press stores the start point in screen coordinates, but only the left button
    ''' turns on dragging.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Left Then
            isDrag = True
        End If
        startPoint = CType(sender, Control).PointToScreen(New Point(e.X, e.Y))
        ' The end of an earlier short drag must not pair with this press.
        endPoint = New Point(0, 0)

      End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If isDrag Then
            ' Drawing the old frame again erases it; then the new frame runs from start to
            ' pointer. Its width and height are negative when dragging up or left.
            ControlPaint.DrawReversibleFrame(theRectangle, Me.BackColor, FrameStyle.Dashed)
            endPoint = CType(sender, Control).PointToScreen(New Point(e.X, e.Y))
            Dim width As Integer = endPoint.X - startPoint.X
            Dim height As Integer = endPoint.Y - startPoint.Y
            theRectangle = New Rectangle(startPoint.X, startPoint.Y, width, height)
            ControlPaint.DrawReversibleFrame(theRectangle, Me.BackColor, FrameStyle.Dashed)
        End If
    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        Try
            isDrag = False
            ' Erases the last frame that MouseMove left on screen.
            ControlPaint.DrawReversibleFrame(theRectangle, Me.BackColor, FrameStyle.Dashed)

            Dim i As Integer
            Dim r As Rectangle
            For i = 0 To Controls.Count - 1
                r = Controls(i).RectangleToScreen(Controls(i).ClientRectangle)
                If r.IntersectsWith(theRectangle) Then
                    Controls(i).BackColor = Color.BurlyWood
                End If
            Next
            theRectangle = New Rectangle(0, 0, 0, 0)

            ' A zero start means no press since the last zoom, and a zero end means the pointer
            ' never moved during the drag. Drags under 10 pixels on either axis are ignored.
            If startPoint.X = 0 And startPoint.Y = 0 Then Exit Sub
            If endPoint.X = 0 And endPoint.Y = 0 Then Exit Sub
            If Math.Abs(startPoint.X - endPoint.X) < 10 Or Math.Abs(startPoint.Y - endPoint.Y) < 10 Then Exit Sub

            Pos1 = PictureBox1.PointToClient(startPoint)
            Pos2 = PictureBox1.PointToClient(endPoint)
            If Math.Abs(Pos1.X - Pos2.X) < 10 Or Math.Abs(Pos1.Y - Pos2.Y) < 10 Then Exit Sub

            Pwidth = PictureBox1.Width
            Pheight = PictureBox1.Height
            Dim xs As Integer = CInt(Pwidth / 2)
            Dim ys As Integer = CInt(Pheight / 2)
            Dim xScal As Double
            ' runai is the larger fraction of the box the drag covers, so dividing Scal by it
            ' makes the drag's longer side fill the box. On a 400 by 300 box, a 100 by 50 drag
            ' gives 0.25 and 0.167, so Scal grows fourfold.
            xScal = Math.Abs(Pos2.X - Pos1.X) / Pwidth
            Dim yScal As Double
            yScal = Math.Abs(Pos2.Y - Pos1.Y) / Pheight
            Dim runai As Double
            If xScal > yScal Then
                runai = xScal
            Else
                runai = yScal
            End If

            Dim cx As Double
            ' cx and y1 turn the drag centre back into drawing units; y is yp minus the pixel
            ' because screen y grows downward.
            cx = (CInt((Pos1.X + Pos2.X) / 2) - xp) / Scal
            Dim cy As Integer
            cy = CInt((Pos1.Y + Pos2.Y) / 2)
            Dim y1 As Double
            y1 = (yp - cy) / Scal

            Scal = Scal / runai
            ' The centre lands mid-box. On a 400-wide box with xp 200, centre pixel 250 and Scal
            ' going from 2 to 8, cx is 25 and xp becomes 200 - 200 = 0, so 25 maps to 0 + 25 * 8 =
            ' 200.
            xp = xs - cx * Scal
            yp = ys + y1 * Scal
            grp = PictureBox1.CreateGraphics
            FigurePlot(0)

            ' Clearing both points makes a later release without a fresh drag exit at the zero
            ' checks.
            startPoint = New Point(0, 0)
            endPoint = New Point(0, 0)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
