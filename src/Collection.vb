' Two plain data holders, each with read/write properties, a Copy method and a one-line text dump.
' NCData keeps integer flags, a number, two line segments and a point. NCKansho keeps a pass
' count, a status, a flag, two numbers, two switch values, two points, a radius and an end flag.
' In both Copy methods, each Line and Pnt is rebuilt from its coordinates rather than taking over
' the source's objects. ToNCstr puts every field on one line, with fixed separator marks between
' the groups.
Imports System.Math

Public Class NCData
    Private Flag As Integer = 0
    Private flag2 As Integer = 0
    Private ArcNo As Integer = 0
    ''' <summary>
    ''' NcLine and ONcLine start as two separate default Lines; the three-argument constructor
    ''' replaces both.
    ''' </summary>
    Private NcLine As New Line()
    Private ONcLine As Line = New Line()

    Private KFlag As Integer = 0
    Private Knum As Integer = 0
    Private PntX As New Pnt()
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Both lines are built from the same two endpoints but as separate objects, so NcLin can be
    ''' replaced later without touching ONcLin. The flags, the K fields and Kpt keep their defaults.
    ''' </summary>
    Public Sub New(ByVal arcN As Integer, ByVal Sp As Pnt, ByVal Ep As Pnt)

        ArcNo = arcN

        NcLine = New Line(Sp.X, Sp.Y, Ep.X, Ep.Y)
        ONcLine = New Line(Sp.X, Sp.Y, Ep.X, Ep.Y)
    End Sub
    Public Property Flg() As Integer
        Get
            Return Flag
        End Get
        Set(ByVal Value As Integer)
            Flag = Value
        End Set
    End Property
    Public Property Flg2() As Integer
        Get
            Return flag2
        End Get
        Set(ByVal Value As Integer)
            flag2 = Value
        End Set
    End Property

    Public Property Ano() As Integer
        Get
            Return ArcNo
        End Get
        Set(ByVal Value As Integer)
            ArcNo = Value
        End Set
    End Property
    Public Property NcLin() As Line
        Get
            Return NcLine
        End Get
        Set(ByVal Value As Line)
            NcLine = Value
        End Set
    End Property
    Public Property ONcLin() As Line
        Get
            Return ONcLine
        End Get
        Set(ByVal Value As Line)
            ONcLine = Value
        End Set
    End Property

    Public Property KFlg() As Integer
        Get
            Return KFlag
        End Get
        Set(ByVal Value As Integer)
            KFlag = Value
        End Set
    End Property
    Public Property Kno() As Integer
        Get
            Return Knum
        End Get
        Set(ByVal Value As Integer)
            Knum = Value
        End Set
    End Property
    Public Property Kpt() As Pnt
        Get
            Return PntX
        End Get
        Set(ByVal Value As Pnt)
            PntX = Value
        End Set
    End Property
    ''' <summary>
    ''' Copy builds new Line and Pnt objects from the source's coordinates, so the two NCData do not
    ''' end up holding the same Line or Pnt instances. If the source's NcLin, ONcLin or Kpt is
    ''' Nothing, reading its coordinates throws.
    ''' </summary>
    Public Sub Copy(ByVal NCData1 As NCData)
        Dim tmpL As Line = NCData1.NcLin
        Dim tmpOL As Line = NCData1.ONcLin
        Flag = NCData1.Flg
        flag2 = NCData1.Flg2
        ArcNo = NCData1.Ano
        NcLine = New Line(tmpL.SP.X, tmpL.SP.Y, tmpL.EP.X, tmpL.EP.Y)
        ONcLine = New Line(tmpOL.SP.X, tmpOL.SP.Y, tmpOL.EP.X, tmpOL.EP.Y)
        KFlag = NCData1.KFlg
        Knum = NCData1.Kno
        PntX = New Pnt(NCData1.Kpt.X, NCData1.Kpt.Y)
    End Sub
    ''' <summary>
    ''' Layout: the four flags, then "#" and the point, then "***" and the number, then each line
    ''' after "|" as start X Y and end X Y. For example, flags 1 0 2 3, point (1.5, 2) and number 4
    ''' give "1 0 2 3  #  1.5 2  ***  4 | ..." followed by the two segments.
    ''' </summary>
    Public Function ToNCstr() As String
        Dim str As String
        str = Flag.ToString + " " + flag2.ToString + " " + KFlag.ToString + " " + Knum.ToString + "  #  " + PntX.X.ToString + " " + PntX.Y.ToString + "  ***  "
        str = str + ArcNo.ToString
        str = str + " | " + NcLine.SP.X.ToString + " " + NcLine.SP.Y.ToString + " " + NcLine.EP.X.ToString + " " + NcLine.EP.Y.ToString
        str = str + " | " + ONcLine.SP.X.ToString + " " + ONcLine.SP.Y.ToString + " " + ONcLine.EP.X.ToString + " " + ONcLine.EP.Y.ToString
        Return str
    End Function
End Class

