' Checks an NC program for cutter-radius interference. Each motion line is handed to Tka62, and
' the igx and out values it leaves are then used to build a line or arc. That entity is offset by
' toolR less decr, joined to its neighbours, and the offset is compared with the programmed
' segment. ncchk reads the file and feeds ncchk2, which keeps a three-slot window of programmed
' entities (LX/AX), offset entities (OLX/OAX) and offset-arc chords (OAXnL). Each new move lands
' in slot 3, intent joins slots 2 and 3, and intfer tests slot 2, searches for a smaller passing
' radius, and shifts the window down. All state is module-level and shared with the igx, out, Pmd
' and hpp arrays, so ncchk must reset it before anything else runs.
Imports System.IO
Module NCcheckModule
    ''' <summary>
    ''' Programmed straight segments for the three window slots: slot 1 is the predecessor of the
    ''' segment being checked, slot 2 the checked segment, slot 3 its successor. These fields are
    ''' declared without As, so they are Object, and the * and / operators and member calls on them
    ''' bind late, which needs Option Strict Off.
    ''' </summary>
    Public LX1 = New Line
    Public LX2 = New Line
    Public LX3 = New Line
    ''' <summary>
    ''' Programmed arcs for the same three slots; Ntype decides whether a slot's LX entry or its AX
    ''' entry is the live one.
    ''' </summary>
    Public AX1 = New Arc
    Public AX2 = New Arc
    Public AX3 = New Arc
    ''' <summary>
    ''' Offset copies of LX1 to LX3. offentX rebuilds them with k210, then intent and intent1 trim
    ''' or extend their ends.
    ''' </summary>
    Public OLX1 = New Line
    Public OLX2 = New Line
    Public OLX3 = New Line
    ''' <summary>
    ''' Offset copies of AX1 to AX3, built by AX.offset; arc–arc and arc–line joins may move their
    ''' end or start points.
    ''' </summary>
    Public OAX1 = New Arc
    Public OAX2 = New Arc
    Public OAX3 = New Arc
    ''' <summary>
    ''' Chords of the offset arcs, first set from each OAX start and end by offentX. The joins move
    ''' these, and intfer compares OAX2L with the chord of AX2.
    ''' </summary>
    Public OAX1L = New Line
    Public OAX2L = New Line
    Public OAX3L = New Line
    ''' <summary>
    ''' Number of stored messages. ErrMessage is filled from index 1, so ErrNO is also the index of
    ''' the last message.
    ''' </summary>
    Public ErrNO As Integer
    Public ErrMessage(1000) As String
    ''' <summary>
    ''' Writer for the DebugKansho file, which receives every nonblank line read by ncchk.
    ''' </summary>
    Public Debugwr As StreamWriter

    ''' <summary>
    ''' Entity kind per slot: 1 for a line, 2 for an arc, -1 for empty. Slots 1 and 3 are tested for
    ''' emptiness with &gt; 0 before they are used.
    ''' </summary>
    Public Ntype(3) As Integer
    ''' <summary>
    ''' The igx(1) motion code saved for each slot. offentX treats 1 or less as a line and anything
    ''' larger as an arc.
    ''' </summary>
    Public igg(3) As Integer
    ''' <summary>
    ''' Source text per slot, copied into ErrMessage when that slot takes part in a clash.
    ''' </summary>
    Public NcStr(3) As String
    ''' <summary>
    ''' Returns True only when the whole file passes with no message recorded. The checked radius is
    ''' toolR minus decr: toolR 5 and decr 0.2 check 4.8. ops is passed through to Tka62. A clash
    ''' that a smaller radius clears only adds messages and reading continues, but the non-zero
    ''' ErrNO then makes the result False.
    ''' </summary>
    Public Function ncchk(ByVal ncfile As String, ByVal toolR As Double, _
            ByVal decr As Double, ByVal ops As Double) As Boolean
        Dim ncok As Boolean = True
        Dim toolRR As Double
        Dim i As Integer
        ' Clears messages from an earlier call; ErrNO itself is reset further down.
        For i = 1 To 1000
            ErrMessage(i) = ""
        Next i
        ' Rejected before any file is opened, so this return has nothing to close. A toolR equal
        ' to decr passes and gives a zero radius.
        If toolR < decr Then
            If English Then
                ErrMessage(1) = "Tool Radius is less than Minus value. "
            Else
                ErrMessage(1) = "工具半径が干渉チェックマイナス値より小さい。 "
            End If
            Return False
        End If
        toolRR = toolR - decr
        dec = decr
        ' The writer is opened before the reader, and each later return closes both.
        Debugwr = New StreamWriter(Curdr & "\DebugKansho")
        Dim objReader As New System.IO.StreamReader(ncfile)
        Dim sLine As String
        ' Seeds the igx entries that the first line's checks start from.
        igx(1) = 0
        igx(2) = 17
        igx(3) = 0
        igx(4) = 90
        Dim olmode As Integer = 0
        iofc = 0
        iofs = 0
        ErrNO = 0
        ' Every slot starts empty, so the first join and the first clash report leave out slot 1.
        Ntype(1) = -1
        Ntype(2) = -1
        Ntype(3) = -1
        ' hpp is zeroed and passed with Pmd to movf. ncchk2 uses Pmd as the start point of each
        ' segment it builds.
        hpp(1) = 0.0 : hpp(2) = 0.0 : hpp(3) = 0.0
        movf(3, hpp, Pmd)
        Do
            sLine = objReader.ReadLine()
            If sLine Is Nothing Then Exit Do
            ncLen = Len(sLine)
            ' Blank lines are skipped before Substring(0, 1), which would throw on an empty
            ' string.
            If ncLen = 0 Then GoTo ends
            Debugwr.WriteLine(sLine)
            Dim c As Char = sLine.Substring(0, 1)
            Select Case c
                ' Lines starting with %, ( or O are passed over without reaching Tka62.
                Case "%", "(", "O"
                    GoTo ends
                Case Else
            End Select
            ' Everything below this call reads the igx and out values as Tka62 leaves them.
            Tka62(ops, sLine)
            ' olmode keeps the last positive igx(10), so a value from an earlier line still counts
            ' when offset mode is entered later.
            If igx(10) > 0 Then olmode = igx(10)
            ' Only lines with a non-zero igx(17) reach the geometry checks; other lines leave Pmd
            ' unchanged.
            If igx(17) <> 0 Then
                ' When igx(5) is 92, out is moved through hpp into Pmd, and no segment is checked
                ' for this line.
                If igx(5) = 92 Then
                    movf(3, out, hpp)
                    movf(3, hpp, Pmd)
                    GoTo ends
                End If
                ' A line move (igx(1) below 2) whose end lies within 0.01 of Pmd on all three axes
                ' is skipped, so zero-length segments never reach the joins. Arcs are never
                ' skipped by this test.
                If Math.Abs(Pmd(1) - out(1)) < 0.01 And _
                    Math.Abs(Pmd(2) - out(2)) < 0.01 And _
                    Math.Abs(Pmd(3) - out(3)) < 0.01 And igx(1) < 2 Then
                    'nothing
                Else
                    ' With igx(18) and igx(3) both zero, the position is only carried forward and
                    ' ncchk2 is not called.
                    If igx(18) = 0 And igx(3) = 0 Then
                        movf(3, out, Pmd)
                        GoTo ends
                    End If
                    ' An igx(3) above 40 with no positive igx(10) seen so far stops the check at
                    ' once with False.
                    If olmode = 0 And igx(3) > 40 Then
                        ErrNO = ErrNO + 1
                        If English Then
                            ErrMessage(ErrNO) = "There is no D code into Offset mode."
                        Else
                            ErrMessage(ErrNO) = "オフセットモードに入る時、Ｄコードがありません。 "
                        End If
                        objReader.Close()
                        Debugwr.Close()
                        Return False
                    End If
                    ' ncchk2 returns False only when even the halved radius still clashes in
                    ' intfer.
                    ncok = ncchk2(toolRR, sLine)
                    If ncok = False Then
                        Debugwr.Close()
                        objReader.Close()
                        Return False
                    End If
                    ' Pmd moves on only after ncchk2 has used it as the start of this segment.
                    movf(3, out, Pmd)
                End If
            End If
