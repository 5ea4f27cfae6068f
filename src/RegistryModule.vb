''' <summary>
''' Registry helpers that UserRightCheck calls, on Microsoft.Win32.Registry (Mono keeps its own registry on Linux).
''' A missing key or value gives Nothing; a key or value that cannot be written gives Nothing or False.
''' </summary>
Module RegistryModule

    ''' <summary>
    ''' The root key for a number, in the order of the Registry class: 1 HKEY_CLASSES_ROOT, 2 HKEY_CURRENT_USER,
    ''' 3 HKEY_LOCAL_MACHINE, 4 HKEY_USERS, 5 HKEY_CURRENT_CONFIG. So the licence record S1 (GetKey(2), "Software\...")
    ''' is the user's and S2 (GetKey(3), "SOFTWARE\...") the machine's, each under the usual spelling of its Software key.
    ''' </summary>
    Public Function GetKey(ByVal No As Integer) As Microsoft.Win32.RegistryKey
        Select Case No
            Case 1 : Return Microsoft.Win32.Registry.ClassesRoot
            Case 2 : Return Microsoft.Win32.Registry.CurrentUser
            Case 3 : Return Microsoft.Win32.Registry.LocalMachine
            Case 4 : Return Microsoft.Win32.Registry.Users
            Case 5 : Return Microsoft.Win32.Registry.CurrentConfig
        End Select
        Return Nothing
    End Function

    ''' <summary>Opens the sub key Name of Key to read; Nothing when it is absent.</summary>
    Public Function OpenSKey(ByVal Key As Microsoft.Win32.RegistryKey, ByVal Name As String) As Microsoft.Win32.RegistryKey
        If Key Is Nothing Then Return Nothing
        Return Key.OpenSubKey(Name)
    End Function

    ''' <summary>The value Name of Key; Nothing when it is absent.</summary>
    Public Function GetRegistry(ByVal Key As Microsoft.Win32.RegistryKey, ByVal Name As String) As Object
        If Key Is Nothing Then Return Nothing
        Return Key.GetValue(Name)
    End Function

    ''' <summary>Opens the sub key Name of Key to write, creating it when absent; Nothing when that fails.</summary>
    Public Function CreateSKey(ByVal Key As Microsoft.Win32.RegistryKey, ByVal Name As String) As Microsoft.Win32.RegistryKey
        If Key Is Nothing Then Return Nothing
        Try
            Return Key.CreateSubKey(Name)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>Writes the string Value as Name of Key; False when that fails.</summary>
    Public Function SetRegistry(ByVal Key As Microsoft.Win32.RegistryKey, ByVal Name As String, ByVal Value As String) As Boolean
        Try
            Key.SetValue(Name, Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
