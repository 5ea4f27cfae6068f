''' <summary>
''' Shared drawing state and primitives of the display forms. A world point (x, y, z) is turned by the view
''' matrix that rot3dp builds into (u, v, w); w (depth) is dropped and the screen point is
''' (xp + Scal*u, yp - Scal*v). MaxMinArea and setscale fit an extent into the picture; the primitives
''' draw on grp.
''' </summary>
Module DispModule
  Public Ssr As System.IO.StreamReader = System.IO.StreamReader.Null '共用の読込み
  Public Ssw As System.IO.StreamWriter = System.IO.StreamWriter.Null '共用の書込み

  Public grp As Graphics '描画先
  Public myPen As New Pen(Color.White, 1) 'GoLine と dspArc のペン
  Public Area1 As New DispArea '描画範囲
  Public Scal As Double = 1 '倍率（ピクセル／mm）
  Public xp, yp As Double 'ビュー原点 u = v = 0 の画面位置

  Private dspM(,) As Double = {{1, 0, 0}, {0, 1, 0}, {0, 0, 1}} 'ビュー行列 (u, v, w) = M (x, y, z)
  Private dspUmin, dspUmax, dspVmin, dspVmax As Double 'ビュー座標での範囲
  Private dspW As Integer = 1, dspH As Integer = 1 'setscale が受けた画面の大きさ
  Private dspArea As DispArea '最後に MaxMinArea が受けた範囲
  Private ReadOnly dspFont As New Font(FontFamily.GenericSansSerif, 10)

  ''' <summary>
  ''' Builds the view matrix from the list ia(1..), angL(1..) (degrees). ia(k) = 0 ends the list, so ia(1) = 0
  ''' is the plan view. Code 1 turns in the XY plane (about Z), 2 in the ZX plane (about Y), 3 in the YZ plane
  ''' (about X); the entries apply to the point in order. XZ view: 3,-90; YZ view: 1,-90 then 3,-90.
  ''' </summary>
  Public Sub rot3dp(ByVal ia() As Integer, ByVal angL() As Double)
    Dim m(,) As Double = {{1, 0, 0}, {0, 1, 0}, {0, 0, 1}}
    Dim k As Integer = 1
    While k <= UBound(ia) AndAlso ia(k) >= 1 AndAlso ia(k) <= 3
      ' Axes a and b of the turning plane: a toward b is the positive sense.
      Dim a As Integer = If(ia(k) = 1, 0, If(ia(k) = 2, 2, 1))
      Dim b As Integer = If(ia(k) = 1, 1, If(ia(k) = 2, 0, 2))
      Dim c As Double = Math.Cos(angL(k) * Math.PI / 180), s As Double = Math.Sin(angL(k) * Math.PI / 180)
      For j As Integer = 0 To 2
        Dim ra As Double = m(a, j), rb As Double = m(b, j)
        m(a, j) = c * ra - s * rb
        m(b, j) = s * ra + c * rb
      Next
      k += 1
    End While
    dspM = m
  End Sub

  ''' <summary>View coordinates (u, v) of a world point under the current rotation.</summary>
  Private Sub dspView(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByRef u As Double, ByRef v As Double)
    u = dspM(0, 0) * x + dspM(0, 1) * y + dspM(0, 2) * z
    v = dspM(1, 0) * x + dspM(1, 1) * y + dspM(1, 2) * z
  End Sub

  ''' <summary>Screen point of a world point (xp + Scal*u, yp - Scal*v), clamped to +-1E6 px, as GDI+ overflows beyond.</summary>
  Public Function ScreenPoint(ByVal x As Double, ByVal y As Double, ByVal z As Double) As PointF
    Dim u, v As Double
    dspView(x, y, z, u, v)
    Return New PointF(CSng(Math.Max(-1000000.0, Math.Min(1000000.0, xp + Scal * u))),
                      CSng(Math.Max(-1000000.0, Math.Min(1000000.0, yp - Scal * v))))
  End Function

  Private Sub dspSeg(ByVal pen As Pen, ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double,
                     ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double)
    grp.DrawLine(pen, ScreenPoint(x1, y1, z1), ScreenPoint(x2, y2, z2))
  End Sub

  ''' <summary>The 8 corners of the extent through the current rotation give the view range (empty: +-10).</summary>
  Public Sub MaxMinArea(ByVal a As DispArea)
    dspArea = a
    If a.Empty Then
      dspUmin = -10 : dspUmax = 10 : dspVmin = -10 : dspVmax = 10
      Return
    End If
    dspUmin = Double.MaxValue : dspUmax = Double.MinValue : dspVmin = Double.MaxValue : dspVmax = Double.MinValue
    For i As Integer = 0 To 7
      Dim u, v As Double
      dspView(If((i And 1) = 0, a.Xmin, a.Xmax), If((i And 2) = 0, a.Ymin, a.Ymax), If((i And 4) = 0, a.Zmin, a.Zmax), u, v)
      dspUmin = Math.Min(dspUmin, u) : dspUmax = Math.Max(dspUmax, u)
      dspVmin = Math.Min(dspVmin, v) : dspVmax = Math.Max(dspVmax, v)
    Next
  End Sub

  ''' <summary>
  ''' Fits the view range of MaxMinArea into w x h pixels at fraction f, centred. A span of zero is left out;
  ''' when both are zero Scal becomes 1E9, which the callers refuse to draw.
  ''' </summary>
  Public Sub setscale(ByVal w As Integer, ByVal h As Integer, ByVal f As Double)
    dspW = w : dspH = h
    Dim du As Double = dspUmax - dspUmin, dv As Double = dspVmax - dspVmin
    Scal = Double.MaxValue
    If du > 0.000001 Then Scal = Math.Min(Scal, f * w / du)
    If dv > 0.000001 Then Scal = Math.Min(Scal, f * h / dv)
    If Scal = Double.MaxValue Then Scal = 1000000000.0
    xp = w / 2 - Scal * (dspUmin + dspUmax) / 2
    yp = h / 2 + Scal * (dspVmin + dspVmax) / 2
  End Sub

  ''' <summary>The line P0-P1 (world X, Y, Z in indices 1..3) with myPen.</summary>
  Public Sub GoLine(ByVal P0() As Double, ByVal P1() As Double)
    dspSeg(myPen, P0(1), P0(2), P0(3), P1(1), P1(2), P1(3))
  End Sub

  ''' <summary>
  ''' The arc of work(1..10) = centre X, Y, radius, direction (3 = G03 counter-clockwise, else clockwise),
  ''' start X, Y, Z, end X, Y, Z with myPen, as a polyline (ellipse in oblique views), Z interpolated.
  ''' Equal start and end draw the full circle.
  ''' </summary>
  Public Sub dspArc(ByVal work() As Double)
    Dim cx As Double = work(1), cy As Double = work(2), r As Double = work(3)
    Dim a0 As Double = Math.Atan2(work(6) - cy, work(5) - cx)
    Dim sweep As Double = Math.Atan2(work(9) - cy, work(8) - cx) - a0
    If work(4) <> 3 Then sweep = -sweep
    sweep = sweep - 2 * Math.PI * Math.Floor(sweep / (2 * Math.PI)) '0 ≤ sweep < 2π
    If sweep = 0 Then sweep = 2 * Math.PI
    If work(4) <> 3 Then sweep = -sweep
    Dim n As Integer = CInt(Math.Max(8, Math.Min(720, Math.Ceiling(Math.Abs(sweep) * r * Scal / 3))))
    Dim pts(n) As PointF
    For i As Integer = 0 To n
      Dim t As Double = i / n, a As Double = a0 + sweep * t
      pts(i) = ScreenPoint(cx + r * Math.Cos(a), cy + r * Math.Sin(a), work(7) + (work(10) - work(7)) * t)
    Next
    grp.DrawLines(myPen, pts)
  End Sub

  ''' <summary>
  ''' Grid every pitch on plane type 1 = XY (z = 0), 2 = XZ (y = 0), 3 = YZ (x = 0). A plane facing the screen
  ''' is covered over the whole picture; in oblique views the extent, widened to pitch, plus one pitch.
  ''' The pitch grows tenfold while lines would be under 3 px apart.
  ''' </summary>
  Public Sub carln(ByVal type As Integer, ByVal pitch As Double, ByVal pen As Pen)
    If pitch <= 0 Or Scal <= 0 Then Return
    While pitch * Scal < 3
      pitch *= 10
    End While
    ' In-plane world axes ka and kb.
    Dim ka As Integer = If(type = 3, 1, 0), kb As Integer = If(type = 1, 1, 2)
    Dim a0, a1, b0, b1 As Double
    Dim det As Double = dspM(0, ka) * dspM(1, kb) - dspM(0, kb) * dspM(1, ka)
    If Math.Abs(Math.Abs(det) - 1) < 0.000001 Then
      ' Facing the screen: the picture corners in plane coordinates.
      a0 = Double.MaxValue : a1 = Double.MinValue : b0 = Double.MaxValue : b1 = Double.MinValue
      For i As Integer = 0 To 3
        Dim u As Double = (If((i And 1) = 0, 0, dspW) - xp) / Scal
        Dim v As Double = (yp - If((i And 2) = 0, 0, dspH)) / Scal
        Dim a As Double = (u * dspM(1, kb) - v * dspM(0, kb)) / det
        Dim b As Double = (v * dspM(0, ka) - u * dspM(1, ka)) / det
        a0 = Math.Min(a0, a) : a1 = Math.Max(a1, a) : b0 = Math.Min(b0, b) : b1 = Math.Max(b1, b)
      Next
    Else
      Dim ar As DispArea = If(dspArea, Area1)
      If ar.Empty Then Return
      Dim mins() As Double = {ar.Xmin, ar.Ymin, ar.Zmin}, maxs() As Double = {ar.Xmax, ar.Ymax, ar.Zmax}
      a0 = mins(ka) - pitch : a1 = maxs(ka) + pitch : b0 = mins(kb) - pitch : b1 = maxs(kb) + pitch
    End If
    While (a1 - a0 + b1 - b0) / pitch > 2000
      pitch *= 10
    End While
    a0 = Math.Floor(a0 / pitch) * pitch : a1 = Math.Ceiling(a1 / pitch) * pitch
    b0 = Math.Floor(b0 / pitch) * pitch : b1 = Math.Ceiling(b1 / pitch) * pitch
    Dim p(2), q(2) As Double
    For k As Long = CLng(a0 / pitch) To CLng(a1 / pitch)
      p(ka) = k * pitch : p(kb) = b0 : q(ka) = k * pitch : q(kb) = b1
      dspSeg(pen, p(0), p(1), p(2), q(0), q(1), q(2))
    Next
    For k As Long = CLng(b0 / pitch) To CLng(b1 / pitch)
      p(kb) = k * pitch : p(ka) = a0 : q(kb) = k * pitch : q(ka) = a1
      dspSeg(pen, p(0), p(1), p(2), q(0), q(1), q(2))
    Next
  End Sub

  ''' <summary>Centre lines: the world X, Y and Z axes through the origin, across the picture (an axis seen end-on is left out).</summary>
  Public Sub cenln(ByVal pen As Pen)
    For k As Integer = 0 To 2
      ' Screen position o + t*d of the point t on axis k; keep the t range inside the picture.
      Dim ox As Double = xp, oy As Double = yp, dx As Double = Scal * dspM(0, k), dy As Double = -Scal * dspM(1, k)
      If Math.Abs(dx) + Math.Abs(dy) < 0.000001 Then Continue For
      Dim t0 As Double = Double.MinValue, t1 As Double = Double.MaxValue
      dspClip(ox, dx, dspW, t0, t1)
      dspClip(oy, dy, dspH, t0, t1)
      If t0 >= t1 Then Continue For
      Dim p(2), q(2) As Double
      p(k) = t0 : q(k) = t1
      dspSeg(pen, p(0), p(1), p(2), q(0), q(1), q(2))
    Next
  End Sub

  ''' <summary>Narrows t0..t1 so that o + t*d stays within 0..size.</summary>
  Private Sub dspClip(ByVal o As Double, ByVal d As Double, ByVal size As Integer, ByRef t0 As Double, ByRef t1 As Double)
    If Math.Abs(d) < 0.000000001 Then
      If o < 0 Or o > size Then t0 = 1 : t1 = 0
      Return
    End If
    Dim ta As Double = -o / d, tb As Double = (size - o) / d
    t0 = Math.Max(t0, Math.Min(ta, tb))
    t1 = Math.Min(t1, Math.Max(ta, tb))
  End Sub

  ''' <summary>The axes X, Y, Z from the origin, 50 px each, labelled in the pen colour (an axis seen end-on is left out).</summary>
  Public Sub zahyokei(ByVal pen As Pen)
    Dim names() As String = {"X", "Y", "Z"}
    Dim d As Double = 50 / Scal
    Dim brush As New SolidBrush(pen.Color)
    For k As Integer = 0 To 2
      Dim q(2) As Double
      q(k) = d
      Dim e As PointF = ScreenPoint(q(0), q(1), q(2))
      If Math.Abs(e.X - xp) + Math.Abs(e.Y - yp) < 1 Then Continue For
      dspSeg(pen, 0, 0, 0, q(0), q(1), q(2))
      grp.DrawString(names(k), dspFont, brush, e)
    Next
    brush.Dispose()
  End Sub
End Module

''' <summary>
''' A 3-D extent for the display fit: clear empties it, pnt(x, y, z) grows it to include the point.
''' </summary>
Public Class DispArea
  Public Xmin, Xmax, Ymin, Ymax, Zmin, Zmax As Double
  Public Empty As Boolean = True

  Public Sub clear()
    Empty = True
  End Sub

  Public Sub pnt(ByVal x As Double, ByVal y As Double, ByVal z As Double)
    If Empty Then
      Xmin = x : Xmax = x : Ymin = y : Ymax = y : Zmin = z : Zmax = z
      Empty = False
    Else
      Xmin = Math.Min(Xmin, x) : Xmax = Math.Max(Xmax, x)
      Ymin = Math.Min(Ymin, y) : Ymax = Math.Max(Ymax, y)
      Zmin = Math.Min(Zmin, z) : Zmax = Math.Max(Zmax, z)
    End If
  End Sub
End Class
