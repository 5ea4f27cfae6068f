'ＮＣデータ作成（FormProfile）の計算部：基準データの読込み、分割、オフセット、干渉検索
'
' Preview file written by mf002x (Otosu = 0) to OutFile (File10) and read by FormGraphPreNCDisp.
' Blocks: a line "1010", a line with the kind below, then records in the basis-data format:
'   1011 / "x1 y1 x2 y2"  a line;   -9988 / "cx cy r dir sx sy ex ey"  an arc (dir 2 = G02 CW, 3 = G03 CCW;
'   Spt = Ept is a full circle).  Blocks may repeat; the file ends with -9999.
' Kinds: 0 basis elements, 1 tool-centre path the tool can follow, 2 tool-centre path that cuts into the
'   contour (skipped by a bridge or left to G41/G42 at a corner), 3 a bridge: full circle of the tool
'   at Kpt, 4 a sub-profile plunge point: full circle of the tool at Kpt, 5 elements of a path left out
'   (IntNCLine = 1).
Partial Module NCModuleX
  Public Dat() As Data '基準データ (1..DatNo)
  Public DatNo As Integer
  Public NCDat() As NCData 'ＮＣ要素 (0..N+1, 0 と N+1 は番兵)
  Public NCLineNo As Integer 'パス数
  Public StNCLine() As Integer, EdNCLine() As Integer 'パスの始めと終わりの要素
  Public IntNCLine() As Integer, IntNCLine2() As Integer '1:パスを出力しない
  Public NCKan() As NCKansho, NCKan2() As NCKansho '干渉データ
  Public KanNo As Integer, KanNo2 As Integer
  Public DebugZ As System.IO.StreamWriter 'デバッグ出力（呼出し側が開閉する）

  Private Function Msg(ByVal jp As String, ByVal en As String) As Boolean
    If English Then
      MsgBox(en, MsgBoxStyle.OkOnly, "Error!")
    Else
      MsgBox(jp, MsgBoxStyle.OkOnly, "エラー！")
    End If
    Return False
  End Function

  ''' <summary>
  ''' Reads DataFile into Dat(1..DatNo), one Data per record (separators -7777 too); -9999 or the end
  ''' of the file ends it. Shows its own message and returns False on a missing or bad file.
  ''' </summary>
  Public Function ReadData() As Boolean
    If DataFile = "" OrElse Not System.IO.File.Exists(DataFile) Then
      Return Msg("基準データファイルがありません。" & vbCrLf & DataFile, "There is no Basis Data File." & vbCrLf & DataFile)
    End If
    Dim ls() As String = System.IO.File.ReadAllLines(DataFile)
    Dim lst As New List(Of Data)
    Dim i As Integer = 0, n As Integer = 0
    Try
      Do While i < ls.Length
        Dim s As String = ls(i).Trim() : i += 1
        If s = "" Then Continue Do
        Dim f As Integer = CInt(CDbl(s))
        If f = -9999 Then Exit Do
        If f = -7777 Then
          lst.Add(New Data(f, Nothing)) : Continue Do
        End If
        If f <> 1011 And f <> -9988 Then Throw New FormatException()
        Dim w() As String = If(i < ls.Length, ls(i), "").Split(New Char() {" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries)
        i += 1
        Dim m As Integer = If(f = 1011, 4, 8)
        If w.Length < m Then Throw New FormatException()
        Dim aa(8) As Double
        For j As Integer = 1 To m
          aa(j) = CDbl(w(j - 1))
        Next
        Dim d As New Data(f, aa)
        If f = -9988 Then
          If d.R <= 0 Or (d.Hko <> 2 And d.Hko <> 3) Or Math.Abs(d.Spt.Leng(d.Cpt) - d.R) > 0.01 Or Math.Abs(d.Ept.Leng(d.Cpt) - d.R) > 0.01 Then Throw New FormatException()
        End If
        lst.Add(d) : n += 1
      Loop
    Catch ex As Exception
      Return Msg("基準データにエラーがあります（" & i & "行目）。", "Error in the Basis Data (line " & i & ").")
    End Try
    If n = 0 Then Return Msg("基準データがありません。", "There is no Basis Data.")
    DatNo = lst.Count
    ReDim Dat(DatNo)
    For j As Integer = 1 To DatNo
      Dat(j) = lst(j - 1)
    Next
    Return True
  End Function

  ''' <summary>
  ''' Builds NCDat from Dat: a line is one piece, an arc consecutive chords of equal angle that share its
  ''' Ano, within NCtolX of it and exact at its ends. -7777 (or a gap over 0.01) starts a new path.
  ''' </summary>
  Public Function NcDataLine() As Boolean
    Dim ps As New List(Of NCData), st As New List(Of Integer), ed As New List(Of Integer)
    Dim last As Pnt = Nothing, p0 As Integer = 0
    For i As Integer = 1 To DatNo + 1
      Dim d As Data = If(i <= DatNo, Dat(i), Nothing)
      Dim isEl As Boolean = d IsNot Nothing AndAlso (d.Flg = 1011 Or d.Flg = -9988)
      If Not isEl OrElse (last IsNot Nothing AndAlso last.Leng(d.Spt) > 0.01) Then
        If ps.Count > p0 Then st.Add(p0 + 1) : ed.Add(ps.Count) : p0 = ps.Count
        last = Nothing
      End If
      If Not isEl Then Continue For
      If d.Flg = 1011 Then
        If d.Spt.Leng(d.Ept) < 0.001 Then Continue For
        ps.Add(New NCData(0, d.Spt, d.Ept))
      Else
        Dim a0 As Double, sw As Double
        ArcAngles(d, a0, sw)
        Dim t As Double = 1.0 - NCtolX / d.R
        Dim n As Integer = CInt(Math.Ceiling(Math.Abs(sw) / (Math.PI / 2) - 0.000000001))
        If t > -1 Then n = Math.Max(n, CInt(Math.Ceiling(Math.Abs(sw) / (2 * Math.Acos(t)) - 0.000000001)))
        n = Math.Min(Math.Max(n, 1), 720)
        Dim q0 As Pnt = d.Spt
        For j As Integer = 1 To n
          Dim a As Double = a0 + sw * j / n
          Dim q1 As Pnt = If(j = n, d.Ept, New Pnt(d.Cpt.X + d.R * Math.Cos(a), d.Cpt.Y + d.R * Math.Sin(a)))
          ps.Add(New NCData(i, q0, q1))
          q0 = q1
        Next
      End If
      last = d.Ept
    Next
    If ps.Count = 0 Then Return Msg("ＮＣデータにする要素がありません。", "There is no element to make NC data.")
    NCLineNo = st.Count
    ReDim NCDat(ps.Count + 1), StNCLine(NCLineNo + 1), EdNCLine(NCLineNo + 1), IntNCLine2(NCLineNo + 1)
    ReDim IntNCLine(Math.Max(NCLineNo, 999) + 1)
    NCDat(0) = New NCData() : NCDat(ps.Count + 1) = New NCData()
    For p As Integer = 1 To NCLineNo
      StNCLine(p) = st(p - 1) : EdNCLine(p) = ed(p - 1)
      For k As Integer = StNCLine(p) To EdNCLine(p)
        NCDat(k) = ps(k - 1) : NCDat(k).Flg = p
      Next
    Next
    Return True
  End Function

  'Start angle and signed sweep (CCW +) of an arc record; equal ends make a full circle.
  Private Sub ArcAngles(ByVal d As Data, ByRef a0 As Double, ByRef sw As Double)
    a0 = Math.Atan2(d.Spt.Y - d.Cpt.Y, d.Spt.X - d.Cpt.X)
    Dim a1 As Double = Math.Atan2(d.Ept.Y - d.Cpt.Y, d.Ept.X - d.Cpt.X)
    sw = If(d.Hko = 3, a1 - a0, a0 - a1)
    sw -= 2 * Math.PI * Math.Floor(sw / (2 * Math.PI))
    If d.Spt.Leng(d.Ept) < 0.000000001 Then sw = 2 * Math.PI
    If d.Hko <> 3 Then sw = -sw
  End Sub

  ''' <summary>
  ''' Offsets every piece to side (1 left, else right) by rad into ONcLin, and classes the vertex at
  ''' its end in Flg2: 0 smooth or inside an arc, 1 convex, 2 concave, 3 a piece of an arc smaller than
  ''' the tool (collapsed). Clears KFlg, Kno and Kpt.
  ''' </summary>
  Public Sub NcOffset(ByVal side As Integer, ByVal rad As Double)
    Dim sg As Double = If(side = 1, 1.0, -1.0)
    For p As Integer = 1 To NCLineNo
      Dim st As Integer = StNCLine(p), ed As Integer = EdNCLine(p)
      Dim closed As Boolean = NCDat(st).NcLin.SP.Leng(NCDat(ed).NcLin.EP) < 0.05
      For k As Integer = st To ed
        Dim c As NCData = NCDat(k)
        c.KFlg = 0 : c.Kno = 0 : c.Kpt = New Pnt()
        Dim n0 As Pnt = OffDir(k, True, sg), n1 As Pnt = OffDir(k, False, sg)
        c.ONcLin = New Line(c.NcLin.SP.X + rad * n0.X, c.NcLin.SP.Y + rad * n0.Y, c.NcLin.EP.X + rad * n1.X, c.NcLin.EP.Y + rad * n1.Y)
        Dim kn As Integer = If(k < ed, k + 1, If(closed, st, 0))
        If c.Ano > 0 AndAlso OffR(Dat(c.Ano), sg, rad) <= -0.001 Then
          c.Flg2 = 3
        ElseIf kn = 0 OrElse (c.Ano > 0 And NCDat(kn).Ano = c.Ano) Then
          c.Flg2 = 0
        Else
          c.Flg2 = VtxClass(sg, Tang(k, False), Tang(kn, True))
        End If
      Next
    Next
  End Sub

  'Unit tangent of piece k at its start or end (the arc's own tangent for a chord).
  Private Function Tang(ByVal k As Integer, ByVal atStart As Boolean) As Pnt
    Dim L As Line = NCDat(k).NcLin
    Dim p As Pnt = If(atStart, L.SP, L.EP)
    If NCDat(k).Ano = 0 Then Return Unit(L.EP - L.SP)
    Dim d As Data = Dat(NCDat(k).Ano)
    Dim u As Pnt = Unit(p - d.Cpt)
    Return If(d.Hko = 3, New Pnt(-u.Y, u.X), New Pnt(u.Y, -u.X))
  End Function

  'Unit direction of the offset (side sign sg: 1 left, -1 right) at the start or end of piece k.
  Private Function OffDir(ByVal k As Integer, ByVal atStart As Boolean, ByVal sg As Double) As Pnt
    Dim t As Pnt = Tang(k, atStart)
    Return New Pnt(-sg * t.Y, sg * t.X)
  End Function

  'Radius of an arc offset to side sg by rad (negative: the arc is smaller than the tool).
  Private Function OffR(ByVal d As Data, ByVal sg As Double, ByVal rad As Double) As Double
    Return If(d.Hko = 3, d.R - sg * rad, d.R + sg * rad)
  End Function

  '0 smooth, 1 convex (the tool rolls round it), 2 concave, for a tool on side sg.
  Private Function VtxClass(ByVal sg As Double, ByVal t0 As Pnt, ByVal t1 As Pnt) As Integer
    Dim c As Double = sg * (t0 / t1)
    If c > 0.000000001 Then Return 2
    If c < -0.000000001 Or t0 * t1 < 0 Then Return 1
    Return 0
  End Function

  Private Function Unit(ByVal p As Pnt) As Pnt
    Dim l As Double = p.Leng()
    Return If(l > 0, p / l, New Pnt())
  End Function

  '----- mf002x: the interference search -----
  ' Per path, T is the tool-centre path: OFF (each element offset by the radius), JOIN (an arc round a
  ' convex vertex), CONN (a straight join over a concave vertex: the corner G41/G42 makes). T is cut at
  ' every point where two of its parts cross; a piece is free when its middle keeps the radius from
  ' every element. Walking T, a free stretch that ends at a crossing X whose partner part goes on
  ' forward is a bridge (the tool stays at X touching both places); a free loop inside the stretch a
  ' bridge skips is its sub-profile, entered at the crossing where the loop closes. Entries come out
  ' in pre-order, sorted by pass.

  Private Class El 'an element of the path: a line, or an arc (centre C, start angle A0, sweep Sw, CCW +)
    Public Arc As Boolean, S As Pnt, E As Pnt, C As Pnt, R As Double, A0 As Double, Sw As Double
    Public K1 As Integer, K2 As Integer, Bx() As Double
    Public Function Len() As Double
      Return If(Arc, R * Math.Abs(Sw), S.Leng(E))
    End Function
    Public Function Tan(ByVal atStart As Boolean) As Pnt
      If Not Arc Then Return Unit(E - S)
      Dim u As Pnt = Unit(If(atStart, S, E) - C)
      Return If(Sw > 0, New Pnt(-u.Y, u.X), New Pnt(u.Y, -u.X))
    End Function
    'Parameter (0..1) of the nearest point of the element
    Public Function Foot(ByVal p As Pnt) As Double
      If Not Arc Then
        Dim d As Pnt = E - S, l2 As Double = d * d
        Return If(l2 > 0, Math.Min(1, Math.Max(0, ((p - S) * d) / l2)), 0)
      End If
      Dim f As Double = Frac(A0, Sw, (p - C).ang())
      If f >= 0 And f <= 1 Then Return f
      Return If(p.Leng(S) <= p.Leng(E), 0, 1)
    End Function
    Public Function Dist(ByVal p As Pnt) As Double
      If Not Arc Then Return p.Leng(S + Foot(p) * (E - S))
      Dim f As Double = Frac(A0, Sw, (p - C).ang())
      If f >= 0 And f <= 1 Then Return Math.Abs(p.Leng(C) - R)
      Return Math.Min(p.Leng(S), p.Leng(E))
    End Function
  End Class

  'A part of T. Kind 0 OFF, 1 JOIN, 2 CONN, 3 OFF of an arc smaller than the tool, 4 OFF of an arc the
  'tool just fits, 5/6 circle of the tool round the start/end of an open path (only bounds T).
  Private Class Itm
    Public Kind As Integer, Arc As Boolean, P0 As Pnt, P1 As Pnt, C As Pnt, R As Double, A0 As Double, Sw As Double
    Public Ix As Integer 'OFF: element; JOIN, CONN: vertex (the end of element Ix - 1)
    Public Cut As New List(Of Double), S0 As Integer, Bx() As Double
    Public Function At(ByVal t As Double) As Pnt
      If Not Arc Then Return P0 + t * (P1 - P0)
      Return New Pnt(C.X + R * Math.Cos(A0 + t * Sw), C.Y + R * Math.Sin(A0 + t * Sw))
    End Function
    Public Function Par(ByVal p As Pnt) As Double
      If Arc Then Return Frac(A0, Sw, (p - C).ang())
      Dim d As Pnt = P1 - P0
      Return ((p - P0) * d) / (d * d)
    End Function
  End Class

  Private Class Crs 'a crossing of parts I(0) < I(1) at X: their parameters T and boundaries B (-1/-2: caps)
    Public X As Pnt, I(1) As Integer, T(1) As Double, B(1) As Integer, Local As Boolean
  End Class

  Private Els As List(Of El), Its As List(Of Itm), Crss As List(Of Crs), AtB() As List(Of Crs)
  Private SegIt() As Integer, SegA() As Double, SegB() As Double, SegOk() As Boolean, SegSeen() As Boolean
  Private NSeg As Integer, NPart As Integer, Found As List(Of NCKansho), Rd As Double, Sg As Double, CurPass As Integer, Tick As Integer

  'Fraction of the sweep from a0 to the angle ang (a little below 0 just before the start)
  Private Function Frac(ByVal a0 As Double, ByVal sw As Double, ByVal ang As Double) As Double
    Dim d As Double = If(sw > 0, ang - a0, a0 - ang)
    d -= 2 * Math.PI * Math.Floor(d / (2 * Math.PI))
    Dim f As Double = d / Math.Abs(sw)
    If f > 1 AndAlso (d - 2 * Math.PI) / Math.Abs(sw) > -0.0000001 Then f = (d - 2 * Math.PI) / Math.Abs(sw)
    Return f
  End Function

  Private Sub Log(ByVal s As String)
    If DebugZ IsNot Nothing AndAlso DebugZ.BaseStream IsNot Nothing Then DebugZ.WriteLine(s)
  End Sub

  'Lets the progress window take Esc now and then; True when the search is to stop.
  Private Function Pump() As Boolean
    If Math.Abs(Environment.TickCount - Tick) > 30 Then
      Application.DoEvents() : Tick = Environment.TickCount
    End If
    Return FlagAbort
  End Function

  ''' <summary>
  ''' Interference search for a tool of radius rad on side lr (1 left). Fills NCKan(1..KanNo) and
  ''' IntNCLine. With otosu = 0 it also sizes NCKan2 and writes the preview file; with otosu = 1 it keeps,
  ''' inside each earlier region (NCKan2 Flg 0/2/3), only entries that do not overlap.
  ''' </summary>
  Public Sub mf002x(ByVal rad As Double, ByVal side As Integer, ByVal otosu As Integer)
    Rd = rad : Sg = If(side = 1, 1.0, -1.0) : Found = New List(Of NCKansho)
    Dim pv As System.IO.StreamWriter = Nothing
    Log("mf002x R= " & rad & " side= " & side & " Otosu= " & otosu & " paths= " & NCLineNo & " pieces= " & (UBound(NCDat) - 1))
    formProgbar = New FormProcess
    formProgbar.ProgressBar1.Maximum = Math.Max(1, NCLineNo)
    formProgbar.Show() : formProgbar.Activate()
    Try
      If otosu = 0 Then pv = New System.IO.StreamWriter(If(OutFile <> "", OutFile, Curdr & "\File10"))
      For p As Integer = 1 To NCLineNo
        formProgbar.ProgressBar1.Value = p
        Application.DoEvents() : Tick = Environment.TickCount
        If FlagAbort Then Exit For
        CurPass = p
        IntNCLine(p) = SearchPath(StNCLine(p), EdNCLine(p), pv)
      Next
    Finally
      formProgbar.Close() : formProgbar = Nothing
      If pv IsNot Nothing Then
        Preview(pv) : pv.Close()
      End If
    End Try
    If FlagAbort Then Log("mf002x stopped (Esc)")
    If otosu = 1 AndAlso NCKan2 IsNot Nothing Then
      Dim keep As New List(Of NCKansho)(Found)
      For o As Integer = 1 To KanNo2
        Dim q As NCKansho = NCKan2(o)
        If q.Flg = 1 Or q.Flg = 4 Then Continue For
        Dim lastK As Integer = q.Kno1
        For Each e As NCKansho In Found
          If keep.Contains(e) AndAlso e.Kno1 >= q.Kno1 AndAlso e.Kno2 <= q.Kno2 Then
            If e.Flg <> 1 AndAlso e.Kno1 >= lastK Then lastK = e.Kno2 Else keep.Remove(e)
          End If
        Next
      Next
      Found = keep
    End If
    KanNo = Found.Count
    ReDim NCKan(3 * KanNo + 2)
    NCKan(0) = New NCKansho()
    For i As Integer = 1 To KanNo
      NCKan(i) = Found(i - 1)
      Log(NCKan(i).ToNCstr())
    Next
    If otosu = 0 Then ReDim NCKan2(UBound(NCKan))
  End Sub

  'Searches the path of pieces st..ed; returns 1 when NcOut is to leave it out.
  Private Function SearchPath(ByVal st As Integer, ByVal ed As Integer, ByVal pv As System.IO.StreamWriter) As Integer
    Els = New List(Of El) : Its = New List(Of Itm) : Crss = New List(Of Crs)
    Dim k As Integer = st
    Do While k <= ed
      Dim e As New El With {.K1 = k, .K2 = k, .S = NCDat(k).NcLin.SP, .E = NCDat(k).NcLin.EP}
      Dim a As Integer = NCDat(k).Ano
      If a > 0 Then
        Dim d As Data = Dat(a)
        e.Arc = True : e.C = d.Cpt : e.R = d.R : e.S = d.Spt : e.E = d.Ept
        ArcAngles(d, e.A0, e.Sw)
        Do While k < ed AndAlso NCDat(k + 1).Ano = a
          k += 1
        Loop
        e.K2 = k
        e.Bx = {e.C.X - e.R, e.C.X + e.R, e.C.Y - e.R, e.C.Y + e.R}
      Else
        e.Bx = {Math.Min(e.S.X, e.E.X), Math.Max(e.S.X, e.E.X), Math.Min(e.S.Y, e.E.Y), Math.Max(e.S.Y, e.E.Y)}
      End If
      Els.Add(e) : k += 1
    Loop
    Dim nE As Integer = Els.Count
    Dim closed As Boolean = Els(0).S.Leng(Els(nE - 1).E) < 0.05
    Log("path " & CurPass & ": pieces " & st & ".." & ed & ", elements " & nE & If(closed, ", closed", ", open"))
    'T: OFF(0) [vertex 1] OFF(1) ... OFF(nE-1) [closing vertex nE]
    Dim offs(nE - 1) As Itm
    For i As Integer = 0 To nE - 1
      Dim e As El = Els(i), it As New Itm With {.Ix = i}
      If e.Arc Then
        Dim r2 As Double = If(e.Sw > 0, e.R - Sg * Rd, e.R + Sg * Rd)
        it.P0 = e.C + r2 * Unit(e.S - e.C) : it.P1 = e.C + r2 * Unit(e.E - e.C)
        If r2 <= -0.001 Then
          it.Kind = 3
        ElseIf r2 < 0.001 Then
          it.Kind = 4
        Else
          it.Arc = True : it.C = e.C : it.R = r2 : it.A0 = e.A0 : it.Sw = e.Sw
        End If
      Else
        it.P0 = e.S + Rd * Nrm(e.Tan(True)) : it.P1 = e.E + Rd * Nrm(e.Tan(True))
      End If
      offs(i) = it
    Next
    Dim vcls(nE) As Integer
    For i As Integer = 0 To nE - 1
      Its.Add(offs(i))
      If i = nE - 1 And Not closed Then Exit For
      Dim t0 As Pnt = Els(i).Tan(False), t1 As Pnt = Els((i + 1) Mod nE).Tan(True)
      vcls(i + 1) = VtxClass(Sg, t0, t1)
      If vcls(i + 1) = 1 Then
        Dim n0 As Pnt = Nrm(t0), th As Double = Math.Abs(Math.Atan2(n0 / Nrm(t1), n0 * Nrm(t1)))
        If th < 0.000000001 Then th = Math.PI
        Its.Add(New Itm With {.Kind = 1, .Ix = i + 1, .Arc = True, .C = Els(i).E, .R = Rd, .A0 = n0.ang(), .Sw = -Sg * th,
                              .P0 = offs(i).P1, .P1 = offs((i + 1) Mod nE).P0})
      ElseIf vcls(i + 1) = 2 Then
        Its.Add(New Itm With {.Kind = 2, .Ix = i + 1, .P0 = offs(i).P1, .P1 = offs((i + 1) Mod nE).P0})
      End If
    Next
    NPart = Its.Count
    If Not closed Then
      Its.Add(New Itm With {.Kind = 5, .Arc = True, .C = Els(0).S, .R = Rd, .Sw = 2 * Math.PI})
      Its.Add(New Itm With {.Kind = 6, .Arc = True, .C = Els(nE - 1).E, .R = Rd, .Sw = 2 * Math.PI})
    End If
    For Each it As Itm In Its
      it.Bx = If(it.Arc, {it.C.X - it.R, it.C.X + it.R, it.C.Y - it.R, it.C.Y + it.R},
                 {Math.Min(it.P0.X, it.P1.X), Math.Max(it.P0.X, it.P1.X), Math.Min(it.P0.Y, it.P1.Y), Math.Max(it.P0.Y, it.P1.Y)})
    Next
    'crossings, sweeping along X
    Dim idx As Integer() = Enumerable.Range(0, Its.Count).Where(Function(i) Its(i).Kind < 2 OrElse Its(i).Kind > 4).OrderBy(Function(i) Its(i).Bx(0)).ToArray()
    Dim locD(nE) As Double, locC(nE) As Crs
    For a As Integer = 0 To idx.Length - 1
      If Pump() Then Return 0
      For b As Integer = a + 1 To idx.Length - 1
        If Its(idx(b)).Bx(0) > Its(idx(a)).Bx(1) + 0.000001 Then Exit For
        Dim i As Integer = Math.Min(idx(a), idx(b)), j As Integer = Math.Max(idx(a), idx(b))
        Dim A1 As Itm = Its(i), B1 As Itm = Its(j)
        If B1.Bx(2) > A1.Bx(3) + 0.000001 Or B1.Bx(3) < A1.Bx(2) - 0.000001 Or i >= NPart Then Continue For
        For Each h As Double() In Hits(A1, B1)
          Dim c As New Crs With {.X = New Pnt(h(2), h(3))}
          c.I(0) = i : c.I(1) = j
          For s As Integer = 0 To 1
            c.T(s) = If(h(s) < 0.0000001, 0, If(h(s) > 0.9999999, 1, h(s)))
          Next
          If j = i + 1 And c.T(0) = 1 And c.T(1) = 0 Then Continue For 'the joint of neighbours
          If closed And i = 0 And j = NPart - 1 And c.T(0) = 0 And c.T(1) = 1 Then Continue For
          If (B1.Kind = 5 And i = 0 And c.T(0) = 0) Or (B1.Kind = 6 And i = NPart - 1 And c.T(0) = 1) Then Continue For
          Crss.Add(c)
          A1.Cut.Add(c.T(0))
          If j < NPart Then B1.Cut.Add(c.T(1))
          'the crossing of two neighbours' offsets nearest their concave vertex is the corner G41/G42 makes
          Dim v As Integer = -1
          If A1.Kind = 0 And B1.Kind = 0 Then
            If B1.Ix = A1.Ix + 1 Then v = B1.Ix
            If closed And A1.Ix = 0 And B1.Ix = nE - 1 Then v = nE
          End If
          If v > 0 AndAlso vcls(v) = 2 Then
            Dim dv As Double = c.X.Leng(Els(v - 1).E)
            If locC(v) Is Nothing OrElse dv < locD(v) Then locC(v) = c : locD(v) = dv
          End If
        Next
      Next
    Next
    For Each c As Crs In locC
      If c IsNot Nothing Then c.Local = True
    Next
    'pieces of T between the cuts, and whether the tool can stand there
    NSeg = 0
    Dim bEnd As Integer = -1 'the walk ends where the closing vertex's part begins
    For i As Integer = 0 To NPart - 1
      Dim cs As List(Of Double) = Its(i).Cut
      cs.Add(0) : cs.Add(1) : cs.Sort()
      For j As Integer = cs.Count - 1 To 1 Step -1
        If cs(j) - cs(j - 1) < 0.000000001 Then cs.RemoveAt(j)
      Next
      Its(i).S0 = NSeg : NSeg += cs.Count - 1
      If closed And i = NPart - 1 And Its(i).Kind <> 0 Then bEnd = Its(i).S0
    Next
    If bEnd < 0 Then bEnd = NSeg
    ReDim SegIt(NSeg), SegA(NSeg), SegB(NSeg), SegOk(NSeg), SegSeen(NSeg), AtB(NSeg)
    For i As Integer = 0 To NPart - 1
      Dim it As Itm = Its(i)
      For j As Integer = 0 To it.Cut.Count - 2
        Dim q As Integer = it.S0 + j
        SegIt(q) = i : SegA(q) = it.Cut(j) : SegB(q) = it.Cut(j + 1)
        If it.Kind <> 2 And it.Kind <> 3 Then
          Dim m As Pnt = it.At((SegA(q) + SegB(q)) / 2), dm As Double = Double.MaxValue
          For Each e As El In Els
            If m.X > e.Bx(0) - Rd And m.X < e.Bx(1) + Rd And m.Y > e.Bx(2) - Rd And m.Y < e.Bx(3) + Rd Then dm = Math.Min(dm, e.Dist(m))
          Next
          SegOk(q) = dm >= Rd - 0.001
        End If
      Next
      If Pump() Then Return 0
    Next
    SegOk(NSeg) = True
    For q As Integer = 0 To NSeg
      AtB(q) = New List(Of Crs)
    Next
    For Each c As Crs In Crss
      For s As Integer = 0 To 1
        Dim it As Itm = Its(c.I(s))
        If c.I(s) >= NPart Then
          c.B(s) = If(it.Kind = 5, -1, -2)
        Else
          Dim j As Integer = it.Cut.BinarySearch(c.T(s))
          If j < 0 Then j = Math.Min(Not j, it.Cut.Count - 1)
          If j > 0 AndAlso c.T(s) - it.Cut(j - 1) < it.Cut(j) - c.T(s) Then j -= 1
          c.B(s) = it.S0 + j
          AtB(c.B(s)).Add(c)
        End If
      Next
    Next
    'walk
    Dim s0 As Integer = -1, res As Integer = 0
    If SegOk(0) Then
      s0 = 0
    ElseIf closed Then 'starting just after the corner G41/G42 makes at the closing vertex
      For q As Integer = 0 To bEnd - 1
        If SegOk(q) Then
          If AtB(q).Exists(Function(c) c.Local) Then s0 = q
          Exit For
        End If
      Next
    End If
    If s0 < 0 Then
      Log("  the tool cannot stand at the start of the path: the path is left out")
      res = 1
    Else
      Dim n0 As Integer = Found.Count
      Walk(s0, bEnd, 0, Nothing, Nothing)
      For q As Integer = s0 To bEnd - 1
        If SegOk(q) And Not SegSeen(q) Then
          Log("  free stretches left unreached after piece " & Els(Its(SegIt(q)).Ix).K1) : Exit For
        End If
      Next
      Log("  parts " & NPart & ", crossings " & Crss.Count & ", entries " & (Found.Count - n0))
    End If
    If pv IsNot Nothing Then
      For v As Integer = 1 To 2
        pv.WriteLine("1010") : pv.WriteLine(v)
        For q As Integer = 0 To NSeg - 1
          If SegOk(q) = (v = 1) AndAlso SegB(q) > SegA(q) Then Rec(pv, Its(SegIt(q)), SegA(q), SegB(q))
        Next
      Next
    End If
    Return res
  End Function

  'Offset direction (side Sg) for the unit tangent t
  Private Function Nrm(ByVal t As Pnt) As Pnt
    Return New Pnt(-Sg * t.Y, Sg * t.X)
  End Function

  'Crossings of two parts: {t on a, t on b, x, y}
  Private Function Hits(ByVal a As Itm, ByVal b As Itm) As List(Of Double())
    Dim ps As New List(Of Pnt), r As New List(Of Double())
    If Not a.Arc And Not b.Arc Then
      Dim d1 As Pnt = a.P1 - a.P0, d2 As Pnt = b.P1 - b.P0, den As Double = d1 / d2
      If Math.Abs(den) > 0.000000000001 * d1.Leng() * d2.Leng() Then ps.Add(a.P0 + (((b.P0 - a.P0) / d2) / den) * d1)
    ElseIf a.Arc And b.Arc Then
      Dim v As Pnt = b.C - a.C, d As Double = v.Leng()
      If d > 0.000000001 Then
        Dim x As Double = (a.R * a.R - b.R * b.R + d * d) / (2 * d), h2 As Double = a.R * a.R - x * x
        If h2 > -0.000000001 * a.R * a.R Then
          Dim m As Pnt = a.C + (x / d) * v, pp As Pnt = (Math.Sqrt(Math.Max(0, h2)) / d) * New Pnt(-v.Y, v.X)
          ps.Add(m + pp)
          If h2 > 0 Then ps.Add(m - pp)
        End If
      End If
    Else
      Dim s As Itm = If(a.Arc, b, a), c As Itm = If(a.Arc, a, b)
      Dim d As Pnt = s.P1 - s.P0, f As Pnt = s.P0 - c.C
      Dim qa As Double = d * d, qb As Double = 2 * (d * f), disc As Double = qb * qb - 4 * qa * (f * f - c.R * c.R)
      If qa > 0 AndAlso disc > -0.00000001 * qa * c.R * c.R Then
        Dim w As Double = Math.Sqrt(Math.Max(0, disc))
        ps.Add(s.P0 + ((-qb - w) / (2 * qa)) * d)
        If disc > 0 Then ps.Add(s.P0 + ((-qb + w) / (2 * qa)) * d)
      End If
    End If
    For Each p As Pnt In ps
      Dim ta As Double = a.Par(p), tb As Double = b.Par(p)
      If ta > -0.0000001 And ta < 1.0000001 And tb > -0.0000001 And tb < 1.0000001 Then r.Add({ta, tb, p.X, p.Y})
    Next
    Return r
  End Function

  'Walks the free stretches of T from piece k up to boundary bEnd, emitting the bridges met.
  'F: the sub-profile walked (B its bridge), Nothing on the main walk.
  Private Sub Walk(ByVal k As Integer, ByVal bEnd As Integer, ByVal depth As Integer, ByVal F As NCKansho, ByVal B As NCKansho)
    Dim prev As NCKansho = Nothing
    Do
      SegSeen(k) = True
      Dim bd As Integer = k + 1
      If bd >= bEnd Then Return
      If SegOk(bd) Then
        k = bd : Continue Do
      End If
      If Its(SegIt(bd)).Kind = 2 AndAlso bd + 1 < bEnd AndAlso SegOk(bd + 1) Then 'a corner for G41/G42
        k = bd + 1 : Continue Do
      End If
      'the crossing to go on from: forward (nearest), the end cap, backward (closing), the start cap
      Dim best As Crs = Nothing, sd As Integer, pb As Integer, rk As Integer = 9
      For Each c As Crs In AtB(bd)
        For s As Integer = 0 To 1
          Dim q As Integer = c.B(1 - s), r As Integer
          If c.B(s) <> bd Or q = bd Then Continue For
          If q = -2 Then
            r = 1
          ElseIf q = -1 Then
            r = 3
          ElseIf Not SegOk(q) Then
            Continue For
          Else
            r = If(q > bd, 0, 2)
          End If
          If r < rk Or (r = rk And r = 0 And q < pb) Then best = c : sd = s : pb = q : rk = r
        Next
      Next
      If best Is Nothing Or rk = 3 Then
        Log("  a free stretch ends with no crossing to go on from, at piece " & Els(Its(SegIt(k)).Ix).K1 & ": left as it is")
        k = -1
        For q As Integer = bd To bEnd - 1
          If SegOk(q) And Not SegSeen(q) Then
            k = q : Exit For
          End If
        Next
        If k < 0 Then Return
        Continue Do
      End If
      If rk = 2 Then
        If Not best.Local Then Log("  the tool path closes on itself before the path end, at piece " & Els(Its(SegIt(k)).Ix).K1)
        Return
      End If
      If Not best.Local Or rk = 1 Then
        Dim e As NCKansho = Entry(best, sd, pb, If(depth = 0, 0, 2), prev, F, B)
        Dim hi As Integer = If(pb = -2, NSeg, pb)
        If e IsNot Nothing Then
          prev = e
          SubLoop(bd, hi, depth, e)
        Else
          For q As Integer = bd To hi - 1
            SegSeen(q) = True
          Next
        End If
      End If
      If pb = -2 OrElse pb >= bEnd Then Return
      k = pb
    Loop
  End Sub

  'The free loop, if any, inside the stretch lo..hi that bridge B skips: its sub-profile (Flg 1).
  Private Sub SubLoop(ByVal lo As Integer, ByVal hi As Integer, ByVal depth As Integer, ByVal B As NCKansho)
    Dim k0 As Integer = -1, best As Crs = Nothing, sd As Integer, b0 As Integer = -1, f As NCKansho = Nothing
    For q As Integer = lo To hi - 1
      If SegOk(q) And Not SegSeen(q) Then
        k0 = q : Exit For
      End If
    Next
    If k0 < 0 Then Return
    For Each c As Crs In AtB(k0)
      For s As Integer = 0 To 1
        Dim q As Integer = c.B(1 - s)
        If c.B(s) = k0 AndAlso q > k0 AndAlso q <= hi AndAlso q > b0 AndAlso SegOk(q - 1) Then best = c : sd = s : b0 = q
      Next
    Next
    If best IsNot Nothing Then f = Entry(best, sd, b0, 1, Nothing, Nothing, B)
    If f IsNot Nothing Then Walk(k0, b0, depth + 1, f, B)
    Dim lft As Boolean = f Is Nothing
    For q As Integer = lo To hi - 1
      If SegOk(q) And Not SegSeen(q) Then lft = True : SegSeen(q) = True
    Next
    If lft Then Log("  a pocket behind the bridge " & B.Kno1 & "-" & B.Kno2 & " is not written (one sub-profile a bridge)")
  End Sub

  'The entry for crossing c (this side sd; the partner at boundary pb, -2 the path end), or Nothing,
  'logged, when the NC output could not follow it.
  Private Function Entry(ByVal c As Crs, ByVal sd As Integer, ByVal pb As Integer, ByVal flg As Integer,
                         ByVal prev As NCKansho, ByVal F As NCKansho, ByVal B As NCKansho) As NCKansho
    Dim v1, v2, k1, k2, i1, i2 As Integer, u1, u2 As Double
    Dim sb As Boolean = (flg = 1)
    Contact(c.I(sd), c.X, v1, k1, u1)
    If pb = -2 Then
      v2 = Els.Count : u2 = v2
    Else
      Contact(c.I(1 - sd), c.X, v2, k2, u2)
    End If
    Dim ok As Boolean = u1 < u2 AndAlso Role(v1, Not sb, k1, i1) AndAlso Role(v2, sb, k2, i2) AndAlso k1 <= k2
    If ok And sb Then ok = B.Kno1 <= k1 And k1 < k2 And k2 <= B.Kno2
    If ok And prev IsNot Nothing Then ok = k1 > prev.Kno2 Or (k1 = prev.Kno2 And i1 = 1 And prev.Isw2 = 1)
    If ok And F IsNot Nothing Then ok = k1 >= F.Kno1 And k2 <= F.Kno2 And k1 < B.Kno2
    If Not ok Then
      Log("  no entry for the interference at " & F3(c.X.X) & " " & F3(c.X.Y) & ": the NC output could not follow it")
      Return Nothing
    End If
    Dim e As New NCKansho(CurPass, flg, k1, k2, i1, i2, c.X, Rd)
    Found.Add(e)
    Return e
  End Function

  'Where the tool at x on part i touches the contour: vertex v (the start of element v), or v = -1
  'and inside piece k; u is the place along the path.
  Private Sub Contact(ByVal i As Integer, ByVal x As Pnt, ByRef v As Integer, ByRef k As Integer, ByRef u As Double)
    Dim it As Itm = Its(i)
    v = -1
    If it.Kind = 1 Then
      v = it.Ix
    ElseIf it.Kind = 5 Then
      v = 0
    ElseIf it.Kind = 6 Then
      v = Els.Count
    Else
      Dim e As El = Els(it.Ix), t As Double = e.Foot(x)
      If t * e.Len() < 0.001 Then
        v = it.Ix
      ElseIf (1 - t) * e.Len() < 0.001 Then
        v = it.Ix + 1
      Else
        u = it.Ix + t
        k = e.K1 + Math.Min(e.K2 - e.K1, CInt(Math.Floor(t * (e.K2 - e.K1 + 1))))
      End If
    End If
    If v >= 0 Then u = v
  End Sub

  'Kno/Isw of a contact: inside a piece (Isw 1), or at vertex v (Isw 0) named by the first piece after
  'it (useNext) or the last piece before it.
  Private Function Role(ByVal v As Integer, ByVal useNext As Boolean, ByRef k As Integer, ByRef isw As Integer) As Boolean
    isw = If(v < 0, 1, 0)
    If v < 0 Then Return True
    If useNext Then
      If v >= Els.Count Then Return False
      k = Els(v).K1
    Else
      If v <= 0 Then Return False
      k = Els(v - 1).K2
    End If
    Return True
  End Function

  'A part of T from t0 to t1 as a basis-data record
  Private Sub Rec(ByVal w As System.IO.StreamWriter, ByVal it As Itm, ByVal t0 As Double, ByVal t1 As Double)
    Dim a As Pnt = it.At(t0), b As Pnt = it.At(t1)
    If it.Arc Then
      w.WriteLine("-9988")
      w.WriteLine(F3(it.C.X) & " " & F3(it.C.Y) & " " & F3(it.R) & " " & If(it.Sw > 0, 3, 2) & " " & F3(a.X) & " " & F3(a.Y) & " " & F3(b.X) & " " & F3(b.Y))
    Else
      w.WriteLine("1011")
      w.WriteLine(F3(a.X) & " " & F3(a.Y) & " " & F3(b.X) & " " & F3(b.Y))
    End If
  End Sub

  Private Function F3(ByVal x As Double) As String
    Return Format(x, "0.000")
  End Function

  'The closing blocks of the preview: basis elements, bridges, sub-profiles, paths left out
  Private Sub Preview(ByVal w As System.IO.StreamWriter)
    w.WriteLine("1010") : w.WriteLine(0)
    For i As Integer = 1 To DatNo
      Dim d As Data = Dat(i)
      If d.Flg = 1011 Then
        Rec(w, New Itm With {.P0 = d.Spt, .P1 = d.Ept}, 0, 1)
      ElseIf d.Flg = -9988 Then
        w.WriteLine("-9988")
        w.WriteLine(F3(d.Cpt.X) & " " & F3(d.Cpt.Y) & " " & F3(d.R) & " " & d.Hko & " " & F3(d.Spt.X) & " " & F3(d.Spt.Y) & " " & F3(d.Ept.X) & " " & F3(d.Ept.Y))
      End If
    Next
    For v As Integer = 3 To 4
      w.WriteLine("1010") : w.WriteLine(v)
      For Each e As NCKansho In Found
        If (e.Flg = 1) = (v = 4) Then Rec(w, New Itm With {.Arc = True, .C = e.Kpt, .R = Rd, .Sw = 2 * Math.PI}, 0, 0)
      Next
    Next
    w.WriteLine("1010") : w.WriteLine(5)
    For p As Integer = 1 To NCLineNo
      If IntNCLine(p) = 1 Then
        For k As Integer = StNCLine(p) To EdNCLine(p)
          Rec(w, New Itm With {.P0 = NCDat(k).NcLin.SP, .P1 = NCDat(k).NcLin.EP}, 0, 1)
        Next
      End If
    Next
    w.WriteLine("-9999")
  End Sub

  ''' <summary>
  ''' Of the two points a and b, leaves in a the one nearer p (swapping the coordinates of a and b).
  ''' </summary>
  Public Sub nerpt(ByVal p As Pnt, ByVal a As Pnt, ByVal b As Pnt)
    If p.Leng(b) < p.Leng(a) Then
      Dim x As Double = a.X, y As Double = a.Y
      a.X = b.X : a.Y = b.Y : b.X = x : b.Y = y
    End If
  End Sub
End Module

''' <summary>
''' An approach point of a path (Ich 1 start, 2 end): the centre Cpt of a circle of radius R.
''' </summary>
Public Class AprPt
  Public ReadOnly Property Pass As Integer
  Public ReadOnly Property Ich As Integer
  Public ReadOnly Property Cpt As Pnt
  Public ReadOnly Property R As Double
  Public Sub New(ByVal pass As Integer, ByVal ich As Integer, ByVal pnt As Pnt, ByVal r As Double)
    Me.Pass = pass : Me.Ich = ich : Me.Cpt = New Pnt(pnt.X, pnt.Y) : Me.R = r
  End Sub
End Class
