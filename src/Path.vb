''' <summary>
''' Holds a line segment plus two integer markers, Flg and SelFlg, whose meaning is left to the
''' callers. Both constructors give each path its own Line object, Copy transfers another path's
''' markers and endpoints into it, and Tostr writes all six values as text.
''' </summary>
Public Class Path
    Private Flag As Integer = 0, SelFlag As Integer = 0
    Private PathLine As Line
    Property Flg() As Integer
        Get
            Return Flag
        End Get
        Set(ByVal value As Integer)
            Flag = value
        End Set
    End Property
    Property SelFlg() As Integer
        Get
            Return SelFlag
        End Get
        Set(ByVal value As Integer)
            SelFlag = value
        End Set
    End Property
    Property PLine() As Line
        Get
            Return PathLine
        End Get
        Set(ByVal value As Line)
            PathLine = value
        End Set
    End Property

    ''' <summary>
    ''' Writes into the existing PathLine rather than replacing it, so PathLine must not be Nothing;
    ''' both constructors set it.
    ''' </summary>
    Sub Copy(ByVal Path1 As Path)
        Flag = Path1.Flg
        SelFlag = Path1.SelFlg
        PathLine.SP = Path1.PLine.SP
        PathLine.EP = Path1.PLine.EP
    End Sub


    Public Sub New()
        PathLine = New Line(0.0, 0.0, 0.0, 0.0)
    End Sub
    Public Sub New(ByVal line1 As Line)
        PathLine = New Line(line1.SP.X, line1.SP.Y, line1.EP.X, line1.EP.Y)
    End Sub
    ''' <summary>
    ''' Fields are space-separated in the order Flag, SelFlag, SP.X, SP.Y, EP.X, EP.Y; flags 1 and 0
    ''' with a line from (0,0) to (2,3) give "1 0 0 0 2 3".
    ''' </summary>
    Public Function Tostr() As String
        Tostr = Flag.ToString + " " + SelFlag.ToString
        Tostr = Tostr + " " + PathLine.SP.X.ToString + " " + PathLine.SP.Y.ToString + " " + PathLine.EP.X.ToString + " " + PathLine.EP.Y.ToString
    End Function

End Class
