' Stand-in for Brideto_UserMath.dll, the licence library of the program's maker, which cannot be had.
' Class Brideto_UserMath.RightUser (the namespace is the project's RootNamespace) with only what
' UserRightCheck.vb calls. It always refuses: Ask never gives a matching reply, so UserCheckRight shows
' its "broken" message and returns False. It knows no key and no reply.
Public Class RightUser
    Public Function Ask(ByVal Request As String) As String
        Return ""
    End Function

    Public Function PrName(ByVal Question As String) As String
        Return ""
    End Function

    Public ReadOnly Property CustomerName As String = ""
    Public ReadOnly Property MachineName As String = ""

    ' Gives no user codes: both stay as the caller passed them.
    Public Sub User(ByVal Question As String, ByRef Code1 As String, ByRef Code2 As String)
    End Sub
End Class
