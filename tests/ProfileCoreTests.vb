''' <summary>
''' The NC data making core: basis file → ReadData → NcDataLine → NcOffset → mf002x.
''' Contours run counter-clockwise; side 2 (G42) is outside them.
''' </summary>
Public Class ProfileCoreTests
  'A basis file from records: 4 numbers a line, 8 an arc, "-7777" a separator.
  Private Shared Function Basis(ParamArray recs() As String) As String
    Dim f = IO.Path.Combine(TestUtil.NewFolder(), "basis")
    Dim w As New List(Of String)
    For Each r In recs
      Dim n = r.Split(" "c).Length
      If n > 1 Then w.Add(If(n = 4, "1011", "-9988"))
      w.Add(r)
    Next
    w.Add("-9999")
    IO.File.WriteAllLines(f, w)
    Return f
  End Function

  'Line records through the points x0 y0 x1 y1 ...
  Private Shared Function Poly(ParamArray xy() As Double) As String()
    Dim r As New List(Of String)
    For i = 0 To xy.Length - 4 Step 2
      r.Add(xy(i) & " " & xy(i + 1) & " " & xy(i + 2) & " " & xy(i + 3))
    Next
    Return r.ToArray()
  End Function

  Private Shared Sub Search(ByVal file As String, ByVal rad As Double, ByVal side As Integer, Optional ByVal otosu As Integer = 0)
    DataFile = file
    OutFile = IO.Path.Combine(IO.Path.GetDirectoryName(file), "File10")
    FlagAbort = False
    Assert.True(ReadData())
    Assert.True(NcDataLine())
    NCrad = rad
    NcOffset(side, rad)
    mf002x(rad, side, otosu)
  End Sub

  Private Shared Sub Kan(ByVal i As Integer, ByVal flg As Integer, ByVal k1 As Integer, ByVal k2 As Integer, ByVal s1 As Integer, ByVal s2 As Integer, ByVal x As Double, ByVal y As Double)
    Dim e = NCKan(i)
    Assert.Equal({1, flg, k1, k2, s1, s2}, {e.Pass, e.Flg, e.Kno1, e.Kno2, e.Isw1, e.Isw2})
    Assert.Equal(x, e.Kpt.X, 3)
    Assert.Equal(y, e.Kpt.Y, 3)
  End Sub

  Private Shared ReadOnly L As Double() = {0, 0, 100, 0, 100, 40, 50, 40, 50, 80, 0, 80, 0, 0}
  Private Shared ReadOnly Notch As Double() = {0, 0, 100, 0, 100, 50, 46, 50, 46, 30, 40, 30, 40, 50, 0, 50, 0, 0}

  <Theory>
  <InlineData(1)>
  <InlineData(2)>
  Public Sub PlainContourNeedsNoEntry(side As Integer)
    Search(Basis(Poly(L)), 5, side)
    Assert.Equal(0, KanNo)
    Assert.Equal(0, IntNCLine(1))
  End Sub

  'A notch 6 wide for a tool of radius 5: one bridge from the notch's first corner to its last, the
  'tool touching both; the open path (the last side left out) gives the same.
  <Theory>
  <InlineData(18)>
  <InlineData(16)>
  Public Sub NotchNarrowerThanTheToolIsBridged(n As Integer)
    Search(Basis(Poly(Notch.Take(n).ToArray())), 5, 2)
    Assert.Equal(1, KanNo)
    Kan(1, 0, 4, 6, 0, 0, 43, 54)
    Assert.Contains("43.000 54.000 5.000 3", IO.File.ReadAllText(OutFile))
  End Sub

  'A bulb 26 wide behind a neck 6 wide: the bridge over the neck mouth, then the bulb as its
  'sub-profile, entered where the tool touches the inner neck corners. A tool of radius 2 gets
  'through the neck, leaving the base row's list alone.
  <Fact>
  Public Sub GourdGivesBridgeAndSubProfile()
    Dim f = Basis(Poly(0, 0, 100, 0, 100, 80, 46, 80, 46, 60, 56, 60, 56, 30, 30, 30, 30, 60, 40, 60, 40, 80, 0, 80, 0, 0))
    Search(f, 5, 2)
    Assert.Equal(2, KanNo)
    Kan(1, 0, 4, 10, 0, 0, 43, 84)
    Kan(2, 1, 4, 10, 0, 0, 43, 56)
    Assert.True(UBound(NCKan) >= 4 And UBound(NCKan2) >= 4) 'btnExe appends two entries a sub-profile
    KanNo2 = KanNo
    Dim base = NCKan2
    base(1) = NCKan(1) : base(2) = NCKan(2)
    Search(f, 2, 2, 1)
    Assert.Equal(0, KanNo)
    Assert.Same(base, NCKan2)
    Assert.Equal(2, KanNo2)
  End Sub

  'An inside corner rounded R2 for a tool of radius 5: bridged from line to line, the arc (pieces
  '4..11) skipped.
  <Fact>
  Public Sub ArcSmallerThanTheToolIsBridged()
    Search(Basis("0 0 100 0", "100 0 100 40", "100 40 52 40", "52 42 2 2 52 40 50 42", "50 42 50 80", "50 80 0 80", "0 80 0 0"), 5, 2)
    Assert.Equal(1, KanNo)
    Kan(1, 0, 3, 12, 1, 1, 55, 45)
  End Sub

  'Esc on the progress window, pressed when it shows path 20, stops the search of 400 notches there.
  <Fact>
  Public Sub EscStopsTheSearch()
    Dim recs As New List(Of String)
    For i = 0 To 399
      Dim dx = 200 * i
      If i > 0 Then recs.Add("-7777")
      recs.AddRange(Poly(Notch.Select(Function(v, j) If(j Mod 2 = 0, v + dx, v)).ToArray()))
    Next
    Dim t As New Timer With {.Interval = 1}
    AddHandler t.Tick, Sub()
                         For Each fm As Form In Application.OpenForms
                           If TypeOf fm Is FormProcess AndAlso DirectCast(fm, FormProcess).ProgressBar1.Value >= 20 Then
                             fm.GetType().GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(fm, {New KeyEventArgs(Keys.Escape)})
                           End If
                         Next
                       End Sub
    DataFile = Basis(recs.ToArray())
    OutFile = IO.Path.Combine(IO.Path.GetDirectoryName(DataFile), "File10")
    Assert.True(ReadData())
    Assert.True(NcDataLine())
    FlagAbort = False
    NcOffset(2, 5)
    t.Start()
    Try
      mf002x(5, 2, 0)
    Finally
      t.Stop()
    End Try
    Assert.True(FlagAbort)
    Assert.InRange(KanNo, 19, 398)
    Assert.Equal(Enumerable.Range(1, KanNo), NCKan.Skip(1).Take(KanNo).Select(Function(e) e.Pass))
    Assert.EndsWith("-9999", IO.File.ReadAllText(OutFile).Trim())
    FlagAbort = False
  End Sub

  'An arc becomes chords of its own Ano, exact at its ends and within NCtolX of it; paths are
  'consecutive ranges with an entry before the first piece and after the last.
  <Fact>
  Public Sub NcDataLineMakesChordsAndSentinels()
    DataFile = Basis("0 0 10 0", "10 10 10 3 10 0 20 10", "-7777", "50 50 5 2 55 50 55 50")
    Assert.True(ReadData())
    Assert.True(NcDataLine())
    Assert.Equal(2, NCLineNo)
    Assert.Equal({1, 19, 20}, {StNCLine(1), EdNCLine(1), StNCLine(2)})
    Dim n = EdNCLine(2)
    Assert.Equal(0, NCDat(1).Ano)
    Assert.Equal(10.0, NCDat(2).NcLin.SP.X, 12)
    Assert.Equal(10.0, NCDat(19).NcLin.EP.Y, 12)
    For k = 2 To n
      Dim d = Dat(NCDat(k).Ano), c = NCDat(k).NcLin
      Assert.Equal(If(k < 20, 2, 4), NCDat(k).Ano)
      Assert.InRange(d.R - ((c.SP + c.EP) / 2).Leng(d.Cpt), 0, NCtolX)
      If k <> 20 Then Assert.Equal(0.0, c.SP.Leng(NCDat(k - 1).NcLin.EP), 9)
    Next
    Assert.Equal(0.0, NCDat(n).NcLin.EP.Leng(New Pnt(55, 50)), 12)
    Assert.Equal(0, NCDat(0).Ano + NCDat(n + 1).Ano)
    Assert.NotNull(NCDat(0).NcLin)
    Assert.NotNull(NCDat(n + 1).NcLin)
  End Sub

  <Fact>
  Public Sub ReadDataReportsMissingOrBadFile()
    Dim ok = True
    DataFile = IO.Path.Combine(TestUtil.NewFolder(), "none")
    Dim seen = TestUtil.Dialogs(Sub() ok = ReadData())
    Assert.False(ok)
    Assert.Contains("基準データファイルがありません", Assert.Single(seen))
    DataFile = Basis("0 0 10 0", "10 10 9 3 10 0 20 10")
    seen = TestUtil.Dialogs(Sub() ok = ReadData())
    Assert.False(ok)
    Assert.Contains("4行目", Assert.Single(seen))
  End Sub
End Class
