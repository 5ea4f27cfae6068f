Imports System
Imports System.Net.NetworkInformation
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32
Imports System.Management
Imports Brideto_UserMath


''' <summary>
''' Decides whether the program may run by passing four checks in order, and returns False with a
''' localized message at the first one that fails. First it sends a randomly chosen challenge string
''' from a paired table to the shared RightUser object. Next it checks the program name RightUser
''' reports, then matches a licensed network adapter against this machine. Last it checks two
''' encrypted registry markers, writing both on a first run. Exceptions from any step are shown and
''' treated as failure.
''' </summary>
Module UserRightCheck
    ''' <summary>
    ''' Shared RightUser instance, replaced on every UserCheckRight call so the checks and the
    ''' stored names come from one object.
    ''' </summary>
    Public RUser As RightUser
    ''' <summary>
    ''' Request and Reply are a paired table filled on each call: Request(n) must be answered with
    ''' Reply(n). Only indices 1 to 10 are used.
    ''' </summary>
    Private Request(10) As String
    Private Reply(10) As String
    Private StrValue As String
    Private UserName As String
    Private MachineName As String

    Public Function UserCheckRight() As Boolean
        Dim UserCode1 As String, UserCode2 As String
        Dim CB1R As Boolean, CB1S As Boolean, CB2R As Boolean, CB2S As Boolean

        Request(1) = "ABCDEFG"
        Request(2) = "EGEKREL"
        Request(3) = "KFWEMFDIOPGUOPO"
        Request(4) = "468539ERE0372"
        Request(5) = "KGMFL4URJGMV"
        Request(6) = "JRTLTPFUIDEHRKF"
        Request(7) = "FLDDOERRJFBV"
        Request(8) = "SFDFKFGERUEIEO"
        Request(9) = "POUYTEEHJKBXC"
        Request(10) = "ZCCVBNKLHDSERTUY"
        Reply(1) = "183746FJFHE84"
        Reply(2) = "KJHGFDNVCU"
        Reply(3) = "RRTBT5678934"
        Reply(4) = "GHJMNFRRERE"
        Reply(5) = "HFERPTKV83KFG"
        Reply(6) = "MXBEELEUT9"
        Reply(7) = "383JKMTGF0EP"
        Reply(8) = "DFKJRTI40TRIG"
        Reply(9) = "RLJKWRFGOFD"
        Reply(10) = "49RTIFLBKSGTE335"
        RUser = New RightUser

        Try
            Dim I As Integer
            I = RollDice(10)
            ' Challenge and response: a RightUser that answers the picked request with anything
            ' other than the paired reply fails the check.
            If Reply(I) <> RUser.Ask(Request(I)) Then
                If English Then
                    MsgBox("Brideto_UserMath.dll is broken.")
                Else
                    MsgBox("正常なProcam_UserMath.dllファイルがありません。")
                End If
                Return False
            End If

            If RUser.PrName("プログラム名") <> "ＰＲＯＣＡＭ" Then
                If English Then
                    MsgBox("Brideto_UserMath.dll is for defferent program.")
                Else
                    MsgBox("ＰＲＯＣＡＭ用のProcam_UserMath.dllファイルではありません。")
                End If
                Return False
            End If

            ' These values are stored in module fields and are not used again in this module.
            UserName = RUser.CustomerName
            MachineName = RUser.MachineName

            UserCode1 = "UserCode1"
            UserCode2 = "UserCode2"
            ' Both variables are handed to RUser.User, and whatever they hold afterwards goes to
            ' GetUsrCode as adapter type and physical address.
            RUser.User("あなたは誰", UserCode1, UserCode2)
            If Not GetUsrCode(UserCode1, UserCode2) Then
                If English Then
                    MsgBox("This License is not for this Computer.")
                Else
                    MsgBox("このパソコンのライセンスではありません。")
                End If
                Return False
            End If

            ' R reports that a marker value exists and S that it decrypts to the expected text.
            ' Each pair is independent.
            CheckRegS1(CB1R, CB1S)
            CheckRegS2(CB2R, CB2S)

            ' Both markers absent is taken as a first run on this machine, so both are written and
            ' then read again. If only one exists, nothing is written.
            If Not (CB1R) And Not (CB2R) Then
                ' S2 is written before S1, so a failure on S1 can leave only S2 in place. The next
                ' run then takes the single-marker path.
                If Not (MakeRegS2()) Then
                    If English Then
                        MsgBox("Can't write in Registory S2.")
                    Else
                        MsgBox("レジストリＳ２に書き込めません。")
                    End If
                    Return False
                End If
                If Not (MakeRegS1()) Then
                    If English Then
                        MsgBox("Can't write in Registory S1.")
                    Else
                        MsgBox("レジストリＳ１に書き込めません。")
                    End If
                    Return False
                End If

                ' Reading again confirms the written values round-trip through encryption and sets
                ' the flags used by the test below.
                CheckRegS1(CB1R, CB1S)
                CheckRegS2(CB2R, CB2S)
            End If

            ' And binds tighter than Or, so this fails when either marker exists but does not
            ' decrypt to the marker text. For example, CB1R True with CB1S False fails even if S2
            ' is valid, while CB1R False with CB2R and CB2S True passes.
            If CB1R And Not (CB1S) Or CB2R And Not (CB2S) Then
                If English Then
                    MsgBox("License is moved out of This Computer.")
                Else
                    MsgBox("このパソコンからライセンスが外されました。")
                End If
                Return False
            End If

            Return True

        Catch ex As Exception
            ' Catches exceptions from RightUser, the network queries, the registry helpers and
            ' decryption, and turns them into a failed check.
            MsgBox(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Takes one random byte, 0 to 255, and maps it with Mod. For example, byte 37 gives 37 Mod 10
    ''' + 1 = 8. NumSides must be positive, because zero raises a division error.
    ''' </summary>
    Public Function RollDice(ByVal NumSides As Integer) As Integer
        Dim Gen As New RNGCryptoServiceProvider()
        Dim RandomNumber() As Byte
        ' Create a byte array to hold the random value.
        ReDim RandomNumber(0)
        'fill the array with a random value.
        Gen.GetBytes(RandomNumber)
        'Return a random number between 1 and NumSides.
        Return (Convert.ToInt32(RandomNumber(0)) Mod NumSides) + 1
    End Function

    ''' <summary>
    ''' Walks every adapter and returns True at the first one whose type name equals Ucode1 and
    ''' whose physical address string equals Ucode2. With no adapters it returns False.
    ''' </summary>
    Public Function GetUsrCode(ByVal Ucode1 As String, ByVal Ucode2 As String)
        Dim iPGlobalProperties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()
        Dim NetworkInterfaces As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
        Dim NIC As NetworkInterface
        For Each NIC In NetworkInterfaces
            Dim _IPInterfaceProperties = NIC.GetIPProperties()
            ' Both comparisons are exact and case-sensitive string matches.
            ' PhysicalAddress.ToString produces hex digits without separators.
            If Ucode1 = NIC.NetworkInterfaceType.ToString Then
                If Ucode2 = NIC.GetPhysicalAddress.ToString Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Reads the first marker. R becomes False if the key or the value is missing. When R is True,
    ''' S is True only if decryption yields the marker text.
    ''' </summary>
    Public Sub CheckRegS1(ByRef R As Boolean, ByRef S As Boolean)
        Dim RegKey As RegistryKey, CryptString As String
        Dim Obj As Object, RegString As String
        Dim KeyStr As String
        KeyStr = "SECRET_KEY_PLACEHOLDER"
        Dim Simple3Des As New Simple3Des(KeyStr)

        R = True : S = False
        RegKey = GetKey(2)
        RegKey = OpenSKey(RegKey, "Software\Mnte")
        If RegKey Is Nothing Then
            R = False
            Exit Sub
        End If
        Obj = GetRegistry(RegKey, "PCam")
        If Obj Is Nothing Then
            R = False
            Exit Sub
        End If
        ' The stored value is converted to a string implicitly before decryption.
        RegString = Obj
        CryptString = Simple3Des.DecryptData(RegString)
        If CryptString = "BridetoYes" Then
            S = True
        Else
            S = False
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Same logic as CheckRegS1, but against the root from GetKey(3) and a different subkey and
    ''' value name.
    ''' </summary>
    Public Sub CheckRegS2(ByRef R As Boolean, ByRef S As Boolean)
        Dim RegKey As RegistryKey, CryptString As String
        Dim Obj As Object, RegString As String
        Dim KeyStr As String
        KeyStr = "SECRET_KEY_PLACEHOLDER"

        Dim Simple3Des As New Simple3Des(KeyStr)
        R = True : S = False
        RegKey = GetKey(3)
        RegKey = OpenSKey(RegKey, "SOFTWARE\BvupOD")
        If RegKey Is Nothing Then
            R = False
            Exit Sub
        End If
        Obj = GetRegistry(RegKey, "Qspdbn")
        If Obj Is Nothing Then
            R = False
            Exit Sub
        End If
        RegString = Obj
        CryptString = Simple3Des.DecryptData(RegString)
        If CryptString = "BridetoYes" Then
            S = True
        Else
            S = False
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Writes the value that CheckRegS1 reads: the same root, path and value name, encrypted with
    ''' the same key string.
    ''' </summary>
    Private Function MakeRegS1() As Boolean
        Dim CryptString As String
        Dim RegKey As RegistryKey
        Dim KeyStr As String
        KeyStr = "SECRET_KEY_PLACEHOLDER"
        Dim Simple3Des As New Simple3Des(KeyStr)

        RegKey = GetKey(2)
        ' The path is built one level at a time, and a Nothing result at either level stops with
        ' False.
        RegKey = CreateSKey(RegKey, "Software")
        If RegKey Is Nothing Then Return False
        RegKey = CreateSKey(RegKey, "Mnte")
        If RegKey Is Nothing Then Return False
        CryptString = Simple3Des.EncryptData("BridetoYes")
        If SetRegistry(RegKey, "PCam", CryptString) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Counterpart of MakeRegS2's reader, CheckRegS2, using the same root, path and value name.
    ''' </summary>
    Private Function MakeRegS2() As Boolean
        Dim CryptString As String
        Dim RegKey As RegistryKey
        Dim KeyStr As String
        KeyStr = "SECRET_KEY_PLACEHOLDER"
        Dim Simple3Des As New Simple3Des(KeyStr)

        RegKey = GetKey(3)
        RegKey = CreateSKey(RegKey, "SOFTWARE")
        If RegKey Is Nothing Then Return False
        RegKey = CreateSKey(RegKey, "BvupOD")
        If RegKey Is Nothing Then Return False
        CryptString = Simple3Des.EncryptData("BridetoYes")
        If SetRegistry(RegKey, "Qspdbn", CryptString) Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
