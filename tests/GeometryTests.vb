''' <summary>
''' Unit tests of the Pnt, Line, Arc and Data geometry. Each case builds shapes from fixed numbers
''' and compares intersections, offsets, sides, tangents, midpoints, distances and divisions with
''' values worked out by hand. Near checks a point to three decimals, so 3.5355 matches 5·cos 45°.
''' No test shares state with another.
''' </summary>
Public Class GeometryTests
  Private Shared Sub Near(ByVal x As Double, ByVal y As Double, ByVal p As Pnt)
    Assert.Equal(x, p.X, 3)
    Assert.Equal(y, p.Y, 3)
  End Sub

  <Theory>
  <InlineData(9.0, 0.0, 9.0, 10.0, 4, 9.0, 0.9, 0.1)>
  <InlineData(11.0, 0.0, 11.0, -10.0, 1, 11.0, 1.1, -0.1)>
  <InlineData(0.0, 3.0, 10.0, 3.0, 0, 0.0, 0.0, 0.0)>
  Public Sub IntsecCodesAndUnclampedParameters(x1 As Double, y1 As Double, x2 As Double, y2 As Double,
                                              idir As Integer, px As Double, e1 As Double, e2 As Double)
    Dim p As New Pnt(0, 0), k As Integer, a As Double, b As Double
    ' Base line y=1 runs from x 0 to 10. x=9 crosses at (9,1), 0.9 along the base and 0.1 along
    ' the other line, code 4. x=11 crosses beyond both ends, so 1.1 and -0.1 come back unclamped,
    ' code 1. The parallel y=3 gives code 0 and leaves the outputs at 0.
    Call New Line(0, 1, 10, 1).Intsec(New Line(x1, y1, x2, y2), p, k, a, b)
    Assert.Equal(idir, k)
    Assert.Equal(px, p.X, 6)
    Assert.Equal(e1, a, 6)
    Assert.Equal(e2, b, 6)
  End Sub

  <Fact>
  Public Sub SidesFollowTravel()
    Dim l As New Line(0, 0, 10, 0)
    Near(0, 2, l.Para(1, 2).SP)
    Near(10, -2, l.Para(2, 2).EP)
    Assert.Equal(1, l.RorL(New Pnt(5, 1)))
    Assert.Equal(2, l.RorL(New Pnt(5, -1)))
    Assert.Equal(0, l.RorL(New Pnt(20, 0)))
    Dim ccw As New Arc(New Pnt(0, 0), 5, 3, New Pnt(5, 0), New Pnt(0, 5))
    ' Changing the second argument from 1 to 2 moves the start of the Hko 3 arc from 1 inside the
    ' radius to 1 outside; the Hko 2 arc reverses this.
    Near(4, 0, ccw.offPnt(1, 1, 1))
    Near(6, 0, ccw.offPnt(1, 2, 1))
    Near(6, 0, New Arc(New Pnt(0, 0), 5, 2, New Pnt(5, 0), New Pnt(0, -5)).offPnt(1, 1, 1))
    Near(0, 1, ccw.tanvec(1, 1).Unit() + New Pnt(0, 2))
    Near(-1, 0, ccw.tanvec(2, 2))
  End Sub

  <Theory>
  <InlineData(41, 1.0, 4.0, 4.0, 0.0, 0.0, 4.0)>
  <InlineData(42, 1.0, 6.0, 6.0, 0.0, 0.0, 6.0)>
  <InlineData(41, 6.0, 1.0, -1.0, 0.0, 0.0, -1.0)>
  Public Sub ArcOffsetGrowsShrinksAndCollapses(side As Integer, off As Double, r As Double,
                                               sx As Double, sy As Double, ex As Double, ey As Double)
    ' An offset of 6 on side 41 of radius 5 leaves radius -1, mirroring the ends through the
    ' centre.
    Dim o = New Arc(New Pnt(0, 0), 5, 3, New Pnt(5, 0), New Pnt(0, 5)).offset(side, off)
    Assert.Equal(r, o.R, 6)
    Near(sx, sy, o.Spt)
    Near(ex, ey, o.Ept)
  End Sub

  <Fact>
  Public Sub LineMeetsCircleAndArcAtTheJunction()
    Dim p1 As New Pnt, p2 As New Pnt
    Assert.Equal(2, New Line(0, 0, 10, 0).intLC(New Arc(New Pnt(5, 0), 2, 3, New Pnt(7, 0), New Pnt(3, 0)).toCir(), p1, p2))
    Near(3, 0, p1)
    Near(7, 0, p2)
    nerpt(New Pnt(8, 1), p1, p2)
    Near(7, 0, p1)
    Dim a As New Arc(New Pnt(8, 3), 5, 3, New Pnt(8, -2), New Pnt(13, 3))
    ' y=0 meets the full circle at x=4 and x=12, but only 12 lies on the arc from (8,-2) to
    ' (13,3); y=9 misses it.
    Assert.Equal(3, New Line(0, 0, 10, 0).intLA(a, p1, p2))
    Near(12, 0, p1)
    Assert.Equal(0, New Line(0, 9, 10, 9).intLA(a, p1, p2))
  End Sub

  <Fact>
  Public Sub Arc3LineOnASquareCornerPair()
    Dim a As New Arc
    Assert.True(New Line(0, 0, 10, 0).Arc3Line(New Line(10, 0, 10, 10), New Line(10, 10, 0, 10), a))
    Near(5, 5, a.Cpt)
    Assert.Equal(5, a.R, 6)
    Assert.Equal(3, a.Hko)
    Near(5, 0, a.Spt)
    Near(5, 10, a.Ept)
    Assert.False(New Line(0, 0, 10, 0).Arc3Line(New Line(10, 0, 10, 10), New Line(10, 10, 20, 10), a))
  End Sub

  <Fact>
  Public Sub MidPointAndDistanceFollowTheSweep()
    Near(3.5355, 3.5355, New Arc(New Pnt(0, 0), 5, 3, New Pnt(5, 0), New Pnt(0, 5)).MidPt())
    Near(-3.5355, -3.5355, New Arc(New Pnt(0, 0), 5, 2, New Pnt(5, 0), New Pnt(0, 5)).MidPt())
    Dim d As Double
    ' (-3,-4) lies outside the sweep, so d is measured to the nearer end (5,0): √80 = 8.944.
    Call New Arc(New Pnt(0, 0), 5, 3, New Pnt(5, 0), New Pnt(0, 5)).MinDist(New Pnt(-3, -4), d)
    Assert.Equal(8.944, d, 3)
    Call New Line(0, 0, 10, 0).MinDist(New Pnt(13, 4), d)
    Assert.Equal(5, d, 6)
  End Sub

  <Fact>
  Public Sub DataRecordsDivideAndMeasure()
    ' After the leading 0 come the line (0,0)-(4,2) and the arc of radius 5 about (0,0) from (5,0)
    ' to (0,5).
    Dim ln As New Data(1011, {0, 0, 0, 4, 2})
    Dim arc As New Data(-9988, {0, 0, 0, 5, 3, 5, 0, 0, 5})
    Assert.Equal(2.0, ln.distance(New Pnt(6, 2)), 6)
    Assert.Equal(3.0, arc.distance(New Pnt(1.4142135623731, 1.4142135623731)), 6)
    Assert.Equal(-9999.0, New Data().distance(New Pnt(1, 1)))
    Dim a As New Data, b As New Data
    ln.Divide2(a, b)
    Near(2, 1, a.Ept)
    Near(4, 2, b.Ept)
    arc.Divide2(a, b)
    Near(3.5355, 3.5355, a.Ept)
    ' The two halves share one junction point object.
    Assert.Same(a.Ept, b.Spt)
    Assert.Equal(3, b.Hko)
  End Sub
End Class
