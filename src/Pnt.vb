''' <summary>
''' A mutable 2D point or vector, used both as a position and as a displacement. The arithmetic
''' operators build new points and leave their operands unchanged, while Copy, Chgpnt and the
''' property setters change the point in place. Rot takes its angle in degrees, and ang returns
''' radians.
''' </summary>
Public Class Pnt
    Private PX As Double, PY As Double
    Public Property X() As Double
        Get
            Return PX
        End Get
        Set(ByVal value As Double)
            PX = value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return PY
        End Get
        Set(ByVal value As Double)
            PY = value
        End Set
    End Property

    Public Sub Copy(ByVal p1 As Pnt)

        X = p1.X
        Y = p1.Y
    End Sub

    ''' <summary>
    ''' Fills slots 1 and 2 and leaves slot 0 untouched, so the array needs an upper bound of at
    ''' least 2.
    ''' </summary>
    Public Sub toArray(ByRef PP() As Double)
        PP(1) = PX
        PP(2) = PY
    End Sub
    ''' <summary>
    ''' Scales to length 1: (3,4) has length 5 and gives (0.6,0.8). A zero vector divides 0 by 0 and
    ''' gives NaN components.
    ''' </summary>
    Public Function Unit() As Pnt
        Dim L As Double = Math.Sqrt(PX * PX + PY * PY)
        Return New Pnt(PX / L, PY / L)

    End Function
    ''' <summary>
    ''' Takes pnt1's coordinates and returns a new point holding the old ones, so the caller can
    ''' keep the previous value.
    ''' </summary>
    Public Function Chgpnt(ByVal pnt1 As Pnt) As Pnt
        Dim pnt2 As New Pnt
        pnt2.X = PX
        pnt2.Y = PY
        X = pnt1.X
        Y = pnt1.Y
        Return pnt2
    End Function
    Public Function Leng() As Double
        Return Math.Sqrt(PX * PX + PY * PY)
    End Function
    Public Function Leng(ByVal pnt1 As Pnt) As Double
        Dim dx As Double = PX - pnt1.X, dy As Double = PY - pnt1.Y
        Leng = Math.Sqrt(dx * dx + dy * dy)
    End Function
    ''' <summary>
    ''' Displacement from this point to pnt1, that is, pnt1 minus this.
    ''' </summary>
    Public Function Vect(ByVal pnt1 As Pnt) As Pnt
        Return New Pnt(pnt1.X - PX, pnt1.Y - PY)
    End Function

    Sub New()
        PX = 0
        PY = 0
    End Sub
    Sub New(ByVal x As Double, ByVal y As Double)
        PX = x
        PY = y
    End Sub

#Region "演算子オーバーロード"
    Public Shared Operator +(ByVal pnt1 As Pnt, ByVal pnt2 As Pnt) As Pnt
        Dim pnt3 As New Pnt
        pnt3.X = pnt1.X + pnt2.X
        pnt3.Y = pnt1.Y + pnt2.Y
        Return pnt3
    End Operator
    Public Shared Operator -(ByVal pnt1 As Pnt, ByVal pnt2 As Pnt) As Pnt
        Dim pnt3 As New Pnt
        pnt3.X = pnt1.X - pnt2.X
        pnt3.Y = pnt1.Y - pnt2.Y
        Return pnt3
    End Operator
    Public Shared Operator -(ByVal pnt1 As Pnt) As Pnt
        Dim pnt2 As New Pnt
        pnt2.X = -pnt1.X
        pnt2.Y = -pnt1.Y
        Return pnt2
    End Operator
    Public Shared Operator *(ByVal a As Double, ByVal pnt2 As Pnt) As Pnt
        Dim pnt3 As New Pnt
        pnt3.X = a * pnt2.X
        pnt3.Y = a * pnt2.Y
        Return pnt3
    End Operator
    ''' <summary>
    ''' Dot product of the two vectors.
    ''' </summary>
    Public Shared Operator *(ByVal pnt1 As Pnt, ByVal pnt2 As Pnt) As Double
        Return pnt1.X * pnt2.X + pnt1.Y * pnt2.Y
    End Operator
    Public Shared Operator /(ByVal pnt1 As Pnt, ByVal a As Double) As Pnt
        Dim pnt2 As New Pnt
        pnt2.X = pnt1.X / a
        pnt2.Y = pnt1.Y / a
        Return pnt2
    End Operator
    ''' <summary>
    ''' Z component of the 2D cross product, positive when pnt2 lies counterclockwise of pnt1:
    ''' (1,0)/(0,1) = 1.
    ''' </summary>
    Public Shared Operator /(ByVal pnt1 As Pnt, ByVal pnt2 As Pnt) As Double
        Return pnt1.X * pnt2.Y - pnt1.Y * pnt2.X
    End Operator
#End Region


    Public Function ang() As Double
        ang = Math.Atan2(PY, PX)
    End Function
    ''' <summary>
    ''' Rotates about Cpnt by Kakudo degrees, counterclockwise for y-up axes unless lor is 1, which
    ''' negates the angle. For example, (1,0) turned 90 degrees about the origin gives (0,1), up to
    ''' rounding.
    ''' </summary>
    Public Function Rot(ByVal lor As Integer, ByVal Kakudo As Double, ByVal Cpnt As Pnt) As Pnt
        Dim pnt1 As New Pnt
        Dim kakd As Double = Kakudo * Math.PI / 180.0
        Dim vec As Pnt = Me - Cpnt
        If lor = 1 Then
            kakd = -kakd
        End If
        pnt1.X = vec.X * Math.Cos(kakd) - vec.Y * Math.Sin(kakd)
        pnt1.Y = vec.X * Math.Sin(kakd) + vec.Y * Math.Cos(kakd)
        Return Cpnt + pnt1
    End Function
End Class
