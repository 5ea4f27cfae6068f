' Holds the program's shared state as module-level fields: language and button flags, the read
' mode, the unit, tool and feed settings, display flags and colours, and parallel per-file arrays.
' `Data` stores one contour element, either a line segment (flag 1011) or an arc (flag -9988),
' with a centre, radius, direction, start point and end point. It converts to and from `Line`,
' `Arc` and flat arrays indexed from 1, measures its distance to a point, and splits itself in
' two. `Xmove` and `Ymove` are filled by `DialogMove` when its OK button accepts numeric text.
Option Explicit On
Option Strict On
Imports System.Management

Module CommonModule
  Public ProgDate As Date = #07/22/2020#
  Public English As Boolean = False
  Public LangButton As Boolean = False
  Public CheckButton As Boolean = False
  Public Curdr As String
  'NCプログラムパラメータ
  Public NCstrg As String
  Public DirName As String 'ディレクトリ名
  Public FileName As String 'プログラムファイル名
  ''' <summary>
  ''' These parallel arrays share one index per program file; a bound of 50 gives 51 slots, indexes
  ''' 0 through 50.
  ''' </summary>
  Public XCheckB(50) As Boolean 'ファイル選択フラグ
  Public XFileN(50) As String 'プログラム名（パスを含む）
  Public XSheight(50) As Double 'コンターの高さ
  Public XSdepth(50) As Double 'コンターの深さ
  Public XIdoH(50) As Boolean '工具移動を表示
  Public ReadFlag As Integer = 1 '読込種類(1:フォルダ内のファイル(*.NC8)に変換データあり
  '                                   2:プログラムファイル→一括変換データあり
  Public Tani As Integer = 1 '単位(1:mm,0:inch)
  Public SelFleFlag As Boolean '読込ファイル選択(Flag = True:すでに読込済)
  Public s2 As String
  '工具
  Public CutterD As Double '工具直径
  Public CutR As Double '工具半径
  Public Pitch As Double '送りピッチ
  Public pit As Double = 10
  Public Feed As Integer '送り速度 (G01)
  Public Feed2 As Integer
  Public Speed As Integer '主軸回転速度
  Public G92 As Integer '工作台原点座標
  Public RapidZ As Double 'Z-RAPID移動量
  Public ZFchange As Double '干渉高さ補正
  Public Num As Integer  '第1原点
  Public Num2 As Integer '第2原点
  Public Num3 As Integer '加工面の符号
  '表示データフラグ
  Public DispNC1 As Boolean '補正後データ表示フラグ
  Public DispNC2 As Boolean '工具移動データ表示フラグ
  Public ColorNC1 As Color '補正後データ色
  Public ColorNC2 As Color '工具移動データ色
  'ディレクトリ・ファイル名
  Public UseEditor As String = "C:\WINDOWS\system32\NOTEPAD.EXE"
  Public ExeStat As Integer '0:実行可能 1:実行済
  Public FileDir As String
  Public UseDir As String = "C:\"
  Public DirFlag As Integer = 1 '0:ファイル有り 1:データ作成中 2:ファイルなし
  Public DecRad As Double '公差
  Public DispMoto As Integer = 1 '輪郭表示(0-2)
  'カラーパターン
  Public ColorPtn As Integer '0-15
  'エクセル出力
  Public ExcelSw As Integer
  Public formProgbar As FormProcess
  Public AllEnd As Boolean
  Public NcColorNo As Integer
  Public NcColor(50) As Color
  Public SelectFlag As Integer
  Public Angle As Double
  'XY座標移動
  Public Xmove, Ymove As Double
  ''' <summary>
  ''' `Xvv`, `Yvv` and `Rvv` each have 101 slots, indexes 0 through 100.
  ''' </summary>
  Public Xvv(100) As Double
  Public Yvv(100) As Double
  Public Rvv(100) As Double
  Public Picl As Boolean = True
  Public Pictr As Boolean = True
  Public Pixyz As Boolean = True
  Public Picir As Boolean = True
  Public Pidata As Boolean = True

End Module

Public Class Data
  Private Flag As Integer 'フラグ 1011:線分 -9988:円弧
  Private SelFlag As Integer 'データ選択 0:非選択 1:選択
  Private Cpnt As Pnt '中心点座標
  Private Rad As Double '半径
  Private Hoko As Integer '偏心方向
  Private SPnt, EPnt As Pnt '始点座標、終点座標
  Public Sub New()
    Flag = 0
    SelFlag = 0
    Cpnt = New Pnt(0.0#, 0.0#)
    Rad = 0.0#
    Hoko = 0
    SPnt = New Pnt(0.0#, 0.0#)
    EPnt = New Pnt(0.0#, 0.0#)
  End Sub
  ''' <summary>
  ''' `aa` is read from index 1 and index 0 is ignored. A line needs `aa(1)` to `aa(4)` and an arc
  ''' needs `aa(1)` to `aa(8)`. Any other flag gives an all-zero element that still keeps `Iflag`.
  ''' </summary>
  Public Sub New(ByVal Iflag As Integer, ByVal aa() As Double)
    Flag = Iflag
    SelFlag = 0
    If Flag = 1011 Then
      Cpnt = New Pnt(0.0#, 0.0#)
      Rad = 0.0#
      Hoko = 0
      SPnt = New Pnt(aa(1), aa(2))
      EPnt = New Pnt(aa(3), aa(4))
    ElseIf Flag = -9988 Then
      Cpnt = New Pnt(aa(1), aa(2))
      Rad = aa(3)
      ' `CInt` rounds to the nearest integer, so the added 0.1 only shifts values near a .5
      ' boundary; a stored 0.9999 becomes 1.0999 and rounds to 1.
      Hoko = CInt(aa(4) + 0.1)
      SPnt = New Pnt(aa(5), aa(6))
      EPnt = New Pnt(aa(7), aa(8))
    Else
      Cpnt = New Pnt(0.0#, 0.0#)
      Rad = 0.0#
      Hoko = 0
      SPnt = New Pnt(0.0#, 0.0#)
      EPnt = New Pnt(0.0#, 0.0#)
    End If
  End Sub
  Public Property Flg() As Integer
    Get
      Return Flag
    End Get
    Set(ByVal Value As Integer)
      Flag = Value
    End Set
  End Property
  Public Property SelFlg() As Integer
    Get
      Return SelFlag
    End Get
    Set(ByVal Value As Integer)
      SelFlag = Value
    End Set
  End Property
  Public Property Cpt() As Pnt
    Get
      Return Cpnt
    End Get
    Set(ByVal Value As Pnt)
      Cpnt = Value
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
  Public Property Hko() As Integer
    Get
      Return Hoko
    End Get
    Set(ByVal Value As Integer)
      Hoko = Value
    End Set
  End Property
  Public Property Spt() As Pnt
    Get
      Return SPnt
    End Get
    Set(ByVal Value As Pnt)
      SPnt = Value
    End Set
  End Property
  Public Property Ept() As Pnt
    Get
      Return EPnt
    End Get
    Set(ByVal Value As Pnt)
      EPnt = Value
    End Set
  End Property
  Public Sub Copy(ByVal Data1 As Data)
    Flag = Data1.Flg
    SelFlag = Data1.SelFlg
    Cpnt = Data1.Cpt
    Rad = Data1.R
    Hoko = Data1.Hko
    SPnt = Data1.Spt
    EPnt = Data1.Ept
  End Sub
  ''' <summary>
  ''' Writes the arc layout that `New` reads, so `aa` needs at least 9 slots. For a line, the end
  ''' points go to `aa(5)` to `aa(8)`, while `New(1011, aa)` reads a line's points from `aa(1)` to
  ''' `aa(4)`.
  ''' </summary>
  Public Sub toArray(ByRef flg As Integer, ByRef aa() As Double)
    flg = Flag
    aa(1) = Cpnt.X
    aa(2) = Cpnt.Y
    aa(3) = Rad
    aa(4) = Hoko
    aa(5) = SPnt.X
    aa(6) = SPnt.Y
    aa(7) = EPnt.X
    aa(8) = EPnt.Y
  End Sub

  Public Function ToLine() As Line
    Return New Line(SPnt, EPnt)
  End Function
  Public Sub GetLine(ByVal line1 As Line)
    SPnt = line1.SP
    EPnt = line1.EP
  End Sub
  Public Function ToArc() As Arc
    Return New Arc(Cpnt, Rad, Hoko, SPnt, EPnt)
  End Function
  Public Sub GetArc(ByVal arc1 As Arc)
    Cpnt = arc1.Cpt
    Rad = arc1.R
    Hoko = arc1.Hko
    SPnt = arc1.Spt
    EPnt = arc1.Ept
  End Sub
  ''' <summary>
  ''' Returns the value `MinDist` leaves in `aa`. An element whose flag is neither 1011 nor -9988
  ''' returns -9999 instead.
  ''' </summary>
  Public Function distance(ByVal pnt1 As Pnt) As Double
    Dim aa As Double
    If Flag = 1011 Then
      ToLine.MinDist(pnt1, aa)
      Return aa
    ElseIf Flag = -9988 Then
      ToArc.MinDist(pnt1, aa)
      Return aa
    Else
      Return -9999.0#
    End If
  End Function
  ''' <summary>
  ''' A line from (0,0) to (2,4) gives "1011 (0 0) 0 0 (0 0) (2 4) ", with numbers formatted in the
  ''' current culture.
  ''' </summary>
  Public Function Dstring() As Object
    Dim b As String
    b = Flag.ToString + " (" + Cpnt.X.ToString + " " + Cpnt.Y.ToString + ") "
    b = b + Rad.ToString + " " + Hoko.ToString + " ("
    b = b + SPnt.X.ToString + " " + SPnt.Y.ToString + ") ("
    b = b + EPnt.X.ToString + " " + EPnt.Y.ToString + ") "
    Return b
  End Function
  ''' <summary>
  ''' Fills two existing `Data` objects rather than creating new ones, so both must already be
  ''' instantiated. Both halves keep the centre, radius and direction and are unselected. For any
  ''' other flag, `DataA` and `DataB` are left unchanged.
  ''' </summary>
  Public Sub Divide2(ByRef DataA As Data, ByRef DataB As Data)
    If Flag = 1011 Or Flag = -9988 Then
      DataA.Flg = Flag : DataA.SelFlg = 0 : DataA.Cpt = Cpnt
      DataA.R = Rad : DataA.Hko = Hoko
      DataB.Flg = Flag : DataB.SelFlg = 0 : DataB.Cpt = Cpnt
      DataB.R = Rad : DataB.Hko = Hoko
      DataA.Spt = SPnt : DataB.Ept = EPnt
      If Flag = 1011 Then
        ' The midpoint of a line is the average of its end points; (0,0) to (2,4) splits at (1,2),
        ' which becomes the end of `DataA` and the start of `DataB`.
        DataA.Ept = (SPnt + EPnt) / 2.0#
        DataB.Spt = DataA.Ept
      Else
        DataA.Ept = Me.ToArc().MidPt() : DataB.Spt = DataA.Ept
      End If
    End If
  End Sub
End Class
