''' <summary>
''' The NC display, time and message windows of FormProfile and FormNCdisp.
''' </summary>
Public Class NcDisplayTests
  'An NC file from blocks separated by "|"
  Private Shared Function Nc(ByVal dir As String, ByVal name As String, ByVal blocks As String) As String
    Dim p = IO.Path.Combine(dir, name)
    File.WriteAllText(p, blocks.Replace("|", vbLf))
    Return p
  End Function

  'Rapid: the slowest axis at FastX/Y/Z times G00Hosei; feed: length / F times G01Hosei (arc by its sweep); dwell P ms.
  <Fact>
  Public Sub GetNcTimeRules()
    Dim d = TestUtil.NewFolder()
    FastX = 10000 : FastY = 5000 : FastZ = 2500 : G00Hosei = 2 : G01Hosei = 1.5
    Pmd(3) = 50
    Dim p = Nc(d, "t.nc", "%|O0001|G90G00X300.Y100.|Z0.|G01X400.F200|G03X500.Y200.R100.|G04P1500|M02|G01X0")
    Assert.Equal(0, GetNcTime(p))
    Assert.Equal(0.1, NcTimeG00, 9)
    Assert.Equal(50 + Math.Sqrt(100000), NcLenG00, 6)
    Assert.Equal(100 + 50 * Math.PI, NcLenG01, 6)
    Assert.Equal((100 + 50 * Math.PI) / 200 * 1.5, NcTimeG01, 9)
    Assert.Equal(0.025, NcTimeDw, 9)
    Assert.Equal(NcTimeG00 + NcTimeG01 + 0.025, NcTimeAll, 9)
    Assert.Equal(1, GetNcTime(Nc(d, "f.nc", "G01X10.")))
    FastZ = 0 : Pmd(3) = 50
    Assert.Equal(1, GetNcTime(p))
    Assert.Equal(1, GetNcTime(p & "x"))
    FastZ = 5000 : G00Hosei = 1 : G01Hosei = 1
  End Sub

  'ncplotC: the records of ncplotX's format in File40; ncplotY closes both streams when it fails.
  <Fact>
  Public Sub NcplotRecords()
    Curdr = TestUtil.NewFolder()
    Dim p = Nc(Curdr, "c.nc", "%|(X)|G92X0Y0Z10.|G00X10.Y0|G01Z-2.F100|X10.|G02X30.Y0Z-4.I10.J0|G04X1.|M30|G00X99.")
    Assert.Equal(0, ncplotC(p))
    Assert.Equal({"1010", "0", "1011", "0.000 0.000 10.000 0.000 10.000 10.000 0", "1011", "10.000 0.000 10.000 0.000 10.000 -2.000 1",
                  "-9988", "20.000 0.000 10.000 2 10.000 0.000 30.000 0.000 -2.000 -4.000", "-9999"}, File.ReadAllLines(Curdr & "/File40"))
    Ssr = New StreamReader(Nc(Curdr, "y.nc", "G00X5.|G18G02X10.Z0I5."))
    Ssw = New StreamWriter(Curdr & "/File20")
    Assert.Equal(1, ncplotY(1))
    Assert.Throws(Of ObjectDisposedException)(Sub() Ssw.WriteLine())
    Assert.Equal({"1011", "0.000 0.000 5.000 0.000 0.000 0.000 0"}, File.ReadAllLines(Curdr & "/File20"))
  End Sub

  'DISPLAY of FormNCdisp: the colour (m(11)) of each move it hands the display
  Private Shared Function Drawn(ByVal f As FormNCdisp) As Integer()
    Dim got As List(Of Double()) = Nothing
    Dim t As New Timer With {.Interval = 30}
    AddHandler t.Tick,
      Sub()
        For Each o As Form In Application.OpenForms
          If TypeOf o Is FormGraphAllColor Then got = CType(o, FormGraphAllColor).moves : o.Close() : Exit For
        Next
      End Sub
    t.Start()
    f.btnDisp.PerformClick()
    t.Stop()
    Return got.Select(Function(m) CInt(m(11))).ToArray()
  End Function

  'The ticked files only, each in its own colour (its rapid moves in ColorNC2 when its Tool Move is ticked); the table stays.
  <Fact>
  Public Sub OverlayFollowsTheTicks()
    Curdr = TestUtil.NewFolder()
    NcColorNo = 0 : DispMoto = 1 : DispNC1 = False : DispNC2 = True : ColorNC2 = Color.Orange
    For i = 1 To 3
      XFileN(i) = Nc(Curdr, i & ".nc", "G00X" & i & "0.|G01Y10.F100") : XCheckB(i) = i < 3 : XIdoH(i) = i = 2
    Next
    XFileN(4) = ""
    Dim f As New FormNCdisp
    f.Show()
    Dim c = Function(k As Integer) FormGraphAllColor.NcPen(k).ToArgb()
    Assert.Equal({c(0), Color.Orange.ToArgb(), c(1)}, Drawn(f))
    f.DataGridView1(0, 0).Value = False
    f.DataGridView1(0, 2).Value = True
    Assert.Equal({Color.Orange.ToArgb(), c(1), c(2)}, Drawn(f))
    f.Close()
    Assert.Equal({False, True, True}, {XCheckB(1), XCheckB(2), XCheckB(3)})
  End Sub

  <Fact>
  Public Sub OverlayOfAMissingFileGivesAMessage()
    English = False
    XFileN(1) = IO.Path.Combine(TestUtil.NewFolder(), "gone.nc") : XCheckB(1) = True : XFileN(2) = ""
    Dim f As New FormNCdisp
    f.Show()
    Dim seen = Dialogs(Sub() f.btnDisp.PerformClick())
    f.Close()
    Assert.Equal("エラー: ファイルが存在しません。" & XFileN(1), seen.Single())
  End Sub
End Class
