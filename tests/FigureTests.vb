Imports System.Reflection

''' <summary>Figure data (FormProfileF) and the drawing rules of DispModule.</summary>
Public Class FigureTests
  ''' <summary>Opens FormProfileF as FormMenu does, then points Curdr at a new temp folder and fills the grid.</summary>
  Private Shared Function Open(ParamArray rows()() As String) As FormProfileF
    ' Curdr is set only after Show, so each test writes into a fresh folder of its own rather than
    ' one the form's loading may have chosen.
    Dim f As New FormProfileF
    f.Show()
    Curdr = TestUtil.NewFolder()
    ' The grid is emptied first so that rows persisted from an earlier run never mix with the rows
    ' a test passes.
    f.DataGridView1.Rows.Clear()
    For Each r In rows
      Dim i = f.DataGridView1.Rows.Add()
      For c = 0 To r.Length - 1
        ' Each array fills columns from 1 upward (1 X, 2 Y, 3 corner R, then 4 to 9 as
        ' DispCoordListsEachPointType passes them); column 0 is left to the form.
        f.DataGridView1(c + 1, i).Value = r(c)
      Next
    Next
    Return f
  End Function

  ''' <summary>Columns X, Y, Corner R of the filled rows, "x y r;x y r".</summary>
  Private Shared Function Grid(ByVal f As FormProfileF) As String
    Dim s As New List(Of String)
    ' The last grid row is skipped: the expected strings count one entry per filled row, so the
    ' grid carries one extra empty row at its end.
    For i = 0 To f.DataGridView1.RowCount - 2
      ' An empty cell joins as nothing, so a row with no corner R reads "3 4 " with a trailing
      ' space.
      s.Add(f.DataGridView1(1, i).Value & " " & f.DataGridView1(2, i).Value & " " & f.DataGridView1(3, i).Value)
    Next
    Return String.Join(";", s)
  End Function

  <Fact>
  Public Sub StartWritesCornersFilletAndThreeLineArc()
    Dim f = Open({"-10", "-10"}, {"0", "0"}, {"20", "0", "-5"}, {"20", "10", "-5"}, {"0", "10", "2"}, {"0", "3"})
    f.txtDir.Text = Curdr
    f.txtFile.Text = ""
    ' With no file name START stops at the message and writes nothing.
    Assert.Equal({"エラー！: ディレクトリまたはファイル名がありません。"}, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()))
    f.txtFile.Text = "fig"
    Assert.Equal({"BRIDETO: データは 6 行です。", "確認: 完了！"}, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()))
    ' Traced: the pair -5,-5 at (20,0) and (20,10), 10 apart, becomes a semicircle of radius 5
    ' centred at (15,5), so the line before it ends at x 15; R 2 at (0,10) becomes a fillet
    ' centred at (2,8) joining (2,10) and (0,8). Each line record is 1011 and each arc record is
    ' -9988 (centre, radius, direction 3, start, end); -9999 ends the file.
    Assert.Equal({"1011", "-10.000 -10.000 0.000 0.000", "1011", "0.000 0.000 15.000 0.000",
                  "-9988", "15.000 5.000 5.000 3 15.000 0.000 15.000 10.000", "1011", "15.000 10.000 2.000 10.000",
                  "-9988", "2.000 8.000 2.000 3 2.000 10.000 0.000 8.000", "1011", "0.000 8.000 0.000 3.000", "-9999"},
                 File.ReadAllLines(Curdr & "/fig"))
    f.btnClear.PerformClick()
    ' After Clear, START has no rows and refuses with the no-data message.
    Assert.Equal({"エラー！: 切削データがありません。"}, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()))
    f.Close()
  End Sub

  ' The last point has no line after it: its corner R, positive or a pair of equal negatives, is not used,
  ' whatever points an earlier START left beyond it.
  <Fact>
  Public Sub StartIgnoresTheCornerOfTheLastPoint()
    ' The first START writes a longer figure into the same file, so the loop below also proves
    ' nothing of it survives in the shorter one.
    Dim f = Open({"0", "0"}, {"10", "0"}, {"10", "10"}, {"30", "10"}, {"30", "0"})
    f.txtDir.Text = Curdr
    f.txtFile.Text = "fig"
    TestUtil.Dialogs(Sub() f.btnExe.PerformClick())
    ' "0 3" puts a positive R on the last point; "-2 -2" puts the equal negative pair on the last
    ' two points; both must give plain lines.
    For Each rs In {"0 3", "-2 -2"}
      f.btnClear.PerformClick()
      f.DataGridView1.Rows.Add(Nothing, "0", "0")
      f.DataGridView1.Rows.Add(Nothing, "10", "0", rs.Split(" "c)(0))
      f.DataGridView1.Rows.Add(Nothing, "10", "10", rs.Split(" "c)(1))
      ' The two "OK" answers close the row-count and completion messages.
      TestUtil.Dialogs(Sub() f.btnExe.PerformClick(), "OK", "OK")
      Assert.Equal({"1011", "0.000 0.000 10.000 0.000", "1011", "10.000 0.000 10.000 10.000", "-9999"}, File.ReadAllLines(Curdr & "/fig"))
    Next
    f.Close()
  End Sub

  ' A cell that is not a number, or a row that cannot be placed, is refused with a message: Disp Coord lists
  ' nothing, and Change Data leaves the grid as it was; the move dialog keeps itself open.
  <Fact>
  Public Sub BadRowsAndMoveTextAreRefused()
    Dim f = Open({"10", "2"}, {"abc", "5"})
    ' The message numbers rows from 1, so "abc" in the second row is reported as row 2.
    Assert.Equal({"エラー！: 2 行目に数値でない値があります。"}, TestUtil.Dialogs(Sub() f.btnList.PerformClick()))
    Assert.Empty(Application.OpenForms.OfType(Of FormList)())
    f.DataGridView1(1, 1).Value = "5" : f.DataGridView1(2, 1).Value = ""
    f.DataGridView1.Rows.Add(Nothing, "20", "5")
    ' The second row now has no Y, which Change Data refuses even after the X-flip choice is made.
    Assert.Equal({"エラー！: 主座標も補助座標もありません。", "データ変換: "}, TestUtil.Dialogs(Sub() f.btnEdit.PerformClick(), Nothing, "Ｘ反転"))
    ' The grid keeps its typed text; a transform that runs rewrites the cells with three decimals.
    Assert.Equal("10 2 ;5  ;20 5 ", Grid(f))
    f.Close()
    Dim dm As New DialogMove
    dm.Show()
    dm.txtXmove.Text = "x"
    Assert.Equal({"エラー！: 数値を入力してください。"}, TestUtil.Dialogs(Sub() dm.OK_Button.PerformClick()))
    ' A refused entry must not close the move dialog.
    Assert.True(dm.Visible)
    dm.Close()
  End Sub

  ' Disp Figure: a drag box zooms in whichever way it is drawn; a short drag and then a plain click do not.
  <Fact>
  Public Sub DragZoomsAndAClickDoesNot()
    Dim f = Open({"0", "0"}, {"100", "0"}, {"100", "50"})
    f.txtDir.Text = Curdr
    f.txtFile.Text = "fig"
    Dim scales As New List(Of Double)
    Dim mouse = Sub(pb As PictureBox, name As String, x As Integer, y As Integer)
                  ' OnMouseDown, OnMouseMove and OnMouseUp are protected on Control, so reflection
                  ' calls them to raise the picture box's events as a real mouse would.
                  GetType(Control).GetMethod("OnMouse" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(
                    pb, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
                End Sub
    TestUtil.DialogsTyping(Sub() f.btnDisp.PerformClick(),
      Sub(w)
        If Not TypeOf w Is FormGraphFigure Then Return
        Dim pb = DirectCast(w, FormGraphFigure).PictureBox1
        scales.Add(Scal)
        ' The first drag runs from the lower right to the upper left, 200 by 150 pixels; the
        ' second moves only 5 by 4 pixels; the third is a click with no move.
        For Each d In {({400, 300, 200, 150}), ({100, 100, 105, 104}), ({300, 300, 300, 300})}
          mouse(pb, "Down", d(0), d(1))
          ' Move is sent only when the end differs from the start, which is what makes the third
          ' entry a plain click.
          If d(2) <> d(0) Then mouse(pb, "Move", d(2), d(3))
          mouse(pb, "Up", d(2), d(3))
          scales.Add(Scal)
        Next
      End Sub)
    Assert.Equal(4, scales.Count)
    ' Scales are the initial one plus one after each gesture, so only the first drag may change
    ' the value.
    Assert.True(scales(1) > scales(0) * 2, String.Join(" ", scales))
    Assert.Equal(scales(1), scales(3))
    f.Close()
  End Sub

  <Fact>
  Public Sub DispFigureDrawsOrRefusesAPoint()
    Dim f = Open({"0", "0"}, {"100", "0", "10"}, {"100", "50"}, {"0", "50", "-5"}, {"0", "40", "-5"}, {"10", "30"})
    f.txtDir.Text = Curdr
    f.txtFile.Text = "fig"
    ' A failure while drawing would show as one more window.
    Assert.Equal({"BRIDETO: データは 6 行です。", "図形描画　（カーライン　ピッチ1０ｍｍ）: "},
                 TestUtil.Dialogs(Sub() f.btnDisp.PerformClick()))
    f.btnClear.PerformClick()
    f.DataGridView1.Rows.Add(Nothing, "0", "0")
    ' A single point has no extent, so the fit gives a scale of 1000000000 (as FitCentresTheExtent
    ' shows), which drawing refuses.
    Assert.Contains("BRIDETO: 倍率：1000000000　大きすぎて描画できません。", TestUtil.Dialogs(Sub() f.btnDisp.PerformClick()))
    f.Close()
  End Sub

  ''' <summary>Disp Coord lists the points analysis2 computes; row 2 is of the point type under test.</summary>
  <Theory>
  <InlineData(1, "5", "6", "", "", "", "", "", "", "5.000", "6.000")>
  <InlineData(2, "20", "", "10", "0", "45", "", "", "", "20.000", "10.000")>
  <InlineData(3, "", "10", "0", "0", "45", "", "", "", "10.000", "10.000")>
  <InlineData(4, "", "", "10", "0", "90", "5", "0", "", "10.000", "5.000")>
  <InlineData(5, "10", "", "0", "0", "45", "", "5", "", "10.000", "17.071")>
  <InlineData(6, "", "10", "0", "0", "45", "", "5", "", "2.929", "10.000")>
  <InlineData(7, "10", "", "0", "0", "45", "10", "", "", "10.000", "4.142")>
  <InlineData(8, "", "10", "0", "0", "45", "10", "", "", "4.142", "10.000")>
  <InlineData(9, "", "", "0", "0", "0", "10", "-10", "45", "20.000", "0.000")>
  Public Sub DispCoordListsEachPointType(type As Integer, x As String, y As String, bx As String, by As String, ang As String,
                                         sx As String, sy As String, ang2 As String, ex As String, ey As String)
    ' Traced for type 2: base (10,0) at 45° and X 20 give Y (20-10)·tan 45° = 10; for type 5,
    ' 17.071 is 10 + 5·√2.
    Dim f = Open({"1", "2", "0.5"}, {x, y, "", bx, by, ang, sx, sy, ang2})
    Assert.Equal({"BRIDETO: データは 2 行です。"}, TestUtil.Dialogs(Sub() f.btnList.PerformClick()))
    ' Column 10 holds the point type that Disp Coord worked out from which cells are filled.
    Assert.Equal(type, CInt(f.DataGridView1(10, 1).Value))
    Dim l As FormList = Nothing
    For Each o As Form In Application.OpenForms
      If TypeOf o Is FormList Then l = o
    Next
    Assert.Equal(2, l.DataGridView1.RowCount)
    Assert.Equal({"1", "1.000", "2.000", "0.500"}, {CStr(l.DataGridView1(0, 0).Value), l.DataGridView1(1, 0).Value, l.DataGridView1(2, 0).Value, l.DataGridView1(3, 0).Value})
    ' A blank corner R is listed as 0.000, while row 1 keeps its 0.5 as 0.500.
    Assert.Equal({"2", ex, ey, "0.000"}, {CStr(l.DataGridView1(0, 1).Value), l.DataGridView1(1, 1).Value, l.DataGridView1(2, 1).Value, l.DataGridView1(3, 1).Value})
    l.Close()
    f.Close()
  End Sub

  ''' <summary>Change Data: each transform, then Undo brings the grid back.</summary>
  <Theory>
  <InlineData("Ｘ反転コピー追加", "10.000 2.000 0.000;20.000 5.000 1.000;-20.000 5.000 1.000;-10.000 2.000 0.000")>
  <InlineData("Ｙ反転コピー追加", "10.000 2.000 0.000;20.000 5.000 1.000;20.000 -5.000 1.000;10.000 -2.000 0.000")>
  <InlineData("Ｘ反転（逆順）", "-20.000 5.000 1.000;-10.000 2.000 0.000")>
  <InlineData("Ｙ反転（逆順）", "20.000 -5.000 1.000;10.000 -2.000 0.000")>
  <InlineData("Ｘ反転", "-10.000 2.000 0.000;-20.000 5.000 1.000")>
  <InlineData("Ｙ反転", "10.000 -2.000 0.000;20.000 -5.000 1.000")>
  <InlineData("順序反転", "20.000 5.000 1.000;10.000 2.000 0.000")>
  <InlineData("平行移動", "13.000 6.000 0.000;23.000 9.000 1.000")>
  <InlineData("回転移動", "10.000 2.000 0.000;7.000 12.000 1.000")>
  Public Sub ChangeDataTransformsAndUndoes(choice As String, expected As String)
    Dim f = Open({"10.000", "2.000", "0.000"}, {"20.000", "5.000", "1.000"})
    ' The default form instances are used so that the VisibleChanged handlers below see the
    ' dialogs when they appear.
    Dim dm = BRIDETO.My.MyProject.Forms.DialogMove, dr = BRIDETO.My.MyProject.Forms.DialogRotate
    Dim fill As EventHandler =
      Sub()
        ' Values are typed as each dialog becomes visible. Moving by (3,4) turns (10,2) into
        ' (13,6); rotating 90° about (10,2) takes (20,5), offset (10,3), to offset (-3,10), which
        ' is (7,12).
        If dm.Visible Then dm.txtXmove.Text = "3" : dm.txtYmove.Text = "4"
        If dr.Visible Then dr.txtXmove.Text = "10" : dr.txtYmove.Text = "2" : dr.txtAngle.Text = "90"
      End Sub
    AddHandler dm.VisibleChanged, fill
    AddHandler dr.VisibleChanged, fill
    Try
      TestUtil.Dialogs(Sub() f.btnEdit.PerformClick(), Nothing, choice, "実行")
    Finally
      RemoveHandler dm.VisibleChanged, fill
      RemoveHandler dr.VisibleChanged, fill
    End Try
    Assert.Equal(expected, Grid(f))
    ' The expected row count is read after the transform, since copy-adding choices double the
    ' rows before Undo.
    Assert.Equal({"BRIDETO: データは " & (f.DataGridView1.RowCount - 1) & " 行です。", "データ変換: ", "BRIDETO: 2 件読み込みました。"},
                 TestUtil.Dialogs(Sub() f.btnEdit.PerformClick(), Nothing, "元に戻す"))
    Assert.Equal("10.000 2.000 0.000;20.000 5.000 1.000", Grid(f))
    f.Close()
  End Sub

  <Fact>
  Public Sub WriteReadAndLineEditing()
    Dim f = Open({"1", "2", "0.5"}, {"3", "4"})
    f.SaveFileDialog1.InitialDirectory = Curdr
    f.OpenFileDialog1.InitialDirectory = Curdr
    TestUtil.Dialogs(Sub() f.btnWrite.PerformClick(), "Save")
    ' Each row is written as a leading bar and then ten bar-separated cells, with empty cells left
    ' empty.
    Assert.Equal({"|1|2|0.5|||||||", "|3|4||||||||"}, File.ReadAllLines(Curdr & "/ZUKEI_TEIGI"))
    f.DataGridView1.Rows.Add(Nothing, "5", "6") 'Read Data replaces a grid longer than the file
    Assert.Contains("BRIDETO: 2 件読み込みました。", TestUtil.Dialogs(Sub() f.btnRead.PerformClick(), "Open"))
    Assert.Equal("1 2 0.5;3 4 ", Grid(f))
    f.DataGridView1.CurrentCell = f.DataGridView1(1, 0)
    f.btnCopy.PerformClick()
    f.DataGridView1.CurrentCell = f.DataGridView1(1, 1)
    f.btnInsert.PerformClick()
    ' An inserted row gets "0" in column 0 and empty data cells until the copied row is pasted
    ' into it.
    Assert.Equal("0", f.DataGridView1(0, 1).Value)
    f.DataGridView1.CurrentCell = f.DataGridView1(1, 1)
    f.btnPaste.PerformClick()
    Assert.Equal("1 2 0.5;1 2 0.5;3 4 ", Grid(f))
    f.Close()
  End Sub

  ''' <summary>Closing saves folder, file and grid beside the exe; the next opening reads them back.</summary>
  <Fact>
  Public Sub GridAndFolderPersist()
    Dim f = Open({"1", "2", "0.5"}, {"", "", "", "0", "0", "30", "5", "0"})
    ' Curdr is kept because closing writes the ini files into it, and it is replaced when the
    ' second form opens.
    Dim saved = Curdr
    f.txtDir.Text = "/data/work"
    f.txtFile.Text = "fig"
    f.Close()
    Assert.Equal({"/data/work", "fig"}, File.ReadAllLines(saved & "/EasyProfile2.ini"))
    Assert.Equal({"|1|2|0.5|||||||", "||||0|0|30|5|0||"}, File.ReadAllLines(saved & "/EasyProfileData.ini"))
    ' The form reads them from Application.StartupPath; they are put there for this test only.
    Dim names = {"/EasyProfile2.ini", "/EasyProfileData.ini"}
    For Each n In names
      ' The files must be absent beforehand, so the Delete in Finally removes only what this test
      ' put there.
      Assert.False(File.Exists(Application.StartupPath & n))
    Next
    Try
      For Each n In names
        File.Copy(saved & n, Application.StartupPath & n)
      Next
      Dim g As New FormProfileF
      g.Show()
      Curdr = TestUtil.NewFolder()
      Try
        Assert.Equal("/data/work|fig", g.txtDir.Text & "|" & g.txtFile.Text)
        ' Row 2 had only columns 4 to 8 filled, so X, Y and R read back empty.
        Assert.Equal("1 2 0.5;  ", Grid(g))
        Assert.Equal("30", g.DataGridView1(6, 1).Value)
      Finally
        g.Close()
      End Try
    Finally
      For Each n In names
        File.Delete(Application.StartupPath & n)
      Next
    End Try
  End Sub

  ''' <summary>rot3dp's codes (1 about Z, 3 about X) and the projection Xs = xp + Scal*u, Ys = yp - Scal*v.</summary>
  <Theory>
  <InlineData(0, 0.0, 0, 0.0, 1.0, 2.0)>
  <InlineData(3, -90.0, 0, 0.0, 1.0, 3.0)>
  <InlineData(1, -90.0, 3, -90.0, 2.0, 3.0)>
  <InlineData(1, 30.0, 3, -60.0, -0.134, 3.714)>
  Public Sub ViewsProjectAPoint(c1 As Integer, a1 As Double, c2 As Integer, a2 As Double, u As Double, v As Double)
    ' Index 0 of each array is unused. With no rotation, point (1,2,3) projects with u 1 and v 2,
    ' giving (102,46) at Scal 2; a -90° turn about X makes v the Z value 3.
    rot3dp({0, c1, c2, 0}, {0, a1, a2, 0})
    Scal = 2 : xp = 100 : yp = 50
    Dim p = ScreenPoint(1, 2, 3)
    Assert.Equal(100 + 2 * u, p.X, 2)
    Assert.Equal(50 - 2 * v, p.Y, 2)
  End Sub

  ''' <summary>MaxMinArea and setscale fit the extent at 90 %, centred; a zero span is left out.</summary>
  <Fact>
  Public Sub FitCentresTheExtent()
    Dim a As New DispArea
    a.pnt(0, 0, 0) : a.pnt(100, 50, 0)
    Dim fit = Function(ia() As Integer, ang() As Double) As String
                rot3dp(ia, ang)
                MaxMinArea(a)
                setscale(300, 200, 0.9)
                Return Math.Round(Scal, 6) & " " & Math.Round(xp, 6) & " " & Math.Round(yp, 6)
              End Function
    ' The extent is 100 by 50 in a 300 by 200 box, so the scale is the smaller of 270/100 and
    ' 180/50, which is 2.7; xp is (300-270)/2 = 15, and yp is 100 + 2.7·25 = 167.5, centring y 25.
    Assert.Equal("2.7 15 167.5", fit({0, 0}, {0.0, 0.0}))
    ' Turned -90° about X, every v is the Z value 0; that zero span is left out, so the scale
    ' still comes from X and yp is the box centre.
    Assert.Equal("2.7 15 100", fit({0, 3, 0}, {0.0, -90.0, 0.0}))
    a.clear() : a.pnt(0, 0, 0)
    Assert.Equal("1000000000 150 100", fit({0, 0}, {0.0, 0.0}))
    a.clear()
    ' With no points at all the expected scale is 9, still centred in the box.
    Assert.Equal("9 150 100", fit({0, 0}, {0.0, 0.0}))
  End Sub

  ''' <summary>dspArc: direction 3 runs counter-clockwise from start to end, any other clockwise.</summary>
  <Theory>
  <InlineData(3, 7.07, 7.07)>
  <InlineData(2, -7.07, -7.07)>
  Public Sub ArcRunsItsDirection(dir As Integer, mx As Double, my As Double)
    Dim bmp As New Bitmap(100, 100)
    grp = Graphics.FromImage(bmp)
    grp.Clear(Color.Black)
    myPen.Color = Color.White : myPen.Width = 1
    rot3dp({0, 0}, {0.0, 0.0})
    Scal = 4 : xp = 50 : yp = 50
    ' The arc has radius 10 about the origin, between (10,0) and (0,10); at Scal 4 it stays within
    ' the 100-pixel bitmap.
    dspArc({0.0, 0, 0, 10, dir, 10, 0, 0, 0, 10, 0})
    Dim lit = Function(x As Double, y As Double)
                Dim p = ScreenPoint(x, y, 0)
                ' A 3 by 3 neighbourhood is checked because rounding the projected point may miss
                ' the one-pixel line by a pixel.
                Return (From dx In {-1, 0, 1} From dy In {-1, 0, 1} Where bmp.GetPixel(CInt(p.X) + dx, CInt(p.Y) + dy).R > 0).Any()
              End Function
    Assert.True(lit(mx, my))
    ' The opposite point (-7.07,-7.07) lies only on the arc running the other way, so it must stay
    ' dark.
    Assert.False(lit(-mx, -my))
    grp.Dispose()
  End Sub
End Class
