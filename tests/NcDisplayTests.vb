''' <summary>
''' The NC display, time and message windows of FormProfile (issue 7) and FormNCdisp (issue 8).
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
End Class
