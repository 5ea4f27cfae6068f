''' <summary>
''' A segment from SP to EP. Side 1 is the left of the direction of travel (G41), side 2 the right (G42).
''' No member changes a Pnt in place: results are always new points.
''' </summary>
Public Class Line
    Private Const EPS As Double = 0.000000001
    Private _sp As Pnt, _ep As Pnt
    Public Property SP() As Pnt
        Get
            Return _sp
        End Get
        Set(ByVal value As Pnt)
            _sp = value
        End Set
    End Property
    Public Property EP() As Pnt
        Get
            Return _ep
        End Get
        Set(ByVal value As Pnt)
            _ep = value
        End Set
    End Property

    Sub New()
        _sp = New Pnt(0, 0)
        _ep = New Pnt(0, 0)
    End Sub
    Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        _sp = New Pnt(x1, y1)
        _ep = New Pnt(x2, y2)
    End Sub
    Sub New(ByVal p1 As Pnt, ByVal p2 As Pnt)
        _sp = New Pnt(p1.X, p1.Y)
        _ep = New Pnt(p2.X, p2.Y)
    End Sub
    Public Sub Copy(ByVal line1 As Line)
        _sp = New Pnt(line1.SP.X, line1.SP.Y)
        _ep = New Pnt(line1.EP.X, line1.EP.Y)
    End Sub

    '方向ベクトル
    Private Function Dir() As Pnt
        Return _ep - _sp
    End Function
    '左側の単位法線（長さ0なら(0,0)）
    Private Function LeftNormal() As Pnt
        Dim d As Pnt = Dir()
        Dim L As Double = d.Leng()
        If L < EPS Then Return New Pnt(0, 0)
        Return New Pnt(-d.Y / L, d.X / L)
    End Function
    '側の符号 1(41):左 それ以外:右
    Friend Shared Function SideSign(ByVal side As Integer) As Double
        If side = 1 Or side = 41 Then Return 1.0
        Return -1.0
    End Function

    ''' <summary>A new line moved by d to side (1 left, 2 right).</summary>
    Public Function Para(ByVal side As Integer, ByVal d As Double) As Line
        Dim n As Pnt = (SideSign(side) * d) * LeftNormal()
        Return New Line(_sp + n, _ep + n)
    End Function
    ''' <summary>1 when p is on the left of the line, 2 on the right, 0 on it.</summary>
    Public Function RorL(ByVal p As Pnt) As Integer
        Dim d As Pnt = Dir()
        Dim v As Pnt = p - _sp
        Dim c As Double = d / v
        Dim tol As Double = EPS * d.Leng() * v.Leng()
        If c > tol Then Return 1
        If c < -tol Then Return 2
        Return 0
    End Function
    ''' <summary>
    ''' Intersection of the two infinite lines. exp1/exp2 are the parameters on Me and l2 (0 at SP, 1 at EP),
    ''' not clamped. idir = 0 for parallel lines, else 1 + [on Me] + 2 * [on l2]; p is unchanged when 0.
    ''' </summary>
    Public Sub Intsec(ByVal l2 As Line, ByRef p As Pnt, ByRef idir As Integer, ByRef exp1 As Double, ByRef exp2 As Double)
        Dim d1 As Pnt = Dir(), d2 As Pnt = l2.EP - l2.SP
        Dim den As Double = d1 / d2
        idir = 0 : exp1 = 0 : exp2 = 0
        If Math.Abs(den) <= 0.000000000001 * d1.Leng() * d2.Leng() Or d1.Leng() < EPS Or d2.Leng() < EPS Then Exit Sub
        Dim w As Pnt = l2.SP - _sp
        exp1 = (w / d2) / den
        exp2 = (w / d1) / den
        p = _sp + exp1 * d1
        idir = 1
        If exp1 >= -EPS And exp1 <= 1 + EPS Then idir += 1
        If exp2 >= -EPS And exp2 <= 1 + EPS Then idir += 2
    End Sub
    '垂線の足のパラメータ
    Private Function FootT(ByVal p As Pnt) As Double
        Dim d As Pnt = Dir()
        Dim LL As Double = d * d
        If LL < EPS * EPS Then Return 0
        Return ((p - _sp) * d) / LL
    End Function
    ''' <summary>The foot of the perpendicular from p on the infinite line; v is the distance.</summary>
    Public Sub Perpen(ByVal p As Pnt, ByRef foot As Pnt, ByRef v As Double)
        foot = _sp + FootT(p) * Dir()
        v = p.Leng(foot)
    End Sub
    ''' <summary>The same foot as Perpen; a is its parameter, b the distance.</summary>
    Public Sub Perpen2(ByVal p As Pnt, ByRef foot As Pnt, ByRef a As Double, ByRef b As Double)
        a = FootT(p)
        foot = _sp + a * Dir()
        b = p.Leng(foot)
    End Sub
    '無限直線と円の交点（t の小さい順）。交点数を返す
    Private Function CrossCircle(ByVal c As Pnt, ByVal r As Double, ByRef p1 As Pnt, ByRef p2 As Pnt) As Integer
        Dim d As Pnt = Dir()
        Dim LL As Double = d * d
        If LL < EPS * EPS Then Return 0
        Dim w As Pnt = _sp - c
        Dim b As Double = (w * d) / LL
        Dim disc As Double = b * b - (w * w - r * r) / LL
        If disc < -EPS Then Return 0
        Dim s As Double = Math.Sqrt(Math.Max(0, disc))
        p1 = _sp + (-b - s) * d
        p2 = _sp + (-b + s) * d
        If s = 0 Then Return 1
        Return 2
    End Function
    ''' <summary>The infinite line against the full circle: p1 nearer SP, p2 the other; returns the count.</summary>
    Public Function intLC(ByVal c As Circle, ByRef p1 As Pnt, ByRef p2 As Pnt) As Integer
        Return CrossCircle(c.Cpt, c.R, p1, p2)
    End Function
    ''' <summary>
    ''' The infinite line against the circle of a. p1 is the crossing nearer the junction of the two
    ''' (Me.EP with a.Spt, or a.Ept with Me.SP); returns 0 when they miss, else 1 + [p1 on Me] + 2 * [p1 on a].
    ''' </summary>
    Public Function intLA(ByVal a As Arc, ByRef p1 As Pnt, ByRef p2 As Pnt) As Integer
        Dim q1 As New Pnt, q2 As New Pnt
        If CrossCircle(a.Cpt, a.R, q1, q2) = 0 Then Return 0
        Dim j As Pnt
        If _ep.Leng(a.Spt) <= a.Ept.Leng(_sp) Then j = (_ep + a.Spt) / 2.0 Else j = (a.Ept + _sp) / 2.0
        If q2.Leng(j) < q1.Leng(j) Then
            Dim q As Pnt = q1 : q1 = q2 : q2 = q
        End If
        p1 = q1 : p2 = q2
        Dim t As Double = FootT(q1)
        Dim code As Integer = 1
        If t >= -EPS And t <= 1 + EPS Then code += 1
        If a.OnArc(q1) Then code += 2
        Return code
    End Function
    ''' <summary>Lengthens the line by d at its start (ise 1) or its end (ise 2).</summary>
    Public Sub expand(ByVal ise As Integer, ByVal d As Double)
        Dim v As Pnt = Dir()
        Dim L As Double = v.Leng()
        If L < EPS Then Exit Sub
        If ise = 1 Then
            _sp = _sp - (d / L) * v
        Else
            _ep = _ep + (d / L) * v
        End If
    End Sub
    ''' <summary>The distance from p to the segment.</summary>
    Public Sub MinDist(ByVal p As Pnt, ByRef d As Double)
        Dim t As Double = Math.Max(0, Math.Min(1, FootT(p)))
        d = p.Leng(_sp + t * Dir())
    End Sub
    ''' <summary>
    ''' The arc tangent to three consecutive lines Me, l2, l3 that turn the same way; False when there is none.
    ''' </summary>
    Public Function Arc3Line(ByVal l2 As Line, ByVal l3 As Line, ByRef a As Arc) As Boolean
        Dim s As Integer = RorL(l2.EP)
        If s = 0 Or s <> l2.RorL(l3.EP) Then Return False
        Dim lines() As Line = {Me, l2, l3}
        Dim m(2, 2) As Double, v(2) As Double
        For k As Integer = 0 To 2
            Dim n As Pnt = SideSign(s) * lines(k).LeftNormal()
            m(k, 0) = n.X : m(k, 1) = n.Y : m(k, 2) = -1
            v(k) = n * lines(k).SP
        Next
        Dim det As Double = Det3(m)
        If Math.Abs(det) < EPS Then Return False
        Dim sol(2) As Double
        For c As Integer = 0 To 2
            Dim mc(2, 2) As Double
            For i As Integer = 0 To 2
                For k As Integer = 0 To 2
                    mc(i, k) = If(k = c, v(i), m(i, k))
                Next
            Next
            sol(c) = Det3(mc) / det
        Next
        If sol(2) <= EPS Then Return False
        Dim cp As New Pnt(sol(0), sol(1))
        Dim f1 As New Pnt, f2 As New Pnt, t1 As Double, t2 As Double, dd As Double
        Perpen2(cp, f1, t1, dd)
        l3.Perpen2(cp, f2, t2, dd)
        If t1 < -EPS Or t1 > 1 + EPS Or t2 < -EPS Or t2 > 1 + EPS Then Return False
        a = New Arc(cp, sol(2), If(s = 1, 3, 2), f1, f2)
        Return True
    End Function
    Private Shared Function Det3(ByVal m(,) As Double) As Double
        Return m(0, 0) * (m(1, 1) * m(2, 2) - m(1, 2) * m(2, 1)) - m(0, 1) * (m(1, 0) * m(2, 2) - m(1, 2) * m(2, 0)) _
            + m(0, 2) * (m(1, 0) * m(2, 1) - m(1, 1) * m(2, 0))
    End Function

#Region "演算子オーバーロード"
    '方向ベクトルの内積
    Public Shared Operator *(ByVal line1 As Line, ByVal line2 As Line) As Double
        Return line1.Dir() * line2.Dir()
    End Operator
    '方向ベクトルの外積（正：左回り）
    Public Shared Operator /(ByVal line1 As Line, ByVal line2 As Line) As Double
        Return line1.Dir() / line2.Dir()
    End Operator
#End Region
End Class

''' <summary>A full circle; made by Arc.toCir and handed to Line.intLC.</summary>
Public Class Circle
    Private _cpt As Pnt, _r As Double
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
    Sub New(ByVal c As Pnt, ByVal rad As Double)
        _cpt = New Pnt(c.X, c.Y)
        _r = rad
    End Sub
End Class