ends:
        Loop Until sLine Is Nothing
        objReader.Close()
        Debugwr.Close()
        ' ErrNO also counts clashes that intfer resolved with a smaller radius, so these make the
        ' result False even though ncok stayed True.
        If ErrNO > 0 Then
            Return False
        Else
            Return ncok
        End If
    End Function
    ''' <summary>
    ''' Files one move into the window and triggers the checks; off is the checked radius. iofc
    ''' tracks progress: 0 means compensation is off, 1 means it was just switched on with slot 2
    ''' still empty, and 2 means slot 2 is filled, so each further move fills slot 3 and is checked.
    ''' Returns False only when intfer does.
    ''' </summary>
    Private Function ncchk2(ByVal off As Double, ByVal ncline As String) As Boolean
        ' Shifts the Z history: oz and az take the two earlier values, and bz takes the current
        ' out(3).
        oz = az : az = bz : bz = out(3)
        ' igx(1) of 0 or 1 is handled as a straight move; larger values are handled as an arc.
        If igx(1) <= 1 Then
            If igx(3) = 0 Then
                ' The first move after switching on only fills slot 2 and its offset, because
                ' nothing can be joined or checked until a successor arrives.
                If iofc = 1 Then
                    LX2.SP = New Pnt(Pmd(1), Pmd(2))
                    LX2.EP = New Pnt(out(1), out(2))
                    Ntype(2) = 1
                    igg(2) = igx(1)
                    NcStr(2) = ncline
                    offentX(2, off, igg(2), iofs)
                    iofc = 2
                ElseIf iofc = 2 Then
                    LX3.SP = New Pnt(Pmd(1), Pmd(2))
                    LX3.EP = New Pnt(out(1), out(2))
                    Ntype(3) = 1
                    igg(3) = igx(1)
                    NcStr(3) = ncline
                    offentX(3, off, igg(3), iofs)
                    intent(off, iofs)
                    If intfer(off) Then
                    Else
                        Return False
                    End If
                End If
            Else
                ' A code of 41 or 42 switches compensation on and keeps the side in iofs for
                ' offentX. The move on this same line is not put in the window.
                If igx(3) = 41 Or igx(3) = 42 Then
                    iofc = 1
                    iofs = igx(3)
                    ' Cleared so this mode code is acted on only once.
                    igx(3) = 0
                    ' Slot 1 is emptied, so the first checked segment has no predecessor in the
                    ' joins or the reports.
                    Ntype(1) = -1
                ElseIf igx(3) = 40 Then
                    iofc = 0
                    iofs = 0
                    igx(3) = 0
                    Ntype(3) = -1
                    If intfer(off) Then
                    Else
                        Return False
                    End If
                End If
            End If
        Else
            ' Arcs are filed only when igx(3) is 0. An arc line that carries a mode code leaves
            ' the window and iofc unchanged.
            If igx(3) = 0 Then
                ' trarc2 builds the arc from this start point; the slot is then filled as in the
                ' line case, but with Ntype 2.
                Dim epp As New Pnt(Pmd(1), Pmd(2))
                If iofc = 1 Then
                    AX2 = trarc2(epp)
                    Ntype(2) = 2
                    igg(2) = igx(1)
                    NcStr(2) = ncline
                    offentX(2, off, igg(2), iofs)
                    iofc = 2
                ElseIf iofc = 2 Then
                    AX3 = trarc2(epp)
                    Ntype(3) = 2
                    igg(3) = igx(1)
                    NcStr(3) = ncline
                    offentX(3, off, igg(3), iofs)
                    intent(off, iofs)
                    If intfer(off) Then
                    Else
                        Return False
                    End If
                End If
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Joins offset slots 2 and 3 by Ntype. For an arc, it chooses between meeting at an
    ''' intersection point and bridging with a tangent of off from the sign of t, the / result of
    ''' two lines, taken together with the side 41 or 42.
    ''' </summary>
    Private Sub intentold(ByVal off As Double, ByVal ioff As Integer)
        Dim ep1 As New Pnt
        Dim ep2 As New Pnt
        Dim eprev1 As New Pnt
        Dim tvec1 As New Pnt
        Dim Line30 As New Line
        Dim Line31 As New Line
        Dim idir As Integer
        Dim exp1 As Double
        Dim exp2 As Double
        Dim t As Double

        If Ntype(3) = 1 Then
            If Ntype(2) = 1 Then
                OLX2.Intsec(OLX3, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir = 4 Then
                    OLX2.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                End If
                ' For two lines, a corner point more than off from OLX2's end is not used; each
                ' line is extended by off instead.
                If (ep1.Leng(OLX2.ep) > off) Then
                    OLX2.expand(2, off) : OLX3.expand(1, off) : Exit Sub
                Else
                    OLX2.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                End If
            Else
                idir = OLX3.intLA(OAX2, ep2, eprev1)
                tvec1 = OAX2.tanvec(2, 2)
                Line30.SP = OAX2.ept
                Line30.EP = OAX2.ept + off * tvec1
                t = Line30 / OLX3
                If t = 0 Then Exit Sub
                ' A positive t with 41, or a negative t with 42, makes the arc and line meet at
                ' ep2. Chgpnt is applied first when ep2 is farther than eprev1 from the line
                ' start. Otherwise the line is intersected with the tangent segment.
                If (t > 0 And ioff = 41) Or (t < 0 And ioff = 42) Then
                    If OLX3.sp.leng(ep2) > OLX3.sp.leng(eprev1) Then
                        ep2 = eprev1.Chgpnt(ep2)
                    End If
                    OAX2.ept = ep2 : OAX2L.ep = ep2 : OLX3.sp = ep2 : Exit Sub
                Else
                    OLX3.intsec(Line30, ep1, idir, exp1, exp2)

                    If idir = 0 Then Exit Sub
                    If idir < 3 Then
                        OAX2L.ep = Line30.EP : OLX3.expand(1, off) : Exit Sub
                    Else
                        OAX2L.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                    End If
                End If
            End If
        ElseIf Ntype(2) = 1 Then
            ' Line in slot 2 followed by an arc, handled like the case above but with the arc's
            ' start tangent.
            idir = OLX2.intLA(OAX3, ep2, eprev1)
            tvec1 = OAX3.tanvec(1, 1)
            Line30.SP = OAX3.spt + off * tvec1
            Line30.EP = OAX3.Spt
            t = OLX2 / Line30
            If t = 0 Then Exit Sub
            If (t > 0 And iofs = 41) Or (t < 0 And iofs = 42) Then
                If OAX3.spt.leng(ep2) > OAX3.spt.leng(eprev1) Then
                    ep2 = eprev1.Chgpnt(ep2)
                End If
                OLX2.EP = ep2 : OAX3.spt = ep2 : OAX3L.SP = ep2 : Exit Sub
            Else

                OLX2.intsec(Line30, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir < 3 Then
                    OLX2.expand(2, off) : OAX3L.sp = Line30.SP : Exit Sub
                Else
                    OLX2.ep = ep1 : OAX3L.sp = ep1 : Exit Sub
                End If
            End If
        Else
            ' Two arcs: the t test picks between the arcs' own intersection and the crossing of
            ' both tangent segments.
            idir = OAX2.intAA(OAX3, ep2, eprev1)
            tvec1 = OAX2.tanvec(2, 2)
            Line30.SP = OAX2.ept
            Line30.EP = OAX2.ept + off * tvec1
            tvec1 = OAX3.tanvec(1, 1)
            Line31.SP = OAX3.spt + off * tvec1
            Line31.EP = OAX3.Spt
            t = Line30 / Line31
            If t = 0 Then Exit Sub
            If (t > 0 And iofs = 41) Or (t < 0 And iofs = 42) Then
                If OAX2.ept.leng(ep2) > OAX2.ept.leng(eprev1) Then
                    ep2 = eprev1.Chgpnt(ep2)
                End If
                OAX2.ept = ep2 : OAX2L.ep = ep2 : OAX3.spt = ep2 : OAX3L.sp = ep2 : Exit Sub
            Else
                Line30.Intsec(Line31, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir < 3 Then
                    OAX2L.ep = Line30.EP : OAX3L.sp = Line31.SP : Exit Sub
                Else
                    OAX2L.ep = ep1 : OAX3L.sp = ep1 : Exit Sub
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Performs the same joins as intentold, applied one slot earlier to slots 1 and 2.
    ''' </summary>
    Private Sub intent1old(ByVal off As Double, ByVal ioff As Integer)
        Dim ep1 As New Pnt
        Dim ep2 As New Pnt
        Dim eprev1 As New Pnt
        Dim tvec1 As New Pnt
        Dim Line30 As New Line
        Dim Line31 As New Line
        Dim idir As Integer
        Dim exp1 As Double
        Dim exp2 As Double
        Dim t As Double

        If Ntype(2) = 1 Then
            If Ntype(1) = 1 Then
                OLX1.Intsec(OLX2, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir = 4 Then
                    OLX1.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                End If
                If (ep1.Leng(OLX1.ep) > off) Then
                    OLX1.expand(2, off) : OLX2.expand(1, off) : Exit Sub
                Else
                    OLX1.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                End If
            Else
                idir = OLX2.intLA(OAX1, ep2, eprev1)
                tvec1 = OAX1.tanvec(2, 2)
                Line30.SP = OAX1.ept
                Line30.EP = OAX1.ept + off * tvec1
                t = Line30 / OLX2
                If t = 0 Then Exit Sub
                If (t > 0 And ioff = 41) Or (t < 0 And ioff = 42) Then
                    If OLX2.sp.leng(ep2) > OLX2.sp.leng(eprev1) Then
                        ep2 = eprev1.Chgpnt(ep2)
                    End If
                    OAX1.ept = ep2 : OAX1L.ep = ep2 : OLX2.sp = ep2 : Exit Sub
                Else
                    OLX2.intsec(Line30, ep1, idir, exp1, exp2)

                    If idir = 0 Then Exit Sub
                    If idir < 3 Then
                        OAX1L.ep = Line30.EP : OLX2.expand(1, off) : Exit Sub
                    Else
                        OAX1L.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                    End If
                End If
            End If
        ElseIf Ntype(1) = 1 Then
            idir = OLX1.intLA(OAX2, ep2, eprev1)
            tvec1 = OAX2.tanvec(1, 1)
            Line30.SP = OAX2.spt + off * tvec1
            Line30.EP = OAX2.Spt
            t = OLX1 / Line30
            If t = 0 Then Exit Sub
            If (t > 0 And iofs = 41) Or (t < 0 And iofs = 42) Then
                If OAX2.spt.leng(ep2) > OAX2.spt.leng(eprev1) Then
                    ep2 = eprev1.Chgpnt(ep2)
                End If
                OLX1.EP = ep2 : OAX2.spt = ep2 : OAX2L.SP = ep2 : Exit Sub
            Else

                OLX1.intsec(Line30, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir < 3 Then
                    OLX1.expand(2, off) : OAX2L.sp = Line30.SP : Exit Sub
                Else
                    OLX1.ep = ep1 : OAX2L.sp = ep1 : Exit Sub
                End If
            End If
        Else
            idir = OAX1.intAA(OAX2, ep2, eprev1)
            tvec1 = OAX1.tanvec(2, 2)
            Line30.SP = OAX1.ept
            Line30.EP = OAX1.ept + off * tvec1
            tvec1 = OAX2.tanvec(1, 1)
            Line31.SP = OAX2.spt + off * tvec1
            Line31.EP = OAX2.Spt
            t = Line30 / Line31
            If t = 0 Then Exit Sub
            If (t > 0 And iofs = 41) Or (t < 0 And iofs = 42) Then
                If OAX1.ept.leng(ep2) > OAX1.ept.leng(eprev1) Then
                    ep2 = eprev1.Chgpnt(ep2)
                End If
                OAX1.ept = ep2 : OAX1L.ep = ep2 : OAX2.spt = ep2 : OAX2L.sp = ep2 : Exit Sub
            Else
                Line30.Intsec(Line31, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir < 3 Then
                    OAX1L.ep = Line30.EP : OAX2L.sp = Line31.SP : Exit Sub
                Else
                    OAX1L.ep = ep1 : OAX2L.sp = ep1 : Exit Sub
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Joins the offset entities in slots 2 and 3 so the offset path meets at one corner, using the
    ''' line–line, arc–line, line–arc or arc–arc case chosen by Ntype. Arc cases move the chord
    ''' OAXnL, and move the arc only where both meet at ep2, since intfer tests the chord. An idir
    ''' of 0 leaves both entities as offentX built them.
    ''' </summary>
    Private Sub intent(ByVal off As Double, ByVal ioff As Integer)
        Dim ep1 As New Pnt
        Dim ep2 As New Pnt
        Dim eprev1 As New Pnt
        Dim tvec1 As Pnt, tvec2 As Pnt
        Dim Line30 As New Line
        Dim Line31 As New Line
        Dim idir As Integer
        Dim exp1 As Double
        Dim exp2 As Double

        If Ntype(3) = 1 Then
            If Ntype(2) = 1 Then
                OLX2.Intsec(OLX3, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir = 4 Then
                    OLX2.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                End If
                ' Under idir 4 both lines are trimmed to ep1. Otherwise ep1 is used only when exp1
                ' > 0 and exp2 < 1. Within that, exp1 > 1 with exp2 < 0 and ep1 more than off from
                ' OLX2's end extends each line by off instead. Any other exp pair leaves the lines
                ' unchanged.
                If exp1 > 0 And exp2 < 1 Then
                    If exp1 > 1 And exp2 < 0 Then
                        If (ep1.Leng(OLX2.ep) > off) Then
                            OLX2.expand(2, off) : OLX3.expand(1, off) : Exit Sub
                        Else
                            OLX2.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                        End If
                    Else
                        OLX2.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                    End If
                End If
            Else
                idir = OLX3.intLA(OAX2, ep2, eprev1)
                If idir = 0 Then Exit Sub
                ' An idir of 3 or 4 from intLA makes ep2 the arc end, its chord end and the line
                ' start.
                If idir = 3 Or idir = 4 Then
                    OAX2.ept = ep2 : OAX2L.ep = ep2 : OLX3.sp = ep2
                    Exit Sub
                End If
                ' Otherwise a segment of off times the arc's end tangent is intersected with the
                ' line.
                tvec1 = OAX2.tanvec(2, 2)
                Line30.SP = OAX2.ept
                Line30.EP = OAX2.ept + off * tvec1
                Line30.Intsec(OLX3, ep1, idir, exp1, exp2)
                ' An exp1 above 1 ends the chord at the tangent tip and extends the line start by
                ' off; otherwise both meet at ep1.
                If exp1 > 0 And exp2 < 1 Then
                    If exp1 > 1 Then
                        OAX2L.ep = Line30.EP : OLX3.expand(1, off) : Exit Sub
                    Else
                        OAX2L.ep = ep1 : OLX3.sp = ep1 : Exit Sub
                    End If
                End If
            End If
        ElseIf Ntype(2) = 1 Then
            idir = OLX2.intLA(OAX3, ep2, eprev1)
            If idir = 0 Then Exit Sub
            If idir = 3 Or idir = 4 Then
                OLX2.EP = ep2 : OAX3.spt = ep2 : OAX3L.SP = ep2
                Exit Sub
            End If
            ' A line followed by an arc uses the arc's start tangent. An exp2 above 1 ('head')
            ' extends the line end by off and starts the chord at the tangent tip; otherwise
            ' ('tail') both meet at ep1.
            tvec1 = OAX3.tanvec(1, 1)
            Line30.SP = OAX3.Spt
            Line30.EP = OAX3.spt + off * tvec1
            OLX2.intsec(Line30, ep1, idir, exp1, exp2)
            If exp1 > 0 And exp2 > 0 Then
                If exp2 > 1 Then     'head
                    OLX2.expand(2, off)
                    OAX3L.sp = Line30.EP : Exit Sub
                Else                        'tail
                    OLX2.ep = ep1
                    OAX3L.sp = ep1 : Exit Sub
                End If
            End If
        Else
            ' For two arcs, an intAA idir of 3 or 4 makes ep2 the shared end and start of both
            ' arcs and their chords.
            idir = OAX2.intAA(OAX3, ep2, eprev1)
            If idir = 0 Then Exit Sub
            If idir = 3 Or idir = 4 Then
                OAX2.ept = ep2 : OAX2L.ep = ep2 : OAX3.spt = ep2
                OAX3L.sp = ep2
                Exit Sub
            End If
            tvec1 = OAX2.tanvec(2, 2)
            Line30.SP = OAX2.ept
            Line30.EP = OAX2.ept + off * tvec1
            tvec2 = OAX3.tanvec(1, 1)
            Line31.SP = OAX3.Spt
            Line31.EP = OAX3.spt + off * tvec2
            Line30.Intsec(Line31, ep1, idir, exp1, exp2)
            ' The two tangent segments are crossed. Under idir 4 both chords meet at ep1;
            ' otherwise each chord runs to its tangent tip.
            If exp1 > 0 And exp2 > 0 Then
                If idir = 4 Then
                    OAX2L.ep = ep1 : OAX3L.sp = ep1
                    Exit Sub
                End If
                OAX2L.ep = Line30.EP : OAX3L.sp = Line31.EP : Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Performs the same joins as intent, applied to slots 1 and 2; intfr2 uses it to rejoin the
    ''' predecessor at each trial radius.
    ''' </summary>
    Private Sub intent1(ByVal off As Double, ByVal ioff As Integer)
        Dim ep1 As New Pnt
        Dim ep2 As New Pnt
        Dim eprev1 As New Pnt
        Dim tvec1 As Pnt, tvec2 As Pnt
        Dim Line30 As New Line
        Dim Line31 As New Line
        Dim idir As Integer
        Dim exp1 As Double
        Dim exp2 As Double

        If Ntype(2) = 1 Then
            If Ntype(1) = 1 Then
                OLX1.Intsec(OLX2, ep1, idir, exp1, exp2)
                If idir = 0 Then Exit Sub
                If idir = 4 Then
                    OLX1.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                End If
                If exp1 > 0 And exp2 < 1 Then
                    If exp1 > 1 And exp2 < 0 Then
                        If (ep1.Leng(OLX1.ep) > off) Then
                            OLX1.expand(2, off) : OLX2.expand(1, off) : Exit Sub
                        Else
                            OLX1.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                        End If
                    Else
                        OLX1.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                    End If
                End If
            Else
                idir = OLX2.intLA(OAX1, ep2, eprev1)
                If idir = 0 Then Exit Sub
                If idir = 3 Or idir = 4 Then
                    OAX1.ept = ep2 : OAX1L.ep = ep2 : OLX2.sp = ep2
                    Exit Sub
                End If
                tvec1 = OAX1.tanvec(2, 2)
                Line30.SP = OAX1.ept
                Line30.EP = OAX1.ept + off * tvec1
                Line30.Intsec(OLX2, ep1, idir, exp1, exp2)
                If exp1 > 0 And exp2 < 1 Then
                    If exp1 > 1 Then
                        OAX1L.ep = Line30.EP : OLX2.expand(1, off) : Exit Sub
                    Else
                        OAX1L.ep = ep1 : OLX2.sp = ep1 : Exit Sub
                    End If
                End If
            End If
        ElseIf Ntype(1) = 1 Then
            idir = OLX1.intLA(OAX2, ep2, eprev1)
            If idir = 0 Then Exit Sub
            If idir = 3 Or idir = 4 Then
                OLX1.EP = ep2 : OAX2.spt = ep2 : OAX2L.SP = ep2
                Exit Sub
            End If
            tvec1 = OAX2.tanvec(1, 1)
            Line30.SP = OAX2.Spt
            Line30.EP = OAX2.spt + off * tvec1
            OLX1.intsec(Line30, ep1, idir, exp1, exp2)
            If exp1 > 0 And exp2 > 0 Then
                If exp2 > 1 Then     'head
                    OLX1.expand(2, off)
                    OAX2L.sp = Line30.EP : Exit Sub
                Else              'tail
                    OLX1.ep = ep1
                    OAX2L.sp = ep1 : Exit Sub
                End If
            End If
        Else
            idir = OAX1.intAA(OAX2, ep2, eprev1)
            If idir = 0 Then Exit Sub
            If idir = 3 Or idir = 4 Then
                OAX1.ept = ep2 : OAX1L.ep = ep2 : OAX2.spt = ep2
                OAX2L.sp = ep2
                Exit Sub
            End If
            tvec1 = OAX1.tanvec(2, 2)
            Line30.SP = OAX1.ept
            Line30.EP = OAX1.ept + off * tvec1
            tvec2 = OAX2.tanvec(1, 1)
            Line31.SP = OAX2.Spt
            Line31.EP = OAX2.spt + off * tvec2
            Line30.Intsec(Line31, ep1, idir, exp1, exp2)
            If exp1 > 0 And exp2 > 0 Then
                If idir = 4 Then
                    OAX1L.ep = ep1 : OAX2L.sp = ep1
                    Exit Sub
                End If
                OAX1L.ep = Line30.EP : OAX2L.sp = Line31.EP : Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tests slot 2 for interference, reports a clash with the largest passing smaller radius, and
    ''' then shifts the window down one slot. The programmed segment (LX2, or AX2's chord) is
    ''' compared with its offset (OLX2 or OAX2L) by the * operator, and a negative kakudo counts as
    ''' a clash. Returns False without shifting only when the halved radius also clashes.
    ''' </summary>
    Private Function intfer(ByVal off As Double) As Boolean

        Dim kakudo As Double
        Dim ep As New Line
        Dim off1 As Double, off2 As Double, off3 As Double, offans As Double
        If Ntype(2) = 1 Then
            kakudo = LX2 * OLX2
        Else
            ep.SP = AX2.spt
            ep.EP = AX2.ept
            kakudo = ep * OAX2L
        End If
        If kakudo < 0 Then
            ' A clash adds up to five messages; the list grows so a long program cannot overrun it.
            If ErrNO + 5 > UBound(ErrMessage) Then ReDim Preserve ErrMessage(UBound(ErrMessage) + 1000)
            ErrNO = ErrNO + 1
            ErrMessage(ErrNO) = "干渉があります。 工具径補正 ＝ " & off
            If Ntype(1) > 0 Then
                ErrNO = ErrNO + 1
                ErrMessage(ErrNO) = NcStr(1)
            End If
            ErrNO = ErrNO + 1
            ErrMessage(ErrNO) = NcStr(2)
            If Ntype(3) > 0 Then
                ErrNO = ErrNO + 1
                ErrMessage(ErrNO) = NcStr(3)
            End If
            ' Halves the radius and truncates to 0.1: off 1.37 gives 0.685, then Fix(6.85) = 6, so
            ' 0.6.
            off1 = Fix(off / 2 * 10) * 0.1
            ' When even this clashes, the search is skipped and ncchk stops.
            If intfr2(off1) = False Then
                ErrNO = ErrNO + 1
                ErrMessage(ErrNO) = "工具径補正 " & off1 & " でも干渉します。"
                Return False
            End If
            'ok
            offans = off1
            off2 = off1 : off3 = off
            ' Bisection between a passing radius off2 and a failing one off3, with each midpoint
            ' truncated to 0.1. For example, off2 0.6 and off3 1.37 try 0.9. A midpoint that
            ' truncates back to off2 tries one 0.1 step above it instead, so every trial narrows
            ' the gap. It stops once the gap is under 0.15, about one 0.1 step, and offans keeps the
            ' last passing value.
            Do
                off1 = (off2 + off3) / 2
                off1 = Fix(off1 * 10) * 0.1
                If off1 <= off2 Then off1 = off2 + 0.1
                If intfr2(off1) Then
                    offans = off1
                    off2 = off1
                Else
                    off3 = off1
                End If
                If off3 - off2 < 0.15 Then
                    Exit Do
                End If
            Loop
            ' Reports offans, the largest trial radius that passed.
            ErrNO = ErrNO + 1
            ErrMessage(ErrNO) = "工具径補正 " & offans & " まで通ります。"
        End If
        ' Slot 3 moves to 2 and slot 2 to 1. Slot 3 keeps its entries until the next move
        ' overwrites them. After a clash, the offset entities carry the geometry of the last
        ' radius intfr2 tried, not that of off.
        Ntype(1) = Ntype(2)
        Ntype(2) = Ntype(3)
        igg(1) = igg(2)
        igg(2) = igg(3)
        NcStr(1) = NcStr(2)
        NcStr(2) = NcStr(3)
        LX1.copy(LX2)
        LX2.copy(LX3)
        AX1.copy(AX2)
        AX2.copy(AX3)
        OLX1.copy(OLX2)
        OLX2.copy(OLX3)
        OAX1.copy(OAX2)
        OAX2.copy(OAX3)
        OAX1L.copy(OAX2L)
        OAX2L.copy(OAX3L)
        Return True
    End Function
    ''' <summary>
    ''' Rebuilds and rejoins the offsets of the filled slots at trial radius off2, then applies
    ''' intfer's kakudo test to slot 2. offentX runs before the joins so that each trial starts from
    ''' fresh offsets of LX/AX rather than from the previous trial's trimmed ones.
    ''' </summary>
    Private Function intfr2(ByVal off2 As Double) As Boolean
        Dim kakudo As Double
        Dim ep As New Line
        If Ntype(1) > 0 Then offentX(1, off2, igg(1), iofs)
        offentX(2, off2, igg(2), iofs)
        If Ntype(3) > 0 Then offentX(3, off2, igg(3), iofs)
        ' intent1 settles the start of slot 2 and intent settles its end, both before the test.
        If Ntype(1) > 0 Then intent1(off2, iofs)
        If Ntype(3) > 0 Then intent(off2, iofs)
        If Ntype(2) = 1 Then
            kakudo = LX2 * OLX2
        Else
            ep.SP = AX2.spt
            ep.EP = AX2.ept
            kakudo = ep * OAX2L
        End If
        If kakudo < 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Builds the offset of slot No at distance off on side ioff: a line through k210, or an arc
    ''' through its offset method, whose end points also set the slot's chord. The igg parameter is
    ''' the slot's motion code and hides the module array of the same name.
    ''' </summary>
    Public Sub offentX(ByVal No As Integer, ByVal off As Double, _
         ByVal igg As Integer, ByVal ioff As Integer)
        If No = 1 Then
            If igg <= 1 Then
                OLX1 = k210(LX1, ioff, off)
            Else
                OAX1 = AX1.offset(ioff, off)
                OAX1L.sp = OAX1.spt : OAX1L.ep = OAX1.ept
            End If
        ElseIf No = 2 Then
            If igg <= 1 Then
                OLX2 = k210(LX2, ioff, off)
            Else
                OAX2 = AX2.offset(ioff, off)
                OAX2L.sp = OAX2.spt : OAX2L.ep = OAX2.ept
            End If
        ElseIf No = 3 Then
            If igg <= 1 Then
                OLX3 = k210(LX3, ioff, off)
            Else
                OAX3 = AX3.offset(ioff, off)
                OAX3L.sp = OAX3.spt : OAX3L.ep = OAX3.ept
            End If
        Else
            ' Any No outside 1 to 3 only shows this message and changes no entity.
            MsgBox(" ** OffentX ** No is not 1 or 2 or 3.  continue ")
        End If
    End Sub

End Module
