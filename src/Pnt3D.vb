''' <summary>
''' A mutable 3D point. Through Pt, its X and Y can be read or written together as a Pnt, so 2D
''' geometry can be lifted to 3D with a chosen Z or projected back by dropping Z.
''' </summary>
Public Class Pnt3D
    Private PX As Double, PY As Double, PZ As Double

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
    Public Property Z() As Double
        Get
            Return PZ
        End Get
        Set(ByVal value As Double)
            PZ = value
        End Set
    End Property
    ''' <summary>
    ''' Getting returns a fresh Pnt, so changing it does not move this point; setting replaces X and
    ''' Y and keeps Z.
    ''' </summary>
    Public Property Pt() As Pnt
        Get
            Return New Pnt(PX, PY)
        End Get
        Set(ByVal value As Pnt)
            PX = value.X
            PY = value.Y
        End Set
    End Property

    Public Sub Copy(ByVal pt3 As Pnt3D)

        X = pt3.X
        Y = pt3.Y
        Z = pt3.Z
    End Sub

    ''' <summary>
    ''' Fills slots 1 to 3 and leaves slot 0 untouched, so the array needs an upper bound of at
    ''' least 3.
    ''' </summary>
    Public Sub toArray(ByRef PP() As Double)
        PP(1) = PX
        PP(2) = PY
        PP(3) = PZ
    End Sub
    ''' <summary>
    ''' Euclidean distance; (0,0,0) to (1,2,2) gives 3.
    ''' </summary>
    Public Function dist(ByVal pt3 As Pnt3D) As Double
        Return Math.Sqrt((PX - pt3.X) ^ 2 + (PY - pt3.Y) ^ 2 + (PZ - pt3.Z) ^ 2)
    End Function
    Sub New()
        PX = 0
        PY = 0
        PZ = 0
    End Sub

    Sub New(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        PX = x
        PY = y
        PZ = z
    End Sub
    Sub New(ByVal P1 As Pnt, ByVal z As Double)
        PX = P1.X
        PY = P1.Y
        PZ = z
    End Sub

End Class
