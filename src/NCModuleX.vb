Module NCModuleX
  Public NCrad As Double '工具半径（干渉計算中）
  Public FlagAbort As Boolean '干渉計算の中断（Esc）
  'ディレクトリ・ファイル名
  Public DataFile As String = "C:\Data" '基準データファイル（"\"を含むこと）
  Public OutFile As String '干渉表示用ファイル
  Public FilePath As String '表示・時間計算するＮＣファイル
  Public NCtolX As Double = 0.01 '円弧の分割公差
  '早送り速度 mm/min と時間の補正係数（BrideTo.ini の 2～6 行目）
  Public FastX As Integer = 10000, FastY As Integer = 10000, FastZ As Integer = 5000
  Public G00Hosei As Double = 1.0, G01Hosei As Double = 1.0

  ' ---- Tka62 が埋める１ブロックの内容 ----
  ' igx(1) 0-3 = G00-G03 (modal)   igx(2) 17/18/19 (modal)   igx(4) 90/91 (modal)
  ' igx(3) 40/41/42: set by Tka62, cleared only by the caller
  ' igx(5) 92 in a G92 block, igx(6) 4 in a G04 block, igx(8) M code (2/30/99 win), igx(10) D on this block:
  '   these four are per block
  ' igx(17) axis words of the block: 1 X, 2 Y, 4 Z, 8 I/J/K/R in G02/G03 (0 in G04)
  ' igx(18) the last D read (modal; only NcReset clears it)
  Public igx(20) As Integer
  Public out(3) As Double 'ブロック終点 X,Y,Z（絶対値。G92 では新しい座標）
  Public Pmd(3) As Double '工具の現在位置（呼び出し側が movf(3,out,Pmd) で進める）
  Public hpp(3) As Double 'プログラム上の現在位置（省略軸と G91 の基準。Tka62 が進める）
  Public ijk(3) As Double 'I,J,K（円弧始点からの増分）
  Public ncR As Double 'R 指令
  Public iarc As Integer '0:円弧指令なし 1:I/J/K 2:R
  Public ncF As Double '送り速度 F mm/min (modal)
  Public ncDwell As Double 'G04 の停止秒数
  Public ncLen As Integer 'ブロックの文字数
  ' ---- FormReadNC と ncchk の状態 ----
  Public LL1 As New Line, LL2 As New Line '書いた直線・今の直線
  Public AA1 As New Arc, AA2 As New Arc '書いた円弧・今の円弧
  Public itype As Integer = 1 '前の要素 1:直線(LL1.EP) 2:円弧(AA1.Ept)
  Public iofc As Integer '0:補正なし 1:G41/G42 直後 2:補正中
  Public iofs As Integer '補正方向 0,41,42
  Public az As Double, bz As Double, oz As Double, dec As Double

  ''' <summary>
  ''' Parses one NC block. Axis and arc words without a decimal point are multiplied by scale.
  ''' Returns 1 when a word has no valid number, else 0.
  ''' </summary>
  Public Function Tka62(ByVal scale As Double, ByVal src As String) As Integer
    Dim ierr As Integer = 0, k As Integer = 0, s As Integer, i As Integer
    Dim c As Char, v As Double, pt As Boolean
    Dim ax(3) As Double, hasAx(3) As Boolean, dwp As Double = -1
    If src Is Nothing Then src = ""
    ncLen = Len(src)
    igx(5) = 0 : igx(6) = 0 : igx(8) = 0 : igx(10) = 0 : igx(17) = 0
    ijk(1) = 0 : ijk(2) = 0 : ijk(3) = 0 : ncR = 0 : iarc = 0 : ncDwell = 0
    movf(3, hpp, out)
    Do While k < src.Length
      c = Char.ToUpperInvariant(src(k))
      k = k + 1
      If c = "("c Then
        s = src.IndexOf(")"c, k)
        If s < 0 Then Exit Do
        k = s + 1
        Continue Do
      End If
      If c < "A"c Or c > "Z"c Then Continue Do '空白 ; / % などは無視
      s = k
      If k < src.Length AndAlso (src(k) = "+"c Or src(k) = "-"c) Then k = k + 1
      Do While k < src.Length AndAlso (Char.IsDigit(src(k)) Or src(k) = "."c)
        k = k + 1
      Loop
      If Not Double.TryParse(src.Substring(s, k - s), Globalization.NumberStyles.Float, _
          Globalization.CultureInfo.InvariantCulture, v) Then
        ierr = 1
        Continue Do
      End If
      pt = src.Substring(s, k - s).Contains(".")
      Select Case c
        Case "G"c
          i = CInt(Fix(v))
          Select Case i
            Case 0 To 3 : igx(1) = i
            Case 4 : igx(6) = 4
            Case 17, 18, 19 : igx(2) = i
            Case 40, 41, 42 : igx(3) = i
            Case 90, 91 : igx(4) = i
            Case 92 : igx(5) = 92
          End Select
        Case "M"c
          If igx(8) <> 2 And igx(8) <> 30 And igx(8) <> 99 Then igx(8) = CInt(Fix(v))
        Case "D"c
          igx(10) = CInt(Fix(v)) : igx(18) = igx(10)
        Case "F"c
          ncF = v
        Case "X"c, "Y"c, "Z"c
          i = AscW(c) - AscW("W"c)
          ax(i) = IIf(pt, v, Math.Round(v * scale, 9)) : hasAx(i) = True
        Case "I"c, "J"c, "K"c
          ijk(AscW(c) - AscW("H"c)) = IIf(pt, v, Math.Round(v * scale, 9))
          If iarc = 0 Then iarc = 1
        Case "R"c
          ncR = IIf(pt, v, Math.Round(v * scale, 9)) : iarc = 2
        Case "P"c
          dwp = IIf(pt, v, v / 1000) '小数点なしはミリ秒
      End Select
    Loop
    If igx(6) = 4 Then
      ncDwell = IIf(dwp >= 0, dwp, ax(1)) 'G04 の X は秒
    Else
      For i = 1 To 3
        If hasAx(i) Then
          out(i) = IIf(igx(5) = 92 Or igx(4) <> 91, ax(i), hpp(i) + ax(i))
          igx(17) = igx(17) Or (1 << (i - 1))
        End If
      Next
      If iarc > 0 And igx(1) >= 2 Then igx(17) = igx(17) Or 8
    End If
    movf(3, out, hpp)
    Return ierr
  End Function

  ''' <summary>b(1..n) = a(1..n)</summary>
  Public Sub movf(ByVal n As Integer, ByVal a() As Double, ByVal b() As Double)
    For i As Integer = 1 To n
      b(i) = a(i)
    Next
  End Sub

  ''' <summary>
  ''' The arc of the block just parsed, from startPnt to out: centre from I/J, or from R
  ''' (R &gt; 0 up to 180 degrees, R &lt; 0 the longer arc), Hko 2 (G02) or 3 (G03).
  ''' Start = end with I/J is a full circle. No I/J/R, or an R too short, gives radius 0.
  ''' </summary>
  Public Function trarc2(ByVal startPnt As Pnt) As Arc
    Dim sp As New Pnt(startPnt.X, startPnt.Y), ep As New Pnt(out(1), out(2)), cp As New Pnt(sp.X, sp.Y)
    Dim hko As Integer = IIf(igx(1) = 3, 3, 2)
    Dim d As Double = sp.Leng(ep), h As Double, sg As Double
    If iarc = 1 Then
      cp = New Pnt(sp.X + ijk(1), sp.Y + ijk(2))
    ElseIf iarc = 2 And d > 0 And Math.Abs(ncR) >= d / 2 - 0.01 Then
      h = Math.Sqrt(Math.Max(0, ncR * ncR - d * d / 4))
      sg = IIf(hko = 3, 1, -1) * Math.Sign(ncR) 'G03 R>0 は左側、G02 R>0 は右側
      cp = New Pnt((sp.X + ep.X) / 2 - sg * h * (ep.Y - sp.Y) / d, (sp.Y + ep.Y) / 2 + sg * h * (ep.X - sp.X) / d)
    End If
    Return New Arc(cp, sp.Leng(cp), hko, sp, ep)
  End Function

  ''' <summary>The programmed line ln offset by off to the left (41) or right (42) of travel.</summary>
  Public Function k210(ByVal ln As Line, ByVal ioff As Integer, ByVal off As Double) As Line
    If (ioff = 41 Or ioff = 42) And ln.SP.Leng(ln.EP) > 0 Then Return ln.Para(ioff - 40, off)
    Return New Line(ln.SP, ln.EP)
  End Function

  ''' <summary>Parser start state for a new file (the module's own readers call it).</summary>
  Public Sub NcReset()
    igx(1) = 0 : igx(2) = 17 : igx(3) = 0 : igx(4) = 90 : igx(18) = 0
    hpp(1) = 0 : hpp(2) = 0 : hpp(3) = 0
    movf(3, hpp, Pmd)
    ncF = 0
  End Sub

  ' ---- Plot files File20 (ncplotY), File30 (ncplotX), ncplotC's file: one record format for all writers and readers ----
  '   1010                          start of one NC file's block
  '   <colour>                      integer (File30: ch, File20: written by the caller, ncplotC: 0)
  '   1011                          straight move (G00/G01, pure Z moves too)
  '   x1 y1 x2 y2 z1 z2 g           g = 0 rapid (G00), 1 feed (G01)
  '   -9988                         arc (G02/G03; helical when z1 <> z2)
  '   cx cy r dir sx sy ex ey z1 z2 dir 2 = G02 (CW), 3 = G03 (CCW); equal start and end = full circle
  '   -9999                         end (File30: the caller writes it; File40: ncplotC; File20: none, the file ends at EOF)
  ' The first 4 / 8 values are the basis-data record. Numbers are Format(v, "0.000"), one space between;
  ' readers split on spaces and take CDbl. Nothing is written for G92 blocks, moves under 0.01 (lines only)
  ' or blocks without motion. No -7777 is written; a reader skips one if it meets it.
  ' Writers do not touch Area1: each display form builds its extent from the records it reads.
  ''' <summary>
  ''' Writes the moves of NC file nf to Ssw (the caller opens File30 and ends it with -9999).
  ''' Returns 1 on error (missing file, bad word, arc not buildable or not in G17), else 0.
  ''' </summary>
  Public Function ncplotX(ByVal ch As Integer, ByVal tanni As Double, ByVal nf As String) As Integer
    Return PlotFile(Ssw, ch, tanni, nf)
  End Function

  ''' <summary>
  ''' Writes the moves of the NC file open in Ssr to Ssw (File20: the caller writes 1010 and the colour before).
  ''' Returns 1 on error, and then closes Ssr and Ssw.
  ''' </summary>
  Public Function ncplotY(ByVal zz As Double) As Integer
    Try
      NcReset()
      If NcWalk(Ssr, zz, Function(a) PlotRec(Ssw, a)) = 0 Then Return 0
    Catch ex As Exception
    End Try
    Ssr.Close()
    Ssw.Close()
    Return 1
  End Function

  ''' <summary>Writes the moves of NC file path to Curdr\File40 (1010, 0, records, -9999) for FormGraphProAra. Returns 1 on error.</summary>
  Public Function ncplotC(ByVal path As String) As Integer
    Dim sw As System.IO.StreamWriter = Nothing
    Try
      sw = New System.IO.StreamWriter(Curdr & "\File40")
      ncplotC = PlotFile(sw, 0, 1, path)
      sw.WriteLine("-9999")
    Catch ex As Exception
      ncplotC = 1
    Finally
      If sw IsNot Nothing Then sw.Close()
    End Try
  End Function

  'One NC file as a plot block (1010, ch, records) to w
  Private Function PlotFile(ByVal w As System.IO.TextWriter, ByVal ch As Integer, ByVal scale As Double, ByVal nf As String) As Integer
    Dim sr As System.IO.StreamReader = Nothing
    Try
      sr = New System.IO.StreamReader(nf)
      NcReset()
      w.WriteLine("1010")
      w.WriteLine(ch)
      Return NcWalk(sr, scale, Function(a) PlotRec(w, a))
    Catch ex As Exception
      Return 1
    Finally
      If sr IsNot Nothing Then sr.Close()
    End Try
  End Function

  'The record of the move Pmd -> out (a: its arc, Nothing for a straight move)
  Private Function PlotRec(ByVal w As System.IO.TextWriter, ByVal a As Arc) As Boolean
    Dim v(8) As Double
    If a Is Nothing Then
      w.WriteLine("1011")
      w.WriteLine(Format(Pmd(1), "0.000") & " " & Format(Pmd(2), "0.000") & " " & Format(out(1), "0.000") & " " & _
        Format(out(2), "0.000") & " " & Format(Pmd(3), "0.000") & " " & Format(out(3), "0.000") & " " & igx(1))
    Else
      a.toArray(v)
      w.WriteLine("-9988")
      w.WriteLine(Format(v(1), "0.000") & " " & Format(v(2), "0.000") & " " & Format(v(3), "0.000") & " " & v(4) & " " & _
        Format(v(5), "0.000") & " " & Format(v(6), "0.000") & " " & Format(v(7), "0.000") & " " & Format(v(8), "0.000") & " " & _
        Format(Pmd(3), "0.000") & " " & Format(out(3), "0.000"))
    End If
    Return True
  End Function

  ''' <summary>
  ''' Reads NC blocks from sr up to M02/M30/M99 or the end and calls mv for every move from Pmd to out
  ''' (mv(Nothing) straight, mv(arc) G02/G03), then advances Pmd. G92 only sets Pmd, straight moves under
  ''' 0.01 are skipped, a G04 adds its dwell to NcTimeDw. Returns 1 on a bad word, an arc not buildable or
  ''' not in G17, or mv False; else 0.
  ''' </summary>
  Private Function NcWalk(ByVal sr As System.IO.TextReader, ByVal scale As Double, ByVal mv As Func(Of Arc, Boolean)) As Integer
    Dim work As String, a As Arc
    Do
      work = sr.ReadLine()
      If work Is Nothing Then Return 0
      If work = "" OrElse InStr("%(O", work.Substring(0, 1)) > 0 Then Continue Do
      If Tka62(scale, work) = 1 Then Return 1
      If igx(8) = 2 Or igx(8) = 30 Or igx(8) = 99 Then Return 0
      If igx(6) = 4 Then NcTimeDw = NcTimeDw + ncDwell / 60
      If igx(17) = 0 Then Continue Do
      If igx(5) = 92 Then
        movf(3, out, Pmd)
        Continue Do
      End If
      a = Nothing
      If igx(1) < 2 Then
        If Math.Abs(Pmd(1) - out(1)) < 0.01 And Math.Abs(Pmd(2) - out(2)) < 0.01 _
          And Math.Abs(Pmd(3) - out(3)) < 0.01 Then Continue Do
      Else
        If igx(2) <> 17 Then Return 1
        a = trarc2(New Pnt(Pmd(1), Pmd(2)))
        If a.R = 0 Then Return 1
      End If
      If Not mv(a) Then Return 1
      movf(3, out, Pmd)
    Loop
  End Function

  ' ---- GetNcTime の結果（分、mm）: FormNcTime が表示する ----
  Public NcTimeAll As Double, NcTimeG00 As Double, NcTimeG01 As Double, NcTimeDw As Double '合計・早送り・切削・ドウェル
  Public NcLenG00 As Double, NcLenG01 As Double '早送り・切削の距離

  ''' <summary>
  ''' Machining time of NC file path from (0, 0, Pmd(3)) (the caller sets Pmd(3) = RapidZ): G00 takes its
  ''' slowest axis at FastX/FastY/FastZ times G00Hosei; G01/G02/G03 length / F times G01Hosei (a helix
  ''' counts its Z rise); G04 its dwell. Returns 1 on error (missing file, F = 0 at a cut, a needed Fast* of
  ''' 0 or less, an arc not buildable), else 0.
  ''' </summary>
  Public Function GetNcTime(ByVal path As String) As Integer
    Dim sr As System.IO.StreamReader = Nothing, z As Double = Pmd(3)
    NcTimeAll = 0 : NcTimeG00 = 0 : NcTimeG01 = 0 : NcTimeDw = 0 : NcLenG00 = 0 : NcLenG01 = 0
    Try
      sr = New System.IO.StreamReader(path)
      NcReset()
      Pmd(3) = z : hpp(3) = z
      GetNcTime = NcWalk(sr, 1, AddressOf TimeMove)
      NcTimeAll = NcTimeG00 + NcTimeG01 + NcTimeDw
    Catch ex As Exception
      GetNcTime = 1
    Finally
      If sr IsNot Nothing Then sr.Close()
    End Try
  End Function

  'Adds the move Pmd -> out to the GetNcTime results
  Private Function TimeMove(ByVal a As Arc) As Boolean
    Dim d(3) As Double, fast() As Integer = {0, FastX, FastY, FastZ}, t As Double = 0, L As Double
    For i As Integer = 1 To 3
      d(i) = Math.Abs(out(i) - Pmd(i))
      If igx(1) = 0 And d(i) > 0 Then
        If fast(i) <= 0 Then Return False
        t = Math.Max(t, d(i) / fast(i))
      End If
    Next
    L = Math.Sqrt(d(1) * d(1) + d(2) * d(2) + d(3) * d(3))
    If igx(1) = 0 Then
      NcTimeG00 = NcTimeG00 + t * G00Hosei
      NcLenG00 = NcLenG00 + L
      Return True
    End If
    If ncF <= 0 Then Return False
    If a IsNot Nothing Then
      Dim v(8) As Double, a0 As Double, sw As Double
      a.toArray(v)
      ArcAngles(New Data(-9988, v), a0, sw)
      L = Math.Sqrt((a.R * sw) ^ 2 + d(3) * d(3))
    End If
    NcLenG01 = NcLenG01 + L
    NcTimeG01 = NcTimeG01 + L / ncF * G01Hosei
    Return True
  End Function
End Module
