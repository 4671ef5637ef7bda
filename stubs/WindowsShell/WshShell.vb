' Stand-in for the Windows Script Host's WScript.Shell, which CreateObject("WScript.Shell") finds
' by its ProgId. A special folder is the folder of that name below the one that the environment
' variable KPPAT_SPECIALFOLDERS names; a shortcut is saved as a small text file that holds its
' target, arguments, window style, icon and description.
<System.Runtime.InteropServices.ProgId("WScript.Shell")>
Public Class WshShell
    Public Function SpecialFolders(Name As String) As String
        Return IO.Path.Combine(Environment.GetEnvironmentVariable("KPPAT_SPECIALFOLDERS"), Name)
    End Function

    Public Function CreateShortcut(PathLink As String) As WshShortcut
        Return New WshShortcut With {.FullName = PathLink}
    End Function
End Class

Public Class WshShortcut
    Public Property FullName As String
    Public Property TargetPath As String
    Public Property Arguments As String
    Public Property WindowStyle As Integer
    Public Property IconLocation As String
    Public Property Description As String

    Public Sub Save()
        IO.File.WriteAllLines(FullName.Replace("\", "/"), {"TargetPath=" & TargetPath, "Arguments=" & Arguments, "WindowStyle=" & WindowStyle, "IconLocation=" & IconLocation, "Description=" & Description})
    End Sub
End Class
