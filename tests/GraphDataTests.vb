Imports System.Reflection

''' <summary>The basis data editor FormGraphData.</summary>
Public Class GraphDataTests
  ''' <summary>Two groups: a line, an arc and a line; then one line.</summary>
  Private Shared ReadOnly Basis() As String = {"1011", "0 0 100 0", "-9988", "100 20 20 3 100 0 120 20", "1011", "120 20 120 60",
                                               "-7777", "1011", "0 80 50 80", "-9999"}

  ''' <summary>Opens the editor as FormMenu does (Check button shown) and reads Basis from a new Curdr.</summary>
  Private Shared Function OpenRead() As FormGraphData
    Curdr = TestUtil.NewFolder()
    File.WriteAllLines(Curdr & "/in.dat", Basis)
    CheckButton = True
    Dim f As New FormGraphData
    f.Show()
    ' Only the read dialog may appear; the lambda fills its path box and 実行 confirms it.
    Assert.Equal({"基準データの読み込み: "}, TestUtil.DialogsTyping(Sub() f.btnRead.PerformClick(), Typing(Curdr & "/in.dat", "", ""), "実行"))
    Return f
  End Function

  ''' <summary>Types path into FormFileSelect, or folder and name into FormDirSelect.</summary>
  Private Shared Function Typing(ByVal path As String, ByVal dir As String, ByVal name As String) As Action(Of Form)
    Return Sub(w)
             If TypeOf w Is FormFileSelect Then DirectCast(w, FormFileSelect).txtData.Text = path
             If TypeOf w Is FormDirSelect Then
               DirectCast(w, FormDirSelect).txtDir.Text = dir
               DirectCast(w, FormDirSelect).txtName.Text = name
             End If
           End Sub
  End Function

  ''' <summary>A mouse click 3 px right and above the world point (x, y) in the picture.</summary>
  Private Shared Sub Click(ByVal f As FormGraphData, ByVal x As Double, ByVal y As Double)
    Dim p = DispModule.ScreenPoint(x, y, 0)
    ' OnMouseClick is protected, so reflection calls it on the picture box to raise its click as a
    ' user's would.
    GetType(Control).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(
      f.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, CInt(p.X) + 3, CInt(p.Y) - 3, 0)})
  End Sub

  ''' <summary>The Check button's list.</summary>
  Private Shared Function Listed(ByVal f As FormGraphData) As String()
    f.btnCheck.PerformClick()
    Dim l(f.ListBox1.Items.Count - 1) As String
    f.ListBox1.Items.CopyTo(l, 0)
    Return l
  End Function

  <Fact>
  Public Sub ReadSelectDivideWriteReadBack()
    Dim f = OpenRead()
    ' (50,0) is the middle of the first line, and (114.142,5.858) is the point at 45° on the arc
    ' centred (100,20) with radius 20. Divide splits both selected records there, as the written
    ' file shows.
    Click(f, 50, 0)
    Click(f, 114.142, 5.858)
    f.btnDivide.PerformClick()
    Assert.Equal({"基準データの書き込み: "}, TestUtil.DialogsTyping(Sub() f.btnWrite.PerformClick(), Typing("", Curdr, "out.dat"), "書き込み"))
    ' Numbers are written with three decimals, and each half keeps the record code of its source.
    Assert.Equal({"1011", "0.000 0.000 50.000 0.000", "1011", "50.000 0.000 100.000 0.000",
                  "-9988", "100.000 20.000 20.000 3 100.000 0.000 114.142 5.858",
                  "-9988", "100.000 20.000 20.000 3 114.142 5.858 120.000 20.000",
                  "1011", "120.000 20.000 120.000 60.000", "-7777", "1011", "0.000 80.000 50.000 80.000", "-9999"},
                 File.ReadAllLines(Curdr & "/out.dat"))
    TestUtil.DialogsTyping(Sub() f.btnRead.PerformClick(), Typing(Curdr & "/out.dat", "", ""), "実行")
    Dim l = Listed(f)
    ' The five entries read at first, separator included, become seven after the two splits; l(3)
    ' is the second arc half and the separator lists as zeros.
    Assert.Equal(7, l.Length)
    Assert.Equal({"-9988 (100 20) 20 3 (114.142 5.858) (120 20) ", "-7777 (0 0) 0 0 (0 0) (0 0) "}, {l(3), l(5)})
    f.Close()
  End Sub

  <Fact>
  Public Sub CancelOnEitherDialogChangesNothing()
    Dim f = OpenRead()
    ' Selecting the last line at (50,80) and dividing it makes six entries in memory.
    Click(f, 50, 80)
    f.btnDivide.PerformClick()
    Assert.Equal({"基準データの読み込み: "}, TestUtil.Dialogs(Sub() f.btnRead.PerformClick(), "キャンセル"))
    ' The count is still six after the cancelled read, so cancelling keeps the divided data rather
    ' than rereading the file.
    Assert.Equal(6, Listed(f).Length)
    Assert.Equal({"基準データの書き込み: "}, TestUtil.Dialogs(Sub() f.btnWrite.PerformClick(), "キャンセル"))
    ' The cancelled write leaves in.dat as written and creates no other file.
    Assert.Equal(Basis, File.ReadAllLines(Curdr & "/in.dat"))
    Assert.Single(Directory.GetFiles(Curdr))
    f.Close()
  End Sub
End Class
