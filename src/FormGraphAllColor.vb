''' <summary>
''' FormProfile's Disp All: every block of Curdr\File20 (1010, colour index, ncplotY's records) in its colour
''' NcPen(index) (with no NcColor.ini yet, by its place in the file). FormNCdisp hands its moves in before Show instead.
''' </summary>
Public Class FormGraphAllColor

    Protected Overrides Sub LoadMoves()
        If English Then Me.Text = "Display All NC Data ( grid interval 10mm )"
        If moves IsNot Nothing Then Return
        moves = ReadPlot(Curdr & "\File20", NcColorNo = 0) 'no colours yet: FormProfile writes index 0 for every block
        For Each m In moves
            m(11) = NcPen(CInt(m(12))).ToArgb()
        Next
    End Sub

    ''' <summary>
    ''' The colour of index i: NcColor(i Mod NcColorNo) (NcColor.ini), or from a built-in palette when there
    ''' are no colours yet or that one is transparent.
    ''' </summary>
    Public Shared Function NcPen(ByVal i As Integer) As Color
        If NcColorNo > 0 AndAlso NcColor(i Mod NcColorNo).A > 0 Then Return NcColor(i Mod NcColorNo)
        Dim p() As Color = {Color.DodgerBlue, Color.LimeGreen, Color.Gold, Color.Crimson, Color.MediumPurple, Color.Teal, Color.Chocolate, Color.DeepPink}
        Return p(i Mod p.Length)
    End Function
End Class
