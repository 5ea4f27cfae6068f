Imports System.Reflection

''' <summary>
''' Making NC data (FormProfile): each button as a user clicks it. The form keeps its own Curdr
''' (Application.StartupPath); the tests point it and CommonModule.Curdr at a temp folder.
''' </summary>
Public Class ProfileFormTests
  Private Shared Sub SetCurdr(ByVal f As FormProfile, ByVal dir As String)
    f.GetType().GetField("Curdr", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(f, dir)
    Curdr = dir
  End Sub

  ''' <summary>FormProfile on a basis file of the given records, the output in the same folder, G42, tool rows after.</summary>
  Private Shared Function Open(ByVal basis As IEnumerable(Of String), ParamArray rows()() As String) As FormProfile
    Dim f As New FormProfile
    f.Show()
    SetCurdr(f, TestUtil.NewFolder())
    DecRad = 0.1
    OutFile = Curdr & "\File10" 'as FormMenu sets it
    File.WriteAllLines(Curdr & "/basis", basis.Concat({"-9999"}))
    f.txtNCdata.Text = Curdr & "/basis"
    f.txtDir.Text = Curdr
    f.txtZrapid.Text = "50"
    f.txtZFchange.Text = "2"
    f.ComboBox2.Text = "右側(G42)"
    f.DataGridView1.Rows.Clear()
    For Each r In rows
      Dim i = f.DataGridView1.Rows.Add()
      For c = 0 To 13
        f.DataGridView1(c, i).Value = If(c = 0 Or c = 4 Or c = 12, CObj(r(c) = "1"), r(c))
      Next
    Next
    Return f
  End Function

  ''' <summary>A tool row: file, radius, spare, distance, approach R, D, up; spindle 1000, feed 300, Z 0, depth 5, pitch 2.</summary>
  Private Shared Function Tool(ByVal file As String, ByVal r As String, Optional ByVal spare As String = "0", Optional ByVal kyori As String = "10",
                               Optional ByVal apr As String = "8", Optional ByVal d As String = "1", Optional ByVal up As String = "0") As String()
    Return {"0", "", file, r, spare, kyori, apr, d, "1000", "300", "0", "5", up, "2"}
  End Function

  ''' <summary>Line records through the points x0 y0 x1 y1 ...</summary>
  Private Shared Function Poly(ParamArray xy() As Double) As List(Of String)
    Dim r As New List(Of String)
    For i = 0 To xy.Length - 4 Step 2
      r.Add("1011") : r.Add(xy(i) & " " & xy(i + 1) & " " & xy(i + 2) & " " & xy(i + 3))
    Next
    Return r
  End Function

  ' A block 100 x 50 with a notch 6 wide in its top (counter-clockwise, so G42 is outside it).
  Private Shared ReadOnly Notch As List(Of String) = Poly(0, 0, 100, 0, 100, 50, 46, 50, 46, 30, 40, 30, 40, 50, 0, 50, 0, 0)
  ' A block 100 x 80 with a pocket 26 x 30 behind a neck 6 wide.
  Private Shared ReadOnly Gourd As List(Of String) = Poly(0, 0, 100, 0, 100, 80, 46, 80, 46, 60, 56, 60, 56, 30, 30, 30, 30, 60, 40, 60, 40, 80, 0, 80, 0, 0)

  Private Shared Function Lines(ByVal name As String) As String()
    Return File.ReadAllLines(Curdr & "/" & name)
  End Function

  ' Lead-in arc tangent to the first side, the notch bridged by an arc of the tool radius round the
  ' point touching both its corners, lead-out arc, G40; Z -2, -4, -5.
  Private Shared ReadOnly NotchLevel As String() = {"G01G42X-5.657Y-2.343D01", "G02X0.000Y0.000I5.657J-5.657", "G01X100.000Y0.000",
    "G01X100.000Y50.000", "G01X46.000Y50.000", "G02X40.000Y50.000I-3.000J4.000", "G01X0.000Y50.000", "G01X0.000Y0.000",
    "G02X-2.343Y-5.657I-8.000J0.000", "G01G40X-10.000Y0.000"}

  <Fact>
  Public Sub StartWritesProgramAnaListLogAndExcelList()
    Dim f = Open(Notch, Tool("a.nc", "5"))
    Dim dir = Curdr, t = "/ＮＣデータ作成リスト.xls", sp = Application.StartupPath
    ExcelSw = 1
    File.Copy(IO.Path.GetDirectoryName(GetType(FormProfile).Assembly.Location) & t, sp & t)
    Try
      Assert.Equal({"確認: 完了！"}, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()))
    Finally
      File.Delete(sp & t)
      ExcelSw = 0
      SetCurdr(f, dir)
    End Try
    Dim nc = Lines("a.nc")
    Assert.Equal({"G00X0.000Y-10.000", "G00Z0.000", "G01Z-2.000"}.Concat(NotchLevel), nc.Skip(10).Take(13))
    Assert.Equal({"G01X0.000Y-10.000Z-4.000"}.Concat(NotchLevel), nc.Skip(24).Take(11))
    Assert.Equal({"( ---- Z -2.000 ---)", "( ---- Z -4.000 ---)", "( ---- Z -5.000 ---)"}, nc.Where(Function(l) l.StartsWith("( -")))
    Assert.Equal({"G00Z50.000", "G00X0Y0", "M05", "M02", "%"}, nc.Skip(nc.Length - 5))
    Assert.Equal("0.000  -10.000  0.000  5.000  5.000", Lines("a.ncAna")(3))
    Assert.Equal("ok", f.DataGridView1(1, 0).Value)
    Assert.Contains("   ok     a.nc       5.00          10.0    8.0        1      1000      300      0     5               2", Lines("ＮＣデータ作成リスト.txt"))
    Assert.Contains("干渉数 KanNO2 = 1", Lines("DebugNC"))
    Dim xls = Lines(t)
    Assert.Equal(vbTab & "ok" & vbTab & "a.nc" & vbTab & "5" & vbTab & "    " & vbTab & "10" & vbTab & "8" & vbTab & "1" & vbTab & "1000" & vbTab & "300" & vbTab & "0" & vbTab & "5" & vbTab & "      " & vbTab & "2", xls(18))
    Assert.Equal(vbTab & vbTab & "早送り高さ" & vbTab & "50" & vbTab & vbTab & vbTab & "切削送り高さ" & vbTab & "2" & vbTab & vbTab & vbTab & vbTab & "オフセット方向" & vbTab & "右側(G42)", xls(15))
    f.Close()
  End Sub

  <Theory>
  <InlineData("txtZrapid", "", "エラー！: 空白のデータがあります。")>
  <InlineData("txtZFchange", "2mm", "エラー！: 数値を入力してください。")>
  <InlineData("txtDir", "/none", "エラー！: 書き込みフォルダーがありません。")>
  <InlineData("ComboBox2", "選択", "方向が選択されていません。")>
  <InlineData("DecRad", "0", "エラー: 干渉チェックマイナス値が ０かマイナス値です。")>
  <InlineData("0 13", "0", "エラー: 1行　 Ｚピッチが０かマイナスです！")>
  <InlineData("0 5", "4", "エラー: 1行　 距離が工具半径より小さい！")>
  <InlineData("1 3", "5", "エラー: 2行　 後ろの工具半径が前の工具半径より大きい！")>
  Public Sub StartRefusesBadInput(ByVal what As String, ByVal value As String, ByVal message As String)
    Dim f = Open(Notch, Tool("a.nc", "5"), Tool("b.nc", "3"))
    If what = "DecRad" Then
      DecRad = 0
    ElseIf what.Contains(" ") Then
      f.DataGridView1(CInt(what.Split(" "c)(1)), CInt(what.Split(" "c)(0))).Value = value
    Else
      f.Controls.Find(what, True)(0).Text = If(what = "txtDir", Curdr & value, value)
    End If
    Assert.EndsWith(message, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()).Single())
    Assert.False(File.Exists(Curdr & "/a.nc"))
    f.Close()
  End Sub

  ' The spare row cuts the whole profile; the base row bridges the neck and cuts the pocket behind it
  ' as a sub-profile; the smaller row cuts only what the base tool left: the two neck walls.
  <Fact>
  Public Sub BaseRowThenSmallerRowCutsWhatIsLeft()
    Dim f = Open(Gourd, Tool("s.nc", "6", "1"), Tool("b.nc", "5", d:="2"), Tool("c.nc", "2", d:="3", up:="1"), Tool("d.nc", "1"))
    Assert.Equal({"確認: 完了！"}, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()))
    Assert.Equal("(ALL PROFILE OFFSET 6.00 R -- SPARE --)", Lines("s.nc")(1))
    Dim b = Lines("b.nc")
    Assert.Contains("G02X40.000Y80.000I-3.000J4.000", b)
    Assert.Equal({"( **** NEXT **** )", "( ---- Z -2.000 ---)", "G00X43.000Y56.000", "G00Z0.000", "G01Z-2.000", "G01G42X38.050Y56.707D02",
                  "G02X46.000Y60.000I4.950J-0.707", "G01X56.000Y60.000", "G01X56.000Y30.000", "G01X30.000Y30.000", "G01X30.000Y60.000",
                  "G01X40.000Y60.000", "G02X47.950Y56.707I3.000J-4.000", "G01G40X43.000Y56.000", "( ---- Z -4.000 ---)", "G01Z-4.000"},
                 b.SkipWhile(Function(l) l <> "( **** NEXT **** )").Take(16))
    Dim c = Lines("c.nc")
    Assert.Equal("(PARTIAL PROFILE OFFSET 2.00 R)", c(1))
    Assert.Equal({"( ---- Z -2.000 ---)", "G00X43.000Y84.000", "G00Z0.000", "G01Z-2.000", "G01G42X47.950Y83.293D03", "G02X46.000Y80.000I-4.950J0.707",
                  "G01X46.000Y60.000", "G02X47.950Y56.707I-3.000J-4.000", "G01G40X43.000Y56.000", "( ---- Z -4.000 ---)", "G00Z50.000",
                  "G00X43.000Y84.000", "G00Z-2.000", "G01Z-4.000"}, c.Skip(9).Take(14))
    Assert.Contains("G01G42X38.050Y56.707D03", c)
    Assert.Equal({"ok", "ok", "ok", " "}, Enumerable.Range(0, 4).Select(Function(i) f.DataGridView1(1, i).Value))
    Assert.False(File.Exists(Curdr & "/d.nc"))
    f.Close()
  End Sub

  ' A pocket entered through a filleted neck: the sub-profile starts part way along the fillet arc.
  <Fact>
  Public Sub SubProfileStartingOnAnArcKeepsItsCentre()
    Dim basis = Poly(0, 0, 100, 0, 100, 80, 46, 80, 46, 61).Concat({"-9988", "47 61 1 3 46 61 47 60"}).Concat(Poly(47, 60, 56, 60, 56, 30, 30, 30, 30, 60, 39, 60)) _
      .Concat({"-9988", "39 61 1 3 39 60 40 61"}).Concat(Poly(40, 61, 40, 80, 0, 80, 0, 0))
    Dim f = Open(basis, Tool("b.nc", "5"))
    TestUtil.Dialogs(Sub() f.btnExe.PerformClick())
    Assert.Equal({"G01G42X38.008Y56.806D01", "G02X46.333Y60.255I4.992J-0.278", "G03X47.000Y60.000I0.667J0.745", "G01X56.000Y60.000"},
                 Lines("b.nc").SkipWhile(Function(l) Not l.Contains("Y56.806")).Take(4))
    f.Close()
  End Sub

  <Fact>
  Public Sub ZeroRadiusRowCutsTheContourItself()
    Dim f = Open(Notch, Tool("z.nc", "0"))
    TestUtil.Dialogs(Sub() f.btnExe.PerformClick())
    Dim z = Lines("z.nc")
    Assert.Equal("(ALL PROFILE OFFSET ZERO )", z(1))
    Assert.Equal({"G00X0.000Y-10.000", "G00Z2.000", "G01Z0.000", "G01X-5.657Y-2.343", "G02X0.000Y0.000I5.657J-5.657", "G01X100.000Y0.000",
                  "G01X100.000Y50.000", "G01X46.000Y50.000", "G01X46.000Y30.000"}, z.Skip(8).Take(9))
    Assert.Equal({"G02X-2.343Y-5.657I-8.000J0.000", "G01X-10.000Y0.000", "G00Z50.000"}, z.Skip(21).Take(3))
    f.Close()
  End Sub

  ' Each drawing or time window of the current row's program opens (the tests close it).
  <Theory>
  <InlineData("BtnDisp", "作図　", "File40")>
  <InlineData("btnDispAll", "ＮＣデータ全部作図", "File20")>
  <InlineData("btnBefore", "データ作成前干渉位置表示", "File10")>
  <InlineData("BtnTimeA", "加工時間", Nothing)>
  Public Sub DisplayAndTimeOpenTheirWindows(ByVal button As String, ByVal caption As String, ByVal plot As String)
    Dim f = Open(Gourd, Tool("b.nc", "5"))
    TestUtil.Dialogs(Sub() f.btnExe.PerformClick())
    File.Delete(Curdr & "/File10")
    NcLenG01 = 0
    f.DataGridView1.CurrentCell = f.DataGridView1(2, 0)
    Assert.StartsWith(caption, TestUtil.Dialogs(Sub() CType(f.Controls.Find(button, True)(0), Button).PerformClick()).Single())
    If plot Is Nothing Then Assert.Equal(1621.761, NcLenG01, 3) Else Assert.True(File.Exists(Curdr & "/" & plot))
    f.Close()
  End Sub

  ' Interfere checks the row's program with the radius less DecRad: a clean one says ok, another lists
  ' the interference in DialogMessage.
  ' A refused preview closes its log, so the next preview and START open it again.
  <Fact>
  Public Sub PreviewRefusedThenPreviewAndStartWork()
    Dim f = Open(Notch, Tool("a.nc", "5"))
    f.DataGridView1.CurrentCell = f.DataGridView1(2, 0)
    f.txtZrapid.Text = ""
    Assert.Equal({"エラー！: 空白のデータがあります。"}, TestUtil.Dialogs(Sub() f.btnBefore.PerformClick()))
    f.txtZrapid.Text = "50"
    Assert.StartsWith("データ作成前干渉位置表示", TestUtil.Dialogs(Sub() f.btnBefore.PerformClick()).Single())
    Assert.Equal({"確認: 完了！"}, TestUtil.Dialogs(Sub() f.btnExe.PerformClick()))
    f.Close()
  End Sub

  <Fact>
  Public Sub InterfereMarksTheRowAndListsTheMessages()
    Dim f = Open(Notch, Tool("a.nc", "5"))
    TestUtil.Dialogs(Sub() f.btnExe.PerformClick())
    f.DataGridView1(1, 0).Value = ""
    f.DataGridView1.CurrentCell = f.DataGridView1(2, 0)
    DecRad = 0.5
    f.btnkansho.PerformClick()
    Assert.Equal("ok", f.DataGridView1(1, 0).Value)
    File.WriteAllText(Curdr & "/a.nc", "%" & vbLf & "G90G92X0Y0Z50.|G00X-20.Y-20.|G01Z-3.F100|G01G41X0Y0D01|Y20.|G03X-2.Y22.I-2.J0|G01X-20.|G40Y40.|M02".Replace("|", vbLf))
    f.btnkansho.PerformClick()
    Assert.Equal("* Error *", f.DataGridView1(1, 0).Value)
    Dim m = Application.OpenForms.OfType(Of DialogMessage).Single()
    Assert.Equal("干渉があります。 工具径補正 ＝ 4.5", m.TextBox1.Lines(0))
    m.Close()
    f.Close()
  End Sub

  <Fact>
  Public Sub WriteReadAndLineEditing()
    Dim f = Open(Notch, Tool("a.nc", "5"), Tool("b.nc", "3", "1"))
    f.SaveFileDialog1.InitialDirectory = Curdr
    f.OpenFileDialog1.InitialDirectory = Curdr
    TestUtil.Dialogs(Sub() f.btnWrite.PerformClick(), "Save")
    Assert.Equal({"False||a.nc|5|False|10|8|1|1000|300|0|5|False|2", "False||b.nc|3|True|10|8|1|1000|300|0|5|False|2"}, Lines("ProfileTOOL"))
    f.DataGridView1.Rows.Add() 'Read Data replaces a grid longer than the file
    Assert.Contains("BRIDETO: 2 件読み込みました。", TestUtil.Dialogs(Sub() f.btnRead.PerformClick(), "Open"))
    Assert.Equal(3, f.DataGridView1.RowCount) 'the file's rows and the new row
    Ssr = Nothing 'as at the program's start
    Using held As New FileStream(Curdr & "/ProfileTOOL", FileMode.Open, FileAccess.ReadWrite, FileShare.None)
      Assert.Equal(2, TestUtil.Dialogs(Sub() f.btnRead.PerformClick(), "Open").Count) 'the file window, then why it cannot be read
    End Using
    f.DataGridView1.CurrentCell = f.DataGridView1(2, 1)
    f.btnCopy.PerformClick()
    f.btnInsert.PerformClick()
    f.DataGridView1.CurrentCell = f.DataGridView1(2, 0)
    f.btnPaste.PerformClick()
    Assert.Equal({"b.nc", Nothing, "b.nc"}, Enumerable.Range(0, 3).Select(Function(i) CStr(f.DataGridView1(2, i).Value)))
    Assert.Equal({True, "3", True}, {f.DataGridView1(4, 0).Value, f.DataGridView1(3, 0).Value, f.DataGridView1(4, 2).Value})
    Assert.Empty(TestUtil.Dialogs(Sub() f.Close())) 'saving reads the inserted row's check box
  End Sub

  ' Both EDIT buttons run UseEditor with the file (here cp copying it to another folder).
  <Fact>
  Public Sub EditRunsTheEditorOnBasisAndRowFile()
    Dim f = Open(Notch, Tool("a.nc", "5"))
    Dim outDir = TestUtil.NewFolder()
    File.WriteAllText(Curdr & "/a.nc", "%")
    UseEditor = "cp -t " & outDir
    f.DataGridView1.CurrentCell = f.DataGridView1(2, 0)
    f.btnEditR.PerformClick()
    f.btnEdit.PerformClick()
    For i = 1 To 100
      If File.Exists(outDir & "/a.nc") And File.Exists(outDir & "/basis") Then Exit For
      Threading.Thread.Sleep(50)
    Next
    Assert.True(File.Exists(outDir & "/a.nc") And File.Exists(outDir & "/basis"))
    f.Close()
  End Sub

  ' SELECT picks the basis file (and, with the box checked, its folder) or the write folder; Parameter opens the settings.
  <Fact>
  Public Sub SelectButtonsAndParameter()
    Dim f = Open(Notch)
    Dim dir = Curdr
    f.txtDir.Text = "/"
    f.DirChkBox.Checked = True
    f.OpenFileDialog1.InitialDirectory = dir
    TestUtil.Dialogs(Sub() f.btnSelF.PerformClick(), "Open")
    Assert.Equal(dir & "/basis", f.txtNCdata.Text)
    Assert.Equal(dir, f.txtDir.Text)
    Assert.Equal(1, TestUtil.Dialogs(Sub() f.btnSelect.PerformClick(), "OK").Count)
    Assert.Equal(dir, f.txtDir.Text)
    Dim ini = {"Pre", "Mid", "Mid2", "Post"}.Select(Function(n) Application.StartupPath & "/NCdata" & n & ".ini").ToArray()
    Assert.False(ini.Any(Function(n) File.Exists(n)))
    Try
      Assert.Equal({"設定画面: "}, TestUtil.Dialogs(Sub() f.btnSet.PerformClick()))
    Finally
      For Each n In ini
        File.Delete(n)
      Next
    End Try
    SetCurdr(f, dir)
    f.Close()
  End Sub

  ' Closing saves the fields, the rows and the colours beside the program; the next opening reads them.
  <Fact>
  Public Sub SettingsPersist()
    Dim f = Open(Notch, Tool("a.nc", "5"))
    Dim saved = Curdr, names = {"/Profile.ini", "/ProfileData.ini", "/NcColor.ini"}, sp = Application.StartupPath
    NcColorNo = 2 : NcColor(0) = Color.Red : NcColor(1) = Color.Blue
    f.RdoBtnYes.Checked = True
    f.Close()
    Assert.Equal({"50", "2", "右側(G42)", saved & "/basis", saved, "1", "0"}, File.ReadAllLines(saved & names(0)))
    Assert.Equal({"False||a.nc|5|False|10|8|1|1000|300|0|5|False|2"}, File.ReadAllLines(saved & names(1)))
    Assert.Equal({"-65536", "-16776961"}, File.ReadAllLines(saved & names(2)))
    Assert.False(names.Any(Function(n) File.Exists(sp & n)))
    NcColorNo = 0 : NcColor(1) = Color.Empty
    Try
      For Each n In names
        File.Copy(saved & n, sp & n)
      Next
      Dim g As New FormProfile
      g.Show()
      SetCurdr(g, TestUtil.NewFolder())
      Assert.Equal({"50", "2", "右側(G42)", saved, "a.nc", "5"}, {g.txtZrapid.Text, g.txtZFchange.Text, g.ComboBox2.Text, g.txtDir.Text, g.DataGridView1(2, 0).Value, g.DataGridView1(3, 0).Value})
      Assert.True(g.RdoBtnYes.Checked)
      Assert.Equal(Color.Blue.ToArgb(), NcColor(1).ToArgb())
      g.Close()
      ' An empty line stops the reading with a message; the file is closed, so closing writes it again.
      File.AppendAllText(sp & names(1), vbLf)
      g = New FormProfile
      Assert.Contains("ProfileData.iniファイルが読めません。", TestUtil.Dialogs(Sub() g.Show()).Single())
      Assert.Empty(TestUtil.Dialogs(Sub() g.Close()))
      Assert.Equal({"False||a.nc|5|False|10|8|1|1000|300|0|5|False|2"}, File.ReadAllLines(sp & names(1)))
    Finally
      For Each n In names
        File.Delete(sp & n)
      Next
      NcColorNo = 0
    End Try
  End Sub
End Class
