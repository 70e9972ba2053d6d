''' <summary>
''' The registry roots that Registre reads and writes.
''' </summary>
Public Enum RegRoot
    HKLM
End Enum

''' <summary>
''' Reads and writes string values of the program's settings in the registry.
''' </summary>
Public Module Registre
    ' HKLM is the one root that the program names, so Root always selects HKEY_LOCAL_MACHINE.

    ''' <summary>A value or key that is not there reads as an empty string.</summary>
    Public Function RegValue_Read(ByVal Root As RegRoot, ByVal Key As String, ByVal Name As String) As String
        Using aKey As RegistryKey = Registry.LocalMachine.OpenSubKey(Key)
            If aKey Is Nothing Then Return ""
            Return CStr(aKey.GetValue(Name, ""))
        End Using
    End Function

    Public Sub RegValue_Set(ByVal Root As RegRoot, ByVal Key As String, ByVal Name As String, ByVal Value As String)
        Using aKey As RegistryKey = Registry.LocalMachine.CreateSubKey(Key)
            aKey.SetValue(Name, Value)
        End Using
    End Sub
End Module