Public Class NCKansho
    Private Ipass As Integer = 0
    Private Stat As Integer = 0
    Private Flag As Integer = 0 'フラグ:0→新規点、1以降→重複チェック
    Private Jno1 As Integer = 0
    Private Jno2 As Integer = 0
    Private Jsw1 As Integer = 0
    Private Jsw2 As Integer = 0
    Private PntX As New Pnt()
    Private PntY As New Pnt()
    Private Rad As Double = 0.0
    ''' <summary>
    ''' Only the Fend property and Copy can make this True; both constructors set it to False.
    ''' </summary>
    Private Kend As Boolean = False
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Stat always starts at 0 and Kend at False, whatever is passed. pnt1 is copied into a new
    ''' Pnt, and Kpt2 is left as a default Pnt, which is the only difference from the next overload.
    ''' </summary>
    Public Sub New(ByVal pass As Integer, ByVal flg As Integer, ByVal no1 As Integer, ByVal no2 As Integer, ByVal isw1 As Integer, ByVal isw2 As Integer, ByVal pnt1 As Pnt, ByVal R As Double)
        Me.Ipass = pass
        Me.Stat = 0
        Me.Flag = flg
        Me.Jno1 = no1
        Me.Jno2 = no2
        Me.Jsw1 = isw1
        Me.Jsw2 = isw2
        Me.PntX = New Pnt(pnt1.X, pnt1.Y)
        Me.PntY = New Pnt()
        Me.Rad = R
        Me.Kend = False
    End Sub
    ''' <summary>
    ''' Same as the overload above, except that pnt2 is also copied into a new Pnt for Kpt2.
    ''' </summary>
    Public Sub New(ByVal pass As Integer, ByVal flg As Integer, ByVal no1 As Integer, ByVal no2 As Integer, ByVal isw1 As Integer, ByVal isw2 As Integer, ByVal pnt1 As Pnt, ByVal pnt2 As Pnt, ByVal R As Double)
        Me.Ipass = pass
        Me.Stat = 0
        Me.Flag = flg
        Me.Jno1 = no1
        Me.Jno2 = no2
        Me.Jsw1 = isw1
        Me.Jsw2 = isw2
        Me.PntX = New Pnt(pnt1.X, pnt1.Y)
        Me.PntY = New Pnt(pnt2.X, pnt2.Y)
        Me.Rad = R
        Me.Kend = False
    End Sub
    ''' <summary>
    ''' Unlike the constructors, Copy takes Stat and Fend from the source rather than resetting
    ''' them. Both points are rebuilt from their coordinates, so a source whose Kpt or Kpt2 is
    ''' Nothing makes this throw.
    ''' </summary>
    Public Sub Copy(ByVal NCkan1 As NCKansho)
        Ipass = NCkan1.Pass
        Stat = NCkan1.St
        Flag = NCkan1.Flg
        Jno1 = NCkan1.Kno1
        Jno2 = NCkan1.Kno2
        Jsw1 = NCkan1.Isw1
        Jsw2 = NCkan1.Isw2
        PntX = New Pnt(NCkan1.Kpt.X, NCkan1.Kpt.Y)
        PntY = New Pnt(NCkan1.Kpt2.X, NCkan1.Kpt2.Y)
        Rad = NCkan1.R
        Kend = NCkan1.Fend
    End Sub
    Public Property Pass() As Integer
        Get
            Return Ipass
        End Get
        Set(ByVal Value As Integer)
            Ipass = Value
        End Set
    End Property
    Public Property St() As Integer
        Get
            Return Stat
        End Get
        Set(ByVal Value As Integer)
            Stat = Value
        End Set
    End Property
    Public Property Flg() As Integer
        Get
            Return Flag
        End Get
        Set(ByVal Value As Integer)
            Flag = Value
        End Set
    End Property
    Public Property Kno1() As Integer
        Get
            Return Jno1
        End Get
        Set(ByVal Value As Integer)
            Jno1 = Value
        End Set
    End Property
    Public Property Kno2() As Integer
        Get
            Return Jno2
        End Get
        Set(ByVal Value As Integer)
            Jno2 = Value
        End Set
    End Property
    Public Property Isw1() As Integer
        Get
            Return Jsw1
        End Get
        Set(ByVal Value As Integer)
            Jsw1 = Value
        End Set
    End Property
    Public Property Isw2() As Integer
        Get
            Return Jsw2
        End Get
        Set(ByVal Value As Integer)
            Jsw2 = Value
        End Set
    End Property

    Public Property Kpt() As Pnt
        Get
            Return PntX
        End Get
        Set(ByVal Value As Pnt)
            PntX = Value
        End Set
    End Property
    Public Property Kpt2() As Pnt
        Get
            Return PntY
        End Get
        Set(ByVal Value As Pnt)
            PntY = Value
        End Set
    End Property
    Public Property R() As Double
        Get
            Return Rad
        End Get
        Set(ByVal Value As Double)
            Rad = Value
        End Set
    End Property
    Public Property Fend() As Boolean
        Get
            Return Kend
        End Get
        Set(ByVal Value As Boolean)
            Kend = Value
        End Set
    End Property
    ''' <summary>
    ''' Groups are separated by "&amp;", "#", "%" and "$", and Kend prints as True or False. For
    ''' example, pass 1, status 0, flag 2, numbers 3 and 4, switches 0 and 1, points (5, 6) and (7,
    ''' 8), radius 2.5 and Kend False give "1 0 &amp; 2 # 3 4  #  0 1 % 5 6 % 7 8 % 2.5 $ False".
    ''' </summary>
    Public Function ToNCstr() As String
        Dim str As String
        str = Ipass.ToString + " " + Stat.ToString + " & " + Flag.ToString + " # " + Jno1.ToString + " " + _
            Jno2.ToString + "  #  " + Jsw1.ToString + " " + Jsw2.ToString + " % " + PntX.X.ToString + _
            " " + PntX.Y.ToString + " % " + PntY.X.ToString + " " + PntY.Y.ToString + " % " + _
            Rad.ToString + " $ " + Kend.ToString
        Return str
    End Function
End Class
