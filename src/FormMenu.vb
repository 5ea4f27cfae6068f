''' <summary>
''' Acts as the main menu: each button opens one dialog modally, and all but the parameter dialog
''' open only when UserRightCheck.UserCheckRight returns True. On load it sets Curdr to the startup
''' folder, derives OutFile from it, and reads shared settings from BrideTo.ini one value per line.
''' On closing it writes the same values back in the same order. Values are known only by their
''' position in the file, so the read order in FormMenu_Load and the write order in
''' FormMenu_FormClosing must be changed together.
''' </summary>
Public Class FormMenu
   Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
      ' The parameter dialog is shown without the rights check that guards the other dialogs.
      Dim Frm As New FormSetNC
      Frm.ShowDialog()
   End Sub

   Private Sub btnDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisp.Click
      Dim Frm As New FormNCdisp
      ' The dialog opens only when the check returns True; otherwise the click does nothing
      ' visible.
      If UserRightCheck.UserCheckRight Then
         Frm.ShowDialog()
      End If
   End Sub

   Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
      Dim Frm As New FormReadNC
      If UserRightCheck.UserCheckRight Then
         Frm.ShowDialog()
      End If
   End Sub

   Private Sub btnZukei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZukei.Click
      Dim Frm As New FormProfileF
      If UserRightCheck.UserCheckRight Then
         Frm.ShowDialog()
      End If
   End Sub

   Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
      Dim Frm As New FormGraphData
      If UserRightCheck.UserCheckRight Then
         Frm.ShowDialog()
      End If
   End Sub

   Private Sub btnCircle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCircle.Click
      Dim Frm As New FormProfile
      If UserRightCheck.UserCheckRight Then
         Frm.ShowDialog()
      End If
   End Sub

   Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
      Me.Close()
   End Sub

   Private Sub FormMenu_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
      Try
         ' StreamWriter replaces any existing BrideTo.ini, so every value Load expects has to be
         ' written here, in Load's reading order.
         Dim File = New System.IO.StreamWriter(Curdr & "\BrideTo.ini")
         File.WriteLine(UseEditor)
         File.WriteLine(FastX)
         File.WriteLine(FastY)
         File.WriteLine(FastZ)
         File.WriteLine(G00Hosei.ToString)
         File.WriteLine(G01Hosei.ToString)
         File.WriteLine(DecRad.ToString)
         File.WriteLine(ColorPtn.ToString)
         File.WriteLine(ExcelSw.ToString)    '1
         ' Example: for DataFile "C:\a\b.nc", InStrRev gives 5 (1-based), Substring(5) gives
         ' "b.nc" and Substring(0, 4) gives "C:\a".
         Dim i As Integer = Math.Max(InStrRev(DataFile, "\"), InStrRev(DataFile, "/")) '最後の\か/までの文字数
         FileName = DataFile.Substring(i)             '後の文字列がファイル名
         ' If DataFile contains neither separator, i is 0 and Substring(0, -1) throws, which the
         ' Catch below reports as a write error.
         DirName = DataFile.Substring(0, i - 1)       'ファイル名を除くパス名
         ' NCstrg is written after ExcelSw and before DirName, so it is the tenth line Load reads.
         File.WriteLine(NCstrg)                       'NCデータ格納文字列数
         File.WriteLine(DirName)                      '2
         File.WriteLine(FileName)                     '3
         File.WriteLine(ReadFlag.ToString)          '4
         File.WriteLine(Tani.ToString)              '5
         File.WriteLine(DirFlag.ToString)           '6
         File.Close()
      Catch ex As Exception
         If English Then
               MsgBox(Curdr & "\BrideTo.ini file is can't Write." & vbNewLine & ex.Message, , "Error!")
            Else
               MsgBox(Curdr & "\BrideTo.iniファイルが書き込めません。" & vbNewLine & ex.Message, , "エラー！")
         End If
      End Try
   End Sub

   Private Sub FormMenu_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
      Try
         ' Curdr has to be set first: the ini path, OutFile and the closing handler's write path
         ' all build on it.
         Curdr = Application.StartupPath
         OutFile = Curdr & "\File10"
         If System.IO.File.Exists(Curdr & "\BrideTo.ini") Then
            Dim File As System.IO.StreamReader
            File = New System.IO.StreamReader(Curdr & "\BrideTo.ini")
            ' A non-numeric line throws, so the English labels below are not applied; Using still
            ' closes the file, so closing the menu can write it again.
            Using File
               UseEditor = File.ReadLine
               FastX = CInt(File.ReadLine)
               FastY = CInt(File.ReadLine)
               FastZ = CInt(File.ReadLine)
               G00Hosei = CDbl(File.ReadLine)
               G01Hosei = CDbl(File.ReadLine)
               DecRad = CDbl(File.ReadLine)
               ColorPtn = CInt(File.ReadLine)
               ExcelSw = CInt(File.ReadLine)
               NCstrg = File.ReadLine
               DirName = File.ReadLine    '2
               FileName = File.ReadLine    '3
               ReadFlag = CInt(File.ReadLine) '4
               Tani = CInt(File.ReadLine)  '5
               DirFlag = CInt(File.ReadLine) '6
               File.Close()
            End Using
            ' DataFile is rebuilt with a backslash, so the closing handler can split it again at
            ' the last separator into the same DirName and FileName.
            DataFile = DirName & "\" & FileName
         End If
         If English Then
            Me.Text = "MENU"
            btnSet.Text = "Parameter"
            btnEnd.Text = "END"
            btnDisp.Text = "DISPLAY NC DATA(Multi)"
            btnRead.Text = "READ NC DATA"
            btnEdit.Text = "EDIT BASIS DATA"
            btnCircle.Text = "MAKING NC DATA"
            btnZukei.Text = "MAKING FIGURE"
         End If
      Catch ex As Exception
         ' Settings assigned before the failing line keep their new values, and later ones keep
         ' whatever they held before loading.
         If English Then
               MsgBox(Curdr & "\BrideTo.ini can't read." & vbNewLine & ex.Message)
            Else
               MsgBox(Curdr & "\BrideTo.iniファイルが読めません。" & vbNewLine & ex.Message)
         End If
      End Try
   End Sub

End Class
