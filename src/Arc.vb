''' <summary>
''' An arc about Cpt from Spt to Ept; Hko 3 is G03 (counter-clockwise), any other value G02 (clockwise).
''' Equal start and end make a full circle. No member changes a Pnt in place.
''' </summary>
Public Class Arc
    Private Const EPS As Double = 0.000000001
    Private _cpt As Pnt, _r As Double, _hko As Integer, _spt As Pnt, _ept As Pnt
    Public Property Cpt() As Pnt
        Get
            Return _cpt
        End Get
        Set(ByVal value As Pnt)
            _cpt = value
        End Set
    End Property
    Public Property R() As Double
        Get
            Return _r
        End Get
        Set(ByVal value As Double)
            _r = value
        End Set
    End Property
    Public Property Hko() As Integer
        Get
            Return _hko
        End Get
        Set(ByVal value As Integer)
            _hko = value
        End Set
    End Property
    Public Property Spt() As Pnt
        Get
            Return _spt
        End Get
        Set(ByVal value As Pnt)
            _spt = value
        End Set
    End Property
    Public Property Ept() As Pnt
        Get
            Return _ept
        End Get
        Set(ByVal value As Pnt)
            _ept = value
        End Set
    End Property

    Sub New()
        _cpt = New Pnt(0, 0)
        _spt = New Pnt(0, 0)
        _ept = New Pnt(0, 0)
    End Sub
    Sub New(ByVal c As Pnt, ByVal rad As Double, ByVal dr As Integer, ByVal s As Pnt, ByVal e As Pnt)
        _cpt = New Pnt(c.X, c.Y)
        _r = rad
        _hko = dr
        _spt = New Pnt(s.X, s.Y)
        _ept = New Pnt(e.X, e.Y)
    End Sub
    Public Sub Copy(ByVal arc1 As Arc)
        _cpt = New Pnt(arc1.Cpt.X, arc1.Cpt.Y)
        _r = arc1.R
        _hko = arc1.Hko
        _spt = New Pnt(arc1.Spt.X, arc1.Spt.Y)
        _ept = New Pnt(arc1.Ept.X, arc1.Ept.Y)
    End Sub
    Public Function toCir() As Circle
        Return New Circle(_cpt, _r)
    End Function

    '進行方向の符号 G03:+1 G02:-1
    Private Function Turn() As Double
        If _hko = 3 Then Return 1.0
        Return -1.0
    End Function
    '角度 a0 から a1 まで進行方向に測った角度（0～2π）
    Private Function Sweep(ByVal a0 As Double, ByVal a1 As Double) As Double
        Dim s As Double = Turn() * (a1 - a0)
        s = s - 2 * Math.PI * Math.Floor(s / (2 * Math.PI))
        Return s
    End Function
    '全体の開き角（始点＝終点なら全円）
    Private Function Span() As Double
        Dim s As Double = Sweep((_spt - _cpt).ang(), (_ept - _cpt).ang())
        If s < EPS Or 2 * Math.PI - s < EPS Then Return 2 * Math.PI
        Return s
    End Function
    ''' <summary>True when the direction of q from the centre lies within the arc's sweep.</summary>
    Friend Function OnArc(ByVal q As Pnt) As Boolean
        Return Sweep((_spt - _cpt).ang(), (q - _cpt).ang()) <= Span() + EPS
    End Function
    '点 p における左側の単位法線
    Private Function LeftNormal(ByVal p As Pnt) As Pnt
        Dim u As Pnt = p - _cpt
        Dim L As Double = u.Leng()
        If L < EPS Then Return New Pnt(0, 0)
        Return (-Turn() / L) * u
    End Function
    ''' <summary>The start (ise 1) or end (ise 2) moved by d to side (1 left, 2 right of travel).</summary>
    Public Function offPnt(ByVal ise As Integer, ByVal side As Integer, ByVal d As Double) As Pnt
        Dim p As Pnt = If(ise = 1, _spt, _ept)
        Return p + (Line.SideSign(side) * d) * LeftNormal(p)
    End Function
    ''' <summary>
    ''' A new arc offset by off to side ioff (41 or 1 left, 42 or 2 right, other values none). The radius is not
    ''' clamped: past the centre the end points cross over and the chord reverses.
    ''' </summary>
    Public Function offset(ByVal ioff As Integer, ByVal off As Double) As Arc
        If ioff <> 1 And ioff <> 2 And ioff <> 41 And ioff <> 42 Then Return New Arc(_cpt, _r, _hko, _spt, _ept)
        Dim rr As Double = _r - Turn() * Line.SideSign(ioff) * off
        Return New Arc(_cpt, Math.Abs(rr), _hko, offPnt(1, ioff, off), offPnt(2, ioff, off))
    End Function
    ''' <summary>The unit tangent at the start (ip 1) or end (ip 2): forward along travel for idr 2, backward for 1.</summary>
    Public Function tanvec(ByVal ip As Integer, ByVal idr As Integer) As Pnt
        Dim n As Pnt = LeftNormal(If(ip = 1, _spt, _ept))
        Dim t As New Pnt(n.Y, -n.X)
        If idr = 2 Then Return t
        Return -t
    End Function
    ''' <summary>
    ''' The two full circles crossed: p1 is the crossing nearer the junction (Me.Ept with a2.Spt). Returns 0 when
    ''' they do not meet, else 1 + [p1 on Me] + 2 * [p1 on a2].
    ''' </summary>
    Public Function intAA(ByVal a2 As Arc, ByRef p1 As Pnt, ByRef p2 As Pnt) As Integer
        Dim v As Pnt = a2.Cpt - _cpt
        Dim d As Double = v.Leng()
        If d < EPS Or d > _r + a2.R + EPS Or d < Math.Abs(_r - a2.R) - EPS Then Return 0
        Dim a As Double = (_r * _r - a2.R * a2.R + d * d) / (2 * d)
        Dim h As Double = Math.Sqrt(Math.Max(0, _r * _r - a * a))
        Dim e As Pnt = v / d
        Dim m As Pnt = _cpt + a * e
        Dim q1 As Pnt = m + h * New Pnt(-e.Y, e.X), q2 As Pnt = m - h * New Pnt(-e.Y, e.X)
        Dim j As Pnt = (_ept + a2.Spt) / 2.0
        If q2.Leng(j) < q1.Leng(j) Then
            Dim q As Pnt = q1 : q1 = q2 : q2 = q
        End If
        p1 = q1 : p2 = q2
        Dim code As Integer = 1
        If OnArc(q1) Then code += 1
        If a2.OnArc(q1) Then code += 2
        Return code
    End Function
    ''' <summary>The point on the arc halfway along its sweep.</summary>
    Public Function MidPt() As Pnt
        Dim a As Double = (_spt - _cpt).ang() + Turn() * Span() / 2
        Return _cpt + New Pnt(_r * Math.Cos(a), _r * Math.Sin(a))
    End Function
    ''' <summary>The distance from p to the arc.</summary>
    Public Sub MinDist(ByVal p As Pnt, ByRef d As Double)
        If p.Leng(_cpt) >= EPS And OnArc(p) Then
            d = Math.Abs(p.Leng(_cpt) - _r)
        ElseIf p.Leng(_cpt) < EPS Then
            d = _r
        Else
            d = Math.Min(p.Leng(_spt), p.Leng(_ept))
        End If
    End Sub
    ''' <summary>aa(1..8): centre X Y, radius, direction, start X Y, end X Y (the basis data arc record).</summary>
    Public Sub toArray(ByRef aa() As Double)
        aa(1) = _cpt.X : aa(2) = _cpt.Y : aa(3) = _r : aa(4) = _hko
        aa(5) = _spt.X : aa(6) = _spt.Y : aa(7) = _ept.X : aa(8) = _ept.Y
    End Sub
    ''' <summary>aa(1..10): centre X Y, radius, direction, start X Y Z, end X Y Z, both at height z.</summary>
    Public Sub toArray3(ByVal z As Double, ByRef aa() As Double)
        aa(1) = _cpt.X : aa(2) = _cpt.Y : aa(3) = _r : aa(4) = _hko
        aa(5) = _spt.X : aa(6) = _spt.Y : aa(7) = z
        aa(8) = _ept.X : aa(9) = _ept.Y : aa(10) = z
    End Sub
End Class
