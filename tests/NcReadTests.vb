Public Class NcReadTests
  ' The program every job reads. {v} is a coordinate in mm, written without a decimal point in the chosen minimum unit.
  Private Const Prog As String = "%|O0001|(READ TEST)|G90G92X0Y0Z50.||G00X{10}Y{10}|Z5.|G01Z-3.F100|G01G41X{20}Y{10}D01|" &
    "X{40}|G03X{50}Y{20}I0J{10}|G01Y{40}|G02X{40}Y{50}R{10}|G01X{20}|G01G40X{10}Y{40}|G00Z50.|X{60}Y0|G01Z-3.|" &
    "G01G42X{70}Y0D01|X{80}|G01G40X{90}Y0|G00Z50.|X0Y0|M02|X99.Y99."

  Private Shared Function WriteProg(ByVal dir As String, ByVal unit As Double, Optional ByVal body As String = Prog) As String
    Dim t = Text.RegularExpressions.Regex.Replace(body, "\{(\d+)\}", Function(m) CStr(CLng(CDbl(m.Groups(1).Value) / unit)))
    Dim path = IO.Path.Combine(dir, "prog.nc")
    File.WriteAllText(path, t.Replace("|", vbLf))
    Return path 'as the file dialog gives it
  End Function

  ''' <summary>FormReadNC shown with the NC file and output beside it (as the user picks them), minimum unit by Tani.</summary>
  Private Shared Function OpenForm(ByVal ncPath As String, ByVal tani As Integer) As FormReadNC
    Curdr = IO.Path.GetDirectoryName(ncPath.Replace("\", "/"))
    Dim f As New FormReadNC
    f.Show()
    f.DirChkBox.Checked = True
    f.txtNCdata.Text = ncPath
    f.rbn1.Checked = tani = 1 : f.rbn1000.Checked = tani = 2 : f.rbn100.Checked = tani = 3
    Return f
  End Function

  ''' <summary>Lines of a file, numbers rounded so "50.00000000000001" reads as 50.</summary>
  Private Shared Function Records(ByVal path As String) As String
    Return String.Join("|", File.ReadAllLines(path).Select(
      Function(l) String.Join(" ", l.Split(" "c).Select(Function(w) CStr(Math.Round(Val(w), 3))))))
  End Function

  ' Each mode once, each with another minimum unit; the same basis data comes out.
  Private Const G1 As String = "1011|20 10 40 10|-9988|40 20 10 3 40 10 50 20|1011|50 20 50 40|-9988|50 50 10 2 50 40 40 50|1011|40 50 20 50"
  <Theory>
  <InlineData(1, 1, G1 & "|-7777|1011|70 0 80 0|-9999")>
  <InlineData(2, 2, "1011|0 0 10 10|-7777|1011|10 10 20 10|" & G1 & "|1011|20 50 10 40|-7777|1011|60 0 70 0|1011|70 0 80 0|1011|80 0 90 0|-9999")>
  <InlineData(3, 3, "1011|0 0 10 10|1011|10 10 20 10|" & G1 & "|1011|20 50 10 40|1011|10 40 60 0|1011|60 0 70 0|1011|70 0 80 0|1011|80 0 90 0|1011|90 0 0 0|-9999")>
  Public Sub ReadWritesBasisData(ByVal mode As Integer, ByVal tani As Integer, ByVal expected As String)
    Dim f = OpenForm(WriteProg(TestUtil.NewFolder(), {0, 1, 0.001, 0.01}(tani)), tani)
    CType(f.Controls.Find("RadioButton" & mode, True)(0), RadioButton).Checked = True
    iofc = 2 'as a check stopped inside G41 leaves it
    Dim seen = Dialogs(Sub() f.btnRead.PerformClick())
    Assert.Equal(1, seen.Count)
    Assert.EndsWith("完了！", seen(0))
    Assert.Equal(expected, Records(DataFile.Replace("\", "/")))
    Assert.EndsWith("prog.nc_Data", DataFile)
  End Sub

  <Fact>
  Public Sub ReadAndDisplayTellMissingFiles()
    Dim nc = WriteProg(TestUtil.NewFolder(), 1)
    Dim f = OpenForm(nc & "x", 1)
    Assert.EndsWith("読み込みファイルが存在しません。", Dialogs(Sub() f.btnRead.PerformClick()).Single())
    Assert.EndsWith("ＮＣデータのファイルが存在しません。", Dialogs(Sub() f.btnPlot.PerformClick()).Single())
    f.DirChkBox.Checked = False
    f.txtNCdata.Text = nc
    f.txtDir.Text = Curdr & "\none"
    Assert.Contains("ＮＣデータが読めません。", Dialogs(Sub() f.btnRead.PerformClick()).Single())
    f.Close()
  End Sub

  <Fact>
  Public Sub DisplayWritesFile30AndShowsIt()
    Dim f = OpenForm(WriteProg(TestUtil.NewFolder(), 0.001), 2)
    Dim seen = Dialogs(Sub() f.btnPlot.PerformClick())
    f.Close()
    Assert.Equal(1, seen.Count)
    Dim r = Records(Curdr & "/File30").Split("|"c)
    Assert.Equal({"1010", "1", "1011", "0 0 10 10 50 50 0"}, r.Take(4))
    Assert.Equal(16, r.Count(Function(x) x = "1011"))
    Assert.Contains("50 50 10 2 50 40 40 50 -3 -3", r)
    Assert.Equal("-9999", r.Last())
  End Sub

  <Fact>
  Public Sub EditOpensTheFileInUseEditor()
    Dim dir = TestUtil.NewFolder(), outDir = IO.Path.Combine(dir, "out")
    IO.Directory.CreateDirectory(outDir)
    Dim f = OpenForm(WriteProg(dir, 1), 1)
    f.txtNCdata.Text = f.txtNCdata.Text.Replace("\", "/") 'the editor is another process: no MONO_IOMAP there
    UseEditor = "cp -t " & outDir
    f.btnEdit.PerformClick()
    f.Close()
    For i = 1 To 100
      If File.Exists(IO.Path.Combine(outDir, "prog.nc")) Then Exit For
      Threading.Thread.Sleep(50)
    Next
    Assert.True(File.Exists(IO.Path.Combine(outDir, "prog.nc")))
  End Sub

  ' ncchk with tool radius 5 and minus value 0.5 (offset 4.5) or 0.63 (4.37); the path goes round a square or
  ' an inner arc of radius 2 or 4.25 with G41. The last message gives the largest radius in 0.1 steps that passes.
  <Theory>
  <InlineData("G01G41X0Y0D01|Y40.|X30.|G02X40.Y30.R10.|G01Y0|X0|G40X-20.Y-20.", 0.5, True, "", "")>
  <InlineData("G01G41X0Y0D01|Y20.|G03X-2.Y22.I-2.J0|G01X-20.|G40Y40.", 0.5, False, "干渉があります。 工具径補正 ＝ 4.5", "工具径補正 2.2 でも干渉します。")>
  <InlineData("G01G41X0Y0D01|Y20.|G03X-4.25Y24.25I-4.25J0|G01X-20.|G40Y40.", 0.63, False, "干渉があります。 工具径補正 ＝ 4.37", "工具径補正 4.2 まで通ります。")>
  <InlineData("G01G41X0Y0|Y40.|X40.|G40X50.", 0.5, False, "オフセットモードに入る時、Ｄコードがありません。 ", "")>
  Public Sub NcchkFindsInterferenceAndMissingD(ByVal path As String, ByVal decr As Double, ByVal ok As Boolean, ByVal first As String, ByVal last As String)
    Dim nc = WriteProg(TestUtil.NewFolder(), 1, "%|G90G92X0Y0Z50.|G00X-20.Y-20.|G01Z-3.F100|" & path & "|G00Z50.|M02")
    Curdr = IO.Path.GetDirectoryName(nc.Replace("\", "/"))
    Dim check = Threading.Tasks.Task.Run(Function() ncchk(nc, 5, decr, 1))
    Assert.True(check.Wait(20000), "the check did not end")
    Assert.Equal(ok, check.Result)
    Assert.Equal(first, ErrMessage(1))
    If last <> "" Then Assert.Equal(last, ErrMessage(ErrNO))
  End Sub

  ' Tka62: words without a decimal point are scaled, with one they are not; X,Y,Z index out().
  <Theory>
  <InlineData(0.001, "X1234", 1, 1.234)>
  <InlineData(0.001, "X1234.", 1, 1234.0)>
  <InlineData(0.001, "N10 G01 Y-50 F100", 2, -0.05)>
  <InlineData(0.01, "x1234 (Z9)", 1, 12.34)>
  <InlineData(1, "G00Z12", 3, 12.0)>
  <InlineData(0.001, "X-.5", 1, -0.5)>
  Public Sub DecimalPointAndScale(ByVal scale As Double, ByVal block As String, ByVal axis As Integer, ByVal v As Double)
    NcReset()
    Assert.Equal(0, Tka62(scale, block))
    Assert.Equal(v, out(axis), 9)
    Assert.Equal(1 << (axis - 1), igx(17))
  End Sub

  Private Shared Function J(ByVal ParamArray v() As Double) As String
    Return String.Join(" ", v)
  End Function

  <Fact>
  Public Sub ModalCodesIncrementalAndG92()
    NcReset()
    Tka62(1, "G92X10.Y10.") : Assert.Equal("92 10 10", J(igx(5), out(1), out(2)))
    Tka62(1, "G91G01X5.Y-5.") : Assert.Equal("0 1 91 15 5", J(igx(5), igx(1), igx(4), out(1), out(2)))
    Tka62(1, "X1.") : Assert.Equal("16 5", J(out(1), out(2)))
    Tka62(1, "G90G41D07X0") : Assert.Equal("0 5 41 7 7", J(out(1), out(2), igx(3), igx(10), igx(18)))
    Tka62(1, "Y1.F200") : Assert.Equal("41 0 7 200 2", J(igx(3), igx(10), igx(18), ncF, igx(17)))
    Tka62(1, "G04P500") : Assert.Equal("0 0.5", J(igx(17), ncDwell))
    Tka62(1, "M03M02") : Assert.Equal(2, igx(8))
    Assert.Equal(1, Tka62(1, "X"))
  End Sub

  ' trarc2 from (0,0): centre from I/J, or from R (R > 0 the short arc, R < 0 the long one), both directions.
  <Theory>
  <InlineData("G02X10.Y0I5.J0", 5, 0, 5, 2)>
  <InlineData("G03X10.Y10.I10.", 10, 0, 10, 3)>
  <InlineData("G02X10.Y10.R10.", 10, 0, 10, 2)>
  <InlineData("G03X10.Y10.R10.", 0, 10, 10, 3)>
  <InlineData("G02X10.Y10.R-10.", 0, 10, 10, 2)>
  <InlineData("G02I5.", 5, 0, 5, 2)>
  <InlineData("G02X30.Y0R5.", 0, 0, 0, 2)>
  Public Sub ArcsFromIJAndR(ByVal block As String, ByVal cx As Double, ByVal cy As Double, ByVal r As Double, ByVal hko As Integer)
    NcReset()
    Tka62(1, block)
    Dim a = trarc2(New Pnt(0, 0))
    Assert.Equal({cx, cy, r, hko}, {Math.Round(a.Cpt.X, 6), Math.Round(a.Cpt.Y, 6), Math.Round(a.R, 6), a.Hko})
    Assert.Equal({out(1), out(2)}, {a.Ept.X, a.Ept.Y})
  End Sub

  <Theory>
  <InlineData(41, 0, 2, 10, 2)>
  <InlineData(42, 0, -2, 10, -2)>
  <InlineData(40, 0, 0, 10, 0)>
  Public Sub K210OffsetsToTheSide(ByVal ioff As Integer, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
    Dim ln As New Line(0, 0, 10, 0)
    Dim o = k210(ln, ioff, 2)
    Assert.Equal({x1, y1, x2, y2}, {o.SP.X, o.SP.Y, o.EP.X, o.EP.Y})
    Assert.Equal(0, ln.SP.Y)
  End Sub
End Class
