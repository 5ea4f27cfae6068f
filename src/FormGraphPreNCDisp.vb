''' <summary>
''' FormProfile's Display Tool Interference: the preview mf002x wrote to OutFile (kinds in the header of
''' NCModuleX.Profile.vb), each kind in its colour with a legend: the contour, the tool-centre path the tool
''' can follow, the path where it cuts into the contour, bridges, sub-profile plunges, paths left out.
''' </summary>
Public Class FormGraphPreNCDisp

    Protected Overrides Sub LoadMoves()
        Dim jp() As String = {"基準データ", "工具中心（通れる）", "工具中心（食い込む）", "ブリッジ", "サブ輪郭の切込み", "出力しないパス"}
        Dim en() As String = {"Basis data", "Tool centre (can follow)", "Tool centre (cuts in)", "Bridge", "Sub-profile plunge", "Path left out"}
        Dim c() As Color = {IIf(ColorPtn = 1, Color.Yellow, Color.Olive), Color.DodgerBlue, Color.Red, Color.Magenta, Color.LimeGreen, Color.Gray}
        If English Then Me.Text = "Tool Interference Preview ( grid interval 10mm )"
        moves = ReadPlot(OutFile)
        For Each m In moves
            m(11) = c(CInt(m(12)) Mod 6).ToArgb()
        Next
        For k As Integer = 0 To 5
            Legend.Add(New KeyValuePair(Of String, Color)(IIf(English, en(k), jp(k)), c(k)))
        Next
    End Sub
End Class
