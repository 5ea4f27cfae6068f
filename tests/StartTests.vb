''' <summary>
''' The start: the main window's language, and the menu behind the licence check. Both read and write their files
''' beside the program (Application.StartupPath); the tests put files there only for their own run.
''' </summary>
Public Class StartTests
  Private Shared Function Beside(ByVal name As String) As String
    Return IO.Path.Combine(Application.StartupPath, name)
  End Function

  <Fact>
  Public Sub MainWindowReadsLanguageAndSwitches()
    Assert.False(File.Exists(Beside("Language.ini")))
    File.WriteAllText(Beside("Language.ini"), "ENGLISH" & vbLf & "ON" & vbLf & "NO" & vbLf)
    Dim f As New FormMain
    Try
      f.Show()
      Assert.Equal({"START", "Japanese", "Making 2D Profile NC Data"}, {f.btnStart.Text, f.btnEnglish.Text, f.Label2.Text})
      Assert.True(f.btnEnglish.Visible)
      f.btnEnglish.PerformClick()
      Assert.Equal({"実行", "English", "２次元輪郭ＮＣデータの作成"}, {f.btnStart.Text, f.btnEnglish.Text, f.Label2.Text})
      Assert.False(English)
    Finally
      f.Close()
      File.Delete(Beside("Language.ini"))
      English = False
    End Try
  End Sub

  <Fact>
  Public Sub MenuStartsWithoutIniAndRoundTripsItsSettings()
    Dim ini = Beside("BrideTo.ini"), dir = Curdr, data = DataFile, editor = UseEditor, fx = FastX, g1 = G01Hosei
    Assert.False(File.Exists(ini))
    DataFile = "C:\Data" 'as a new program starts
    Try
      ' A first run: the menu opens and closes without a message and leaves BrideTo.ini.
      Dim m As New FormMenu
      Assert.Empty(Dialogs(Sub()
                             m.Show()
                             m.Close()
                           End Sub))
      Assert.True(File.Exists(ini))
      ' Settings changed in the program come back on the next start.
      m = New FormMenu
      Assert.Empty(Dialogs(Sub()
                             m.Show()
                             UseEditor = "xterm -e vi" : FastX = 1234 : G01Hosei = 1.5 : ExcelSw = 1 : DataFile = "/work/parts/a.dat"
                             m.Close()
                           End Sub))
      UseEditor = "" : FastX = 0 : G01Hosei = 0 : ExcelSw = 0 : DataFile = ""
      m = New FormMenu
      m.Show()
      Assert.Equal({"xterm -e vi", "1234", "1.5", "1", "/work/parts\a.dat"},
                   {UseEditor, CStr(FastX), CStr(G01Hosei), CStr(ExcelSw), DataFile})
      ' Behind the check: Parameter opens the settings form; the other windows wait for the licence.
      Dim seen = Dialogs(Sub() m.btnSet.PerformClick())
      Assert.Equal("設定画面: ", Assert.Single(seen))
      Assert.EndsWith("ファイルがありません。", Assert.Single(Dialogs(Sub() m.btnRead.PerformClick())))
      m.Close()
    Finally
      For Each n In {"BrideTo.ini", "NCdataPre.ini", "NCdataMid.ini", "NCdataMid2.ini", "NCdataPost.ini"}
        File.Delete(Beside(n))
      Next
      ' The menu and the settings form point Curdr beside the program; the other tests want the settings as they were.
      Curdr = dir : DataFile = data : UseEditor = editor : FastX = fx : G01Hosei = g1 : ExcelSw = 0
    End Try
  End Sub

  ' Parameter refuses a minus value that is not a number and stays open with the old one.
  <Fact>
  Public Sub ParameterRefusesTextThatIsNotANumber()
    Dim dir = Curdr, dec = DecRad
    Dim s As New FormSetNC
    s.Show()
    Curdr = TestUtil.NewFolder() 'closing writes the NC snippets here
    s.txtMinus.Text = "0.1mm"
    Assert.Equal({"エラー！: 数値を入力してください。"}, Dialogs(Sub() s.btnEnd.PerformClick()))
    Assert.True(s.Visible)
    Assert.Equal(dec, DecRad)
    s.Close()
    Curdr = dir
  End Sub
End Class
