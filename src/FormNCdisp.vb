''' <summary>
''' FormMenu's DISPLAY NC DATA (Multi): a table of up to 50 NC files held in XCheckB/XFileN/XSheight/XSdepth/XIdoH(1..50),
''' so it survives closing the form. DISPLAY reads each ticked file through ncplotY into Curdr\File20 (as FormProfile's
''' Disp All does) and hands FormGraphAllColor these moves, file i in its own colour NcPen(i - 1):
'''  - 輪郭 (DispMoto) its cutting moves in its own colour: 0 none, 1 flat at its height XSheight, 2 at its height
'''    and at its depth XSdepth, joined at the start of each move;
'''  - 補正後データ (DispNC1) its cutting moves as the program gives them (their own Z) in ColorNC1;
'''  - 工具移動 (DispNC2, for a file whose XIdoH is ticked) its rapid moves, dashed, in ColorNC2.
''' Picl/Pictr/Pixyz keep the display's Grid/Center Line/Axis, Picir marks the arc centres, Pidata writes the file names.
''' </summary>
Public Class FormNCdisp

    Private Sub FormNCdisp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If ColorNC1.A = 0 Then ColorNC1 = Color.Magenta
        If ColorNC2.A = 0 Then ColorNC2 = Color.DarkOrange
        For i As Integer = 1 To 50
            If XFileN(i) = "" Then Exit For
            DataGridView1.Rows.Add(XCheckB(i), XFileN(i), XSheight(i), XSdepth(i), XIdoH(i))
        Next
        Swatch()
        ChkNC1.Checked = DispNC1
        ChkNC2.Checked = DispNC2
        btnColor1.BackColor = ColorNC1
        btnColor2.BackColor = ColorNC2
        RadioMoto0.Checked = DispMoto = 0
        RadioMoto1.Checked = DispMoto = 1
        RadioMoto2.Checked = DispMoto = 2
        ChkCir.Checked = Picir
        ChkData.Checked = Pidata
        If English Then
            Me.Text = "DISPLAY NC DATA(Multi)"
            ColDisp.HeaderText = "Disp" : ColFile.HeaderText = "File" : ColHeight.HeaderText = "Height"
            ColDepth.HeaderText = "Depth" : ColIdo.HeaderText = "Tool Move" : ColColor.HeaderText = "Color"
            btnAdd.Text = "Add File" : btnDelete.Text = "Delete"
            GroupBox1.Text = "Contour" : RadioMoto0.Text = "None" : RadioMoto1.Text = "Height" : RadioMoto2.Text = "Height and Depth"
            ChkNC1.Text = "Offset Data" : ChkNC2.Text = "Tool Movement"
            ChkCir.Text = "Circle (centre)" : ChkData.Text = "Data (file names)"
            btnDisp.Text = "DISPLAY" : btnEnd.Text = "Close"
        End If
    End Sub

    'Each row's colour in its last cell
    Private Sub Swatch()
        For r As Integer = 0 To DataGridView1.RowCount - 1
            DataGridView1(5, r).Style.BackColor = FormGraphAllColor.NcPen(r)
        Next
    End Sub

    'The table and the switches into the globals
    Private Sub Save()
        DataGridView1.EndEdit()
        For i As Integer = 1 To 50
            XCheckB(i) = False : XFileN(i) = "" : XSheight(i) = 0 : XSdepth(i) = 0 : XIdoH(i) = False
            If i > DataGridView1.RowCount Then Continue For
            Dim c As DataGridViewCellCollection = DataGridView1.Rows(i - 1).Cells
            XCheckB(i) = c(0).Value : XFileN(i) = c(1).Value : XIdoH(i) = c(4).Value
            XSheight(i) = Val(c(2).Value & "") : XSdepth(i) = Val(c(3).Value & "")
        Next
        DispNC1 = ChkNC1.Checked
        DispNC2 = ChkNC2.Checked
        DispMoto = IIf(RadioMoto2.Checked, 2, IIf(RadioMoto1.Checked, 1, 0))
        Picir = ChkCir.Checked
        Pidata = ChkData.Checked
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If OpenFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        For Each f As String In OpenFileDialog1.FileNames
            If DataGridView1.RowCount >= 50 Then Exit For
            DataGridView1.Rows.Add(True, f, 0, 0, False)
        Next
        Swatch()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If DataGridView1.CurrentRow IsNot Nothing Then DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
        Swatch()
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor1.Click, btnColor2.Click
        Dim b As Button = sender
        ColorDialog1.Color = b.BackColor
        If ColorDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        b.BackColor = ColorDialog1.Color
        If b Is btnColor1 Then ColorNC1 = b.BackColor Else ColorNC2 = b.BackColor
    End Sub

    Private Sub btnDisp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisp.Click
        Dim rows As New List(Of Integer), drawn As New List(Of Double())
        Save()
        For i As Integer = 1 To 50
            If Not XCheckB(i) Then Continue For
            If Not IO.File.Exists(XFileN(i)) Then
                MsgBox(IIf(English, "There is no File. ", "ファイルが存在しません。") & XFileN(i), MsgBoxStyle.OkOnly, IIf(English, "Error", "エラー"))
                Exit Sub
            End If
            rows.Add(i)
        Next
        If rows.Count = 0 Then
            MsgBox(IIf(English, "File is not selected.", "ファイルが選択されていません。"), MsgBoxStyle.OkOnly, IIf(English, "Error", "エラー"))
            Exit Sub
        End If
        Ssw = New IO.StreamWriter(Curdr & "\File20")
        For Each i As Integer In rows
            Ssr = New IO.StreamReader(XFileN(i))
            Ssw.WriteLine("1010")
            Ssw.WriteLine(i)
            If ncplotY(1) = 1 Then
                MsgBox(IIf(English, "There is an Error. and Can't Display. ", "エラーがあるので描画できません。") & XFileN(i), MsgBoxStyle.OkOnly, IIf(English, "Error", "エラー"))
                Exit Sub
            End If
            Ssr.Close()
        Next
        Ssw.Close()
        Dim frm As New FormGraphAllColor
        For Each m In FormGraphDispNC1.ReadPlot(Curdr & "\File20")
            Dim i As Integer = m(12), c As Color = FormGraphAllColor.NcPen(i - 1), s As Integer = IIf(m(0) = 2, 4, 0)
            If m(0) = 0 Then
                If DispNC2 And XIdoH(i) Then drawn.Add(Layer(m, ColorNC2, Double.NaN))
                Continue For
            End If
            If DispNC1 Then drawn.Add(Layer(m, ColorNC1, Double.NaN))
            If DispMoto >= 1 Then drawn.Add(Layer(m, c, XSheight(i)))
            If DispMoto = 2 Then
                drawn.Add(Layer(m, c, XSdepth(i)))
                drawn.Add(New Double() {1, m(1 + s), m(2 + s), XSheight(i), m(1 + s), m(2 + s), XSdepth(i), 0, 0, 0, 0, c.ToArgb(), i})
            End If
        Next
        For Each i As Integer In rows
            If Pidata Then frm.Legend.Add(New KeyValuePair(Of String, Color)(XFileN(i).Substring(XFileN(i).LastIndexOfAny("\/".ToCharArray()) + 1), FormGraphAllColor.NcPen(i - 1)))
        Next
        frm.moves = drawn
        frm.ArcCentre = Picir
        frm.ToolBtnCarline.Checked = Picl
        frm.ToolBtnCentLine.Checked = Pictr
        frm.ToolBtnAxis.Checked = Pixyz
        frm.ShowDialog()
        Picl = frm.ToolBtnCarline.Checked
        Pictr = frm.ToolBtnCentLine.Checked
        Pixyz = frm.ToolBtnAxis.Checked
        frm.Dispose()
    End Sub

    'A copy of move m in colour c, flat at height z unless z is NaN
    Private Function Layer(ByVal m() As Double, ByVal c As Color, ByVal z As Double) As Double()
        Dim n() As Double = m.Clone()
        n(11) = c.ToArgb()
        If Double.IsNaN(z) Then Return n
        If m(0) = 2 Then n(7) = z : n(10) = z Else n(3) = z : n(6) = z
        Return n
    End Function

    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        Me.Close()
    End Sub

    Private Sub FormNCdisp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Save()
    End Sub
End Class
