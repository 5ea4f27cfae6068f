' Partial form class that releases its designer component container on dispose and declares the
' form-level fields its other code shares.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormProfile
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are disposed only on explicit disposal, and only if the designer created a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case so the form's own resources are released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    Dim DirFlag2 As Integer
    Dim Ari As Boolean
    Dim Kansho As String
    Dim FileN As String
    Dim ToolR As Double
    Dim Yobi As Boolean
    Dim Kyori As Double
    Dim AproR As Double
    Dim Dbango As Integer
    Dim Nfeed As Integer
    Dim Nspeed As Integer
    Dim Zvalue As Double
    Dim Zdepth As Double
    Dim Agaru As Boolean
    Dim Zpitch As Double
    Dim ReadDataFlag As Boolean = False
    Dim lr As Integer
    Dim sw As System.IO.StreamWriter
    Dim sw2 As System.IO.StreamWriter
    Dim sw3 As System.IO.StreamWriter
    Dim sr3 As System.IO.StreamReader
    Dim swL As System.IO.StreamWriter
    Dim Curdr As String
    Dim OrgColorF As Color
    Dim OrgColorB As Color
    ''' <summary>
    ''' A bound of 50 gives 51 elements, indexed 0 through 50.
    ''' </summary>
    Dim AprPtX(50) As AprPt
    Dim AprNo As Integer

    ''' <summary>
    ''' InitializeComponent must run first so designer controls exist before any other code touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
