''' <summary>
''' Exposes one public call that sends the Windows shell an association-changed notice through
''' SHChangeNotify, which makes the shell reload its file-type icons.
''' </summary>
Module Desktop_aktualisieren


    Public Class WinApi

        Private Enum Flags
            SHCNE_ASSOCCHANGED = &H8000000
            SHCNF_IDLIST = &H0
        End Enum

        <System.Runtime.InteropServices.DllImport("Shell32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
        Private Shared Sub SHChangeNotify(ByVal wEventID As Integer, ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer)
        End Sub

        Public Shared Sub RefreshDesktop()
            ' Both item arguments are zero because an association-changed notice names no
            ' particular item.
            SHChangeNotify(Flags.SHCNE_ASSOCCHANGED, Flags.SHCNF_IDLIST, 0, 0)
        End Sub


    End Class

End Module
