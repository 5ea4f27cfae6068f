''' <summary>
''' FormProfile's DISPLAY: the row's NC program FilePath, as ncplotC wrote it to Curdr\File40, over the basis
''' data Dat(1..DatNo) drawn in yellow (dark yellow on white).
''' </summary>
Public Class FormGraphProAra

    Protected Overrides Sub LoadMoves()
        Me.Text = IIf(English, "DISPLAY : ", "作図　") & FilePath
        moves = ReadPlot(Curdr & "\File40")
        For i As Integer = 1 To DatNo
            Dim d As Data = Dat(i), m(12) As Double
            If d.Flg = 1011 Then
                m(0) = 1 : m(1) = d.Spt.X : m(2) = d.Spt.Y : m(4) = d.Ept.X : m(5) = d.Ept.Y
            ElseIf d.Flg = -9988 Then
                m(0) = 2 : m(1) = d.Cpt.X : m(2) = d.Cpt.Y : m(3) = d.R : m(4) = d.Hko
                m(5) = d.Spt.X : m(6) = d.Spt.Y : m(8) = d.Ept.X : m(9) = d.Ept.Y
            Else
                Continue For
            End If
            m(11) = IIf(ColorPtn = 1, Color.Yellow, Color.Olive).ToArgb()
            moves.Insert(0, m)
        Next
    End Sub
End Class
