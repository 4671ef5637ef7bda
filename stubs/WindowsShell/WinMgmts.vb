' Stand-in for the WMI registry provider that GetObject("winmgmts:...StdRegProv") opens, which
' Mono cannot bind. This GetObject sits in the client's root namespace, so the client's calls find
' it before Microsoft.VisualBasic's. StdRegProv writes through Microsoft.Win32.Registry.
Public Module WinMgmts
    Public Function GetObject(PathName As String) As Object
        If PathName.EndsWith(":StdRegProv", StringComparison.OrdinalIgnoreCase) Then Return New StdRegProv
        Return Interaction.GetObject(PathName)
    End Function
End Module

Public Class StdRegProv
    ''' <summary>
    ''' Writes a string value below HKEY_LOCAL_MACHINE, the only hive that the client names, and
    ''' returns 0 as WMI does on success.
    ''' </summary>
    Public Function SetStringValue(hDefKey As Integer, sSubKeyName As String, sValueName As String, sValue As String) As Integer
        Using hKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(sSubKeyName)
            hKey.SetValue(sValueName, sValue)
        End Using
        Return 0
    End Function
End Class
