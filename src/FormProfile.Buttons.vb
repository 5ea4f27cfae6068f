' Handles the profile-machining form's settings, tool-row grid and row buttons. Load restores the
' text boxes from Profile.ini, the grid from ProfileData.ini and the plot colors from NcColor.ini
' in the start-up folder. FormClosing writes those three files back in the same formats, so the
' reader and writer must change together. Each grid row holds fourteen columns stored as one
' pipe-separated line, and Read Data and Write Data use that same line format with a file the user
' picks. Row buttons join the file name in column 2 to the folder in txtDir, check that the file
' exists, then call the plot, cycle-time or interference routines.
Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

    'Button Select for change folder
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Seeds the dialog with the current folder so it opens there; on any result other than OK
        ' the text box keeps its old value.
        FolderBrowserDialog1.SelectedPath = txtDir.Text
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtDir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    'Close Form by button
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises FormClosing, so leaving by this button still saves all three settings
        ' files.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, whichever way the form is closed, and rewrites Profile.ini,
    ''' ProfileData.ini and NcColor.ini under Curdr, which Load sets to the start-up folder. A write
    ''' error only shows a message; e.Cancel is never set, so the form still closes.
    ''' </summary>
    Private Sub FormProfile_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim sw As System.IO.StreamWriter
        Try
            Dim I As Integer
            'outout to Profile.ini
            sw = New System.IO.StreamWriter(Curdr & "\Profile.ini")
            sw.WriteLine(txtZrapid.Text)  '1 rad value
            sw.WriteLine(txtZFchange.Text) '2 rad value
            sw.WriteLine(ComboBox2.Text)    '4 , 5
            sw.WriteLine(txtNCdata.Text)    '8
            sw.WriteLine(txtDir.Text)       'folder
            ' The G92 and direction settings are stored as "1" or "0", which Load compares with
            ' the number 1.
            If RdoBtnYes.Checked Then
                sw.WriteLine("1") 'G92 function yes
            Else
                sw.WriteLine("0") 'G92 function No
            End If
            If DirChkBox.Checked Then
                sw.WriteLine("1") 'Direction search yes
            Else
                sw.WriteLine("0") 'Direction search no
            End If
            sw.Close()
            'ProfileData.ini
            sw = New System.IO.StreamWriter(Curdr & "\ProfileData.ini")
            ' Rows are saved top to bottom through the shared row fields, so after the loop those
            ' fields hold the last row read, not any row copied earlier.
            Num2 = DataGridView1.RowCount
            For I = 0 To Num2 - 1
                Ari = DataGridView1(0, I).Value
                Kansho = DataGridView1(1, I).Value
                FileN = DataGridView1(2, I).Value
                ToolR = DataGridView1(3, I).Value
                Yobi = DataGridView1(4, I).Value
                Kyori = DataGridView1(5, I).Value
                AproR = DataGridView1(6, I).Value
                Dbango = DataGridView1(7, I).Value
                Nspeed = DataGridView1(8, I).Value
                Nfeed = DataGridView1(9, I).Value
                Zvalue = DataGridView1(10, I).Value
                Zdepth = DataGridView1(11, I).Value
                Agaru = DataGridView1(12, I).Value
                Zpitch = DataGridView1(13, I).Value


                ' Saving stops at the first row with a negative tool radius or an empty file name,
                ' so later rows are dropped: with rows A, B (no file), C only A is written. An
                ' empty cell gives a Nothing file name, which VB compares equal to "".
                If ToolR < 0 Or FileN = "" Then
                    Exit For
                End If

                ' Fourteen pipe-separated fields in column order; Booleans concatenate as "True"
                ' or "False", which CBool parses on reload. A "|" typed inside a cell would shift
                ' the fields when the line is read back.
                sw.WriteLine(Ari & "|" & Kansho & "|" & FileN & "|" & ToolR.ToString & "|" & Yobi & "|" & Kyori.ToString & "|" & AproR.ToString & "|" & Dbango.ToString & "|" & Nspeed.ToString & "|" & Nfeed.ToString & "|" & Zvalue.ToString & "|" & Zdepth.ToString & "|" & Agaru & "|" & Zpitch.ToString)

            Next
            sw.Close()
            sw = New System.IO.StreamWriter(Curdr & "\NcColor.ini")
            For I = 0 To NcColorNo - 1
                ' Writes NcColorNo entries of the shared NcColor array as signed ARGB integers,
                ' e.g. Color.Black becomes -16777216; Load turns each line back with
                ' Color.FromArgb.
                sw.WriteLine(NcColor(I).ToArgb.ToString)
            Next
            sw.Close()


        Catch ex As Exception
            ' Releases whichever of the three writers was open when the error occurred, so the
            ' file is not left locked.
            If sw IsNot Nothing Then sw.Close()
            If English Then
                MsgBox(Curdr & "Profile.ini or ProfileData.ini file is can't Write." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox(Curdr & "Profile.ini または、ProfileData.iniファイルが書き込めません。" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "エラー！")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Restores the form state from the three files, each only if it exists, so a first run keeps
    ''' the designer defaults. An error in any read shows one message and skips everything after it,
    ''' including the English texts.
    ''' </summary>
    Private Sub FormProfile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim linedata As String
        Dim NumN As Integer
        Dim sdata() As String
        Dim llValue As Integer

        ' FormClosing builds its file paths from Curdr, so it must be set here before any save can
        ' happen.
        Curdr = Application.StartupPath

        Try
            'Profile.ini
            If System.IO.File.Exists(Curdr & "\Profile.ini") = True Then
                Dim sr As New System.IO.StreamReader(Curdr & "\Profile.ini")
                Using sr
                    txtZrapid.Text = sr.ReadLine() '1 rad value
                    txtZFchange.Text = sr.ReadLine() '2 rad value
                    ComboBox2.Text = sr.ReadLine() '4 , 5
                    txtNCdata.Text = sr.ReadLine() '8
                    txtDir.Text = sr.ReadLine()  'folder
                    G92 = sr.ReadLine()
                    DirFlag2 = sr.ReadLine()
                    If G92 = 1 Then
                        RdoBtnYes.Checked = True
                    Else
                        RdoBtnNo.Checked = True
                    End If
                    If DirFlag2 = 1 Then
                        DirChkBox.Checked = True
                    Else
                        DirChkBox.Checked = False
                    End If
                    sr.Close()
                End Using
            End If
            'ProfileData.ini
            If System.IO.File.Exists(Curdr & "\ProfileData.ini") = True Then
                Dim sr As New System.IO.StreamReader(Curdr & "\ProfileData.ini")
                Using sr
                    ' NumN is the index of the row just added, since the grid starts empty here.
                    ' Each line needs at least fourteen fields, or indexing throws and the outer
                    ' Catch reports a read error, keeping the rows added so far.
                    NumN = 0
                    Do
                        linedata = sr.ReadLine

                        If linedata Is Nothing Then
                            Exit Do
                        Else
                            sdata = linedata.Split("|")
                            DataGridView1.Rows.Add()
                            ' Columns 0, 4 and 12 are check boxes, so their "True"/"False" text is
                            ' turned into Booleans; every other field goes into its cell as text.
                            DataGridView1(0, NumN).Value = CBool(sdata(0))  'Base file
                            DataGridView1(1, NumN).Value = sdata(1)         'Kansho
                            DataGridView1(2, NumN).Value = sdata(2)         'File name
                            DataGridView1(3, NumN).Value = sdata(3)         'Tool Rad
                            DataGridView1(4, NumN).Value = CBool(sdata(4))   'Yobi
                            DataGridView1(5, NumN).Value = sdata(5)         'Kyori
                            DataGridView1(6, NumN).Value = sdata(6)         'Approach R
                            DataGridView1(7, NumN).Value = sdata(7)         'D No.
                            DataGridView1(8, NumN).Value = sdata(8)         'Speed
                            DataGridView1(9, NumN).Value = sdata(9)         'feed
                            DataGridView1(10, NumN).Value = sdata(10)       'Z value
                            DataGridView1(11, NumN).Value = sdata(11)       'Z depth
                            DataGridView1(12, NumN).Value = CBool(sdata(12))   'up
                            DataGridView1(13, NumN).Value = sdata(13)       'pitch
                            NumN = NumN + 1
                        End If
                    Loop
                    sr.Close()
                End Using
            End If

            If System.IO.File.Exists(Curdr & "\NcColor.ini") = True Then
                Dim sr As New System.IO.StreamReader(Curdr & "\NcColor.ini")
                Using sr
                    NumN = 0
                    Do
                        linedata = sr.ReadLine

                        If linedata Is Nothing Then
                            Exit Do
                        Else
                            ' Each line is one ARGB integer written on close. NcColorNo is set
                            ' only after the whole file is read, so a bad line leaves the old
                            ' count while the entries before it are already replaced.
                            llValue = CInt(linedata)
                            NcColor(NumN) = Color.FromArgb(llValue)
                            NumN = NumN + 1
                        End If

                    Loop
                    NcColorNo = NumN
                    sr.Close()
                End Using
            End If

            ' Texts are replaced only when English is set; otherwise the designer's Japanese texts
            ' stay as they are.
            If English Then
                Me.Text = "Making Profile NC Data (OFFSET G41)"
                Label1.Text = "  APPROACH    "
                Label2.Text = "       NC DATA        "
                Label3.Text = " RESULT "
                Label4.Text = "     TOOL CONDITION     "
                Label5.Text = "    Method of Z movement  "
                Label7.Text = "Basis File Name"
                Label8.Text = "Direction"
                Label9.Text = "Write Folder"
                Label11.Text = "Rapid height"
                Label12.Text = "G01 Mode"
                Label13.Text = "above"
                RdoBtnYes.Text = "Yes"
                RdoBtnNo.Text = "No"
                btnRead.Text = "Read Data"
                btnWrite.Text = "Write Data"
                btnEdit.Text = "EDIT"
                btnClear.Text = "Clear Data"
                btnInsert.Text = "Insert Line"
                btnCopy.Text = "Copy Line"
                btnPaste.Text = "Paste Line"
                btnSet.Text = "Parameter"
                btnSelF.Text = "SELECT"
                btnSelect.Text = "SELECT"
                DirChkBox.Text = "Fit Holder to Basis File"
                btnBefore.Text = "Display Tool Interferencce"
                BtnDisp.Text = "DISPLAY" 'Graph
                btnEditR.Text = "EDIT" 'Edit
                BtnTimeA.Text = "TIME"
                btnkansho.Text = "Interfere"
                btnDispAll.Text = "Disp All"
                btnExe.Text = "START"
                btnCancel.Text = "CANCEL"
                ' Rebuilds the direction list with the English G41 and G42 entries.
                ComboBox2.Items.Clear()
                ComboBox2.Items.Add("LEFT(G41)")
                ComboBox2.Items.Add("RIGHT(G42)")

                ' Only the header captions change; the column order stays the one the loaders and
                ' savers index by number.
                DataGridView1.Columns(0).HeaderText = "BE"  '0 Base file
                DataGridView1.Columns(1).HeaderText = "INT"  '1 Interfereence Line
                DataGridView1.Columns(2).HeaderText = "File" '2 File name
                DataGridView1.Columns(3).HeaderText = "Tool Rad" '3 Tool R
                DataGridView1.Columns(4).HeaderText = "Spare" '4 Spare
                DataGridView1.Columns(5).HeaderText = "Distance" '5 Distanace
                DataGridView1.Columns(6).HeaderText = "Apr R" '6 Approach R
                DataGridView1.Columns(7).HeaderText = "D No."
                DataGridView1.Columns(8).HeaderText = "Spindle"
                DataGridView1.Columns(9).HeaderText = "Feed"
                DataGridView1.Columns(10).HeaderText = "Z value" '10
                DataGridView1.Columns(11).HeaderText = "Depth"  '11
                DataGridView1.Columns(12).HeaderText = "Up"    '12
                DataGridView1.Columns(13).HeaderText = "Pace"  '13
            End If
        Catch ex As Exception
            If English Then
                MsgBox(Curdr & "\Profile.ini or \ProfileData.ini can't read." & vbCrLf & ex.Message)
            Else
                MsgBox(Curdr & "\Profile.iniまたは、\ProfileData.iniファイルが読めません。" & vbCrLf & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Plots the NC file of the current grid row in a modal FormGraphProAra, after checking the
    ''' file name and that the file exists under txtDir.
    ''' </summary>
    Private Sub BtnDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDisp.Click
        Dim FormGraphProfile As New FormGraphProAra
        Dim rnum As Integer
        Dim filename1 As String

        ' Uses the row of the current cell; column 2 is a file name relative to the folder in
        ' txtDir.
        rnum = DataGridView1.CurrentCell.RowIndex
        filename1 = DataGridView1(2, rnum).Value
        ' Leaves the shared ToolR holding this row's radius when the plot is drawn.
        ToolR = DataGridView1(3, rnum).Value
        If filename1 = "" Then
            If English Then
                MsgBox("File is not selected.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("ファイルが選択されていません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If
        FilePath = txtDir.Text & "\" & filename1
        If Not System.IO.File.Exists(FilePath) Then
            If English Then
                MsgBox("There is not a File.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("ファイルが存在しません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If
        ' The NC data file named in txtNCdata is read only while ReadDataFlag is False; once it is
        ' set, later displays skip ReadData. A False result aborts the display.
        If ReadDataFlag = False Then
            DataFile = txtNCdata.Text
            If Not ReadData() Then
                Exit Sub
            End If
        End If
        ' ncplotC returns 1 to signal an error, and then the graph form is not shown.
        If ncplotC(FilePath) = 1 Then
            If English Then
                MessageBox.Show("Ther is an Error. and Can't Display.", "Confirmation")
            Else
                MessageBox.Show("エラーがあるので描画できません。", "確認")
            End If
            Exit Sub
        End If
        FormGraphProfile.ShowDialog()

    End Sub

    ''' <summary>
    ''' Loads grid rows from a file the user picks, in the same line format that btnWrite and
    ''' FormClosing produce, and reports how many lines were read.
    ''' </summary>
    Private Sub btnRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRead.Click
        Dim linedata As String
        Dim NumN As Integer
        Dim sdata() As String
        Dim FN As String
        Try
            ' Only a suggested name; whatever file the user picks is read, and only Cancel aborts.
            OpenFileDialog1.FileName = "ProfileTOOL"
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            FN = OpenFileDialog1.FileName
            ssr = New System.IO.StreamReader(FN)
            ' The grid is cleared before parsing, so a malformed line leaves only the rows read
            ' before it and the count message is not shown.
            DataGridView1.Rows.Clear()

            NumN = 0
            Do
                linedata = ssr.ReadLine

                If linedata Is Nothing Then
                    Exit Do
                Else
                    sdata = linedata.Split("|")
                    DataGridView1.Rows.Add()
                    DataGridView1(0, NumN).Value = CBool(sdata(0))  'Base file
                    DataGridView1(1, NumN).Value = sdata(1)         'Kansho
                    DataGridView1(2, NumN).Value = sdata(2)         'File name
                    DataGridView1(3, NumN).Value = sdata(3)         'Tool Rad
                    DataGridView1(4, NumN).Value = CBool(sdata(4))   'Yobi
                    DataGridView1(5, NumN).Value = sdata(5)         'Kyori
                    DataGridView1(6, NumN).Value = sdata(6)         'Approach R
                    DataGridView1(7, NumN).Value = sdata(7)         'D No
                    DataGridView1(8, NumN).Value = sdata(8)         'Speed
                    DataGridView1(9, NumN).Value = sdata(9)         'feed
                    DataGridView1(10, NumN).Value = sdata(10)       'Z value
                    DataGridView1(11, NumN).Value = sdata(11)       'Z depth
                    DataGridView1(12, NumN).Value = CBool(sdata(12))   'up
                    DataGridView1(13, NumN).Value = sdata(13)       'pace
                    NumN = NumN + 1
                End If
            Loop
            ssr.Close()
            If English Then
                MsgBox(NumN & " lines are read.")
            Else
                MsgBox(NumN & " 件読み込みました。")
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            ' Closes the shared reader when parsing stopped part way.
            If ssr IsNot Nothing Then ssr.Close()
        End Try
    End Sub

    'Clear Data Button
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click

        DataGridView1.Rows.Clear()

    End Sub

    'Copy color back of cell 
    Private Sub DataGridView1_CellBeginEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs)

        ' Stores the cell's own colors in OrgColorB and OrgColorF before highlighting it;
        ' DataGridView1_CellEndEdit puts them back, so the two must run as a pair around one edit.
        Dim J, I As Integer

        J = DataGridView1.CurrentCellAddress.X
        I = DataGridView1.CurrentCellAddress.Y

        OrgColorB = DataGridView1(J, I).Style.BackColor
        OrgColorF = DataGridView1(J, I).Style.ForeColor
        DataGridView1(J, I).Style.BackColor = Color.Aqua
        DataGridView1(J, I).Style.ForeColor = Color.DarkBlue
    End Sub

    'Recover Back of cell color
    Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' Takes the address from CurrentCellAddress rather than from e, so it restores the cell
        ' that is current when editing ends.
        Dim J, K As Integer

        J = DataGridView1.CurrentCellAddress.X
        K = DataGridView1.CurrentCellAddress.Y

        DataGridView1(J, K).Style.BackColor = OrgColorB
        DataGridView1(J, K).Style.ForeColor = OrgColorF

    End Sub

    'Line Insert
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click

        Dim Rnum As Integer
        Rnum = DataGridView1.CurrentCell.RowIndex
        Dim mysnd As Object
        mysnd = "False" 'string (Mono's CBool does not take "False ")
        ' Inserts a new row at the current row's index, pushing the current row down, with only
        ' column 0 given a value.
        DataGridView1.Rows.Insert(Rnum, mysnd)

    End Sub

    'Copy line
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click

        Dim Rnum As Integer
        Rnum = DataGridView1.CurrentCell.RowIndex

        ' The copied row is kept in the shared module-level fields, not on the clipboard. Saving
        ' on close or by Write Data reuses the same fields, so a paste after either gives the last
        ' row those loops read.
        Ari = DataGridView1(0, Rnum).Value 'boolean
        Kansho = DataGridView1(1, Rnum).Value  'string
        FileN = DataGridView1(2, Rnum).Value  'string
        ToolR = DataGridView1(3, Rnum).Value 'double
        Yobi = DataGridView1(4, Rnum).Value 'boolean
        Kyori = DataGridView1(5, Rnum).Value 'double
        AproR = DataGridView1(6, Rnum).Value 'double
        Dbango = DataGridView1(7, Rnum).Value 'integer
        Nspeed = DataGridView1(8, Rnum).Value 'integer
        Nfeed = DataGridView1(9, Rnum).Value 'integer
        Zvalue = DataGridView1(10, Rnum).Value 'double
        Zdepth = DataGridView1(11, Rnum).Value   'double
        Agaru = DataGridView1(12, Rnum).Value 'boolean
        Zpitch = DataGridView1(13, Rnum).Value   'double

    End Sub

    'Paste Line
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click

        Dim Rnum As Integer
        Rnum = DataGridView1.CurrentCell.RowIndex

        ' When pasting on the final row, a row is added first, so one more row follows the pasted
        ' one.
        If DataGridView1.RowCount - 1 = Rnum Then 'Last Line
            'add Line
            DataGridView1.Rows.Add()
        End If

        DataGridView1(0, Rnum).Value = Ari
        DataGridView1(1, Rnum).Value = Kansho
        DataGridView1(2, Rnum).Value = FileN
        ' Numeric fields go back as text, matching how rows loaded from file hold them; the
        ' Boolean fields go into the check box columns unchanged.
        DataGridView1(3, Rnum).Value = ToolR.ToString
        DataGridView1(4, Rnum).Value = Yobi
        DataGridView1(5, Rnum).Value = Kyori.ToString
        DataGridView1(6, Rnum).Value = AproR.ToString
        DataGridView1(7, Rnum).Value = Dbango.ToString
        DataGridView1(8, Rnum).Value = Nspeed.ToString
        DataGridView1(9, Rnum).Value = Nfeed.ToString
        DataGridView1(10, Rnum).Value = Zvalue.ToString
        DataGridView1(11, Rnum).Value = Zdepth.ToString
        DataGridView1(12, Rnum).Value = Agaru
        DataGridView1(13, Rnum).Value = Zpitch.ToString

    End Sub

    'Edit NC abc.cnc file
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

        If txtNCdata.Text = "" Then
            If English Then
                MsgBox("Fill out the FileName.", MsgBoxStyle.OkOnly, "Error!")
            Else
                MsgBox("ファイル名を入力してください。", MsgBoxStyle.OkOnly, "エラー！")
            End If
            Exit Sub
        End If

        ' The file name is wrapped in Chr(34) quotes so a path with spaces reaches the editor as
        ' one argument; Shell returns without waiting for the editor to close.
        Shell(UseEditor & " " & Chr(34) & txtNCdata.Text & Chr(34) & " ", AppWinStyle.NormalFocus)

    End Sub

    Private Sub BtnTimeA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTimeA.Click

        Dim F As Integer
        Dim filename1 As String
        Dim NctimeInsp As New FormNcTime

        ' Same checks as BtnDisp: the current row, a non-empty file name in column 2, and an
        ' existing file under txtDir.
        F = DataGridView1.CurrentCell.RowIndex
        filename1 = DataGridView1(2, F).Value
        If filename1 = "" Then
            If English Then
                MsgBox("File is not selected.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("ファイルが選択されていません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If
        FilePath = txtDir.Text & "\" & filename1
        If Not System.IO.File.Exists(FilePath) Then
            If English Then
                MsgBox("There is not a File.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("ファイルが存在しません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If
        Pmd(3) = RapidZ ' First Rapid Down
        ' Pmd must be set before GetNcTime runs. GetNcTime returns 1 on error, and then the time
        ' dialog is not shown.
        If GetNcTime(FilePath) = 1 Then
            If English Then
                MessageBox.Show("Ther is an Error. and Can't Excecute.", "Confirmation")
            Else
                MessageBox.Show("エラーがあるので実行できません。", "確認")
            End If
            Exit Sub
        End If

        ' The label is filled before the modal dialog opens, so the dialog shows which file was
        ' timed.
        NctimeInsp.LblFile.Text = filename1
        NctimeInsp.ShowDialog()

    End Sub

    'Write profileTool.ini file
    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        Dim sw As System.IO.StreamWriter
        Dim I As Integer

        Try
            SaveFileDialog1.FileName = "ProfileTOOL"
            If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
            ' Same row format and stopping rule as the save on close, but written to the chosen
            ' file; a later Read Data on that file restores the grid.
            sw = New System.IO.StreamWriter(SaveFileDialog1.FileName)
            Num2 = DataGridView1.RowCount
            For I = 0 To Num2 - 1
                Ari = DataGridView1(0, I).Value
                Kansho = DataGridView1(1, I).Value
                FileN = DataGridView1(2, I).Value
                ToolR = DataGridView1(3, I).Value
                Yobi = DataGridView1(4, I).Value
                Kyori = DataGridView1(5, I).Value
                AproR = DataGridView1(6, I).Value
                Dbango = DataGridView1(7, I).Value
                Nspeed = DataGridView1(8, I).Value
                Nfeed = DataGridView1(9, I).Value
                Zvalue = DataGridView1(10, I).Value
                Zdepth = DataGridView1(11, I).Value
                Agaru = DataGridView1(12, I).Value
                Zpitch = DataGridView1(13, I).Value

                If ToolR < 0 Or FileN = "" Then
                    Exit For
                End If

                sw.WriteLine(Ari & "|" & Kansho & "|" & FileN & "|" & ToolR.ToString & "|" & Yobi & "|" & Kyori.ToString & "|" & AproR.ToString & "|" & Dbango.ToString & "|" & Nspeed.ToString & "|" & Nfeed.ToString & "|" & Zvalue.ToString & "|" & Zdepth.ToString & "|" & Agaru & "|" & Zpitch.ToString)

            Next
            sw.Close()
        Catch ex As Exception
            MsgBox(ex.Message)
            If sw IsNot Nothing Then sw.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Checks the current row's NC file for tool interference and records the result in column 1 of
    ''' that row.
    ''' </summary>
    Private Sub btnkansho_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnkansho.Click

        Dim Rnum As Integer
        Dim NCFile As String
        Dim ToolRadius As Double
        Dim TaniMm As Double
        Dim FN As String

        Rnum = DataGridView1.CurrentCell.RowIndex
        FN = DataGridView1(2, Rnum).Value

        If FN = "" Then
            If English Then
                MsgBox("File is not selected.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("ファイルが選択されていません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If

        NCFile = txtDir.Text & "\" & FN
        If System.IO.File.Exists(NCFile) = False Then
            If English Then
                MsgBox("There is no File.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("ファイルが存在しません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub

        End If

        ' Units are fixed to millimetres, both in the shared Tani and in the factor passed to
        ' ncchk.
        Tani = 1 'mm単位
        TaniMm = 1.0
        'カッターＲ、干渉チェックカッターＲ
        If Not IsNumeric(DataGridView1(3, Rnum).Value) Then  'Rが記入されていない場合
            If English Then
                MsgBox("There is not cutter Radius.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("工具半径が入力されていません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If

        ' The cell text is converted to Double implicitly; non-numeric text was refused above.
        ToolRadius = DataGridView1(3, Rnum).Value
        If ToolRadius <= 0.0 Then  'Rの値が0以下の場合
            If English Then
                MsgBox("There is not cutter Radius.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("工具半径が入力されていません。", MsgBoxStyle.OkOnly, "エラー")
            End If
            Exit Sub
        End If

        ' The reduction DecRad must be positive and smaller than the tool radius: with radius 5,
        ' DecRad 0.5 passes (4.5 remains), while DecRad 5 leaves 0 and is refused.
        If DecRad <= 0.0 Or ToolRadius - DecRad <= 0.0 Then
            If English Then
                MsgBox("[Minus value for interference] is greater than Cutter radisu or minus value.", MsgBoxStyle.OkOnly, "Error")
            Else
                MsgBox("干渉チェックマイナス値が工具半径より大きいか、またはマイナス値です。", MsgBoxStyle.OkOnly, "エラー")
            End If

            Exit Sub
        End If


        Dim FL As Boolean
        ' ncchk returns True when the check passes. The result goes into column 1, which is saved
        ' with the row, so it survives a save and reload.
        FL = ncchk(NCFile, ToolRadius, DecRad, TaniMm)
        If FL Then
            DataGridView1(1, Rnum).Value = "ok"
        Else
            DataGridView1(1, Rnum).Value = "* Error *"

        End If
        If FL = False Then
            ' Show is not modal, so the profile form stays usable while the message dialog is
            ' open.
            DialogMessage.Show()
        End If

    End Sub

End Class
