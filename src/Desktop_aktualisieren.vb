Imports System.Runtime.InteropServices
Friend Module Desktop_aktualisieren
    Public Class WinApi
        ''' <summary>
        ''' Tells the Windows shell that file-type associations changed, which makes Explorer and
        ''' the desktop reload their icons.
        ''' </summary>
        Public Shared Sub RefreshDesktop()
            ' The association-changed event carries no items, so both item arguments are zero.
            SHChangeNotify(Flags.SHCNE_ASSOCCHANGED, Flags.SHCNF_IDLIST, 0, 0)
        End Sub

        ''' <summary>
        ''' The empty body is never run; the runtime binds this declaration to the Shell32 export.
        ''' </summary>
        <DllImport("Shell32.dll", CharSet:=CharSet.Auto)> Private Shared Sub SHChangeNotify(ByVal wEventID As Integer, ByVal uFlags As Integer, ByVal dwItem1 As Integer, ByVal dwItem2 As Integer)
        End Sub


        Private Enum Flags As Integer
            SHCNE_ASSOCCHANGED = &H8000000
            ''' <summary>
            ''' Marks the item arguments as item ID lists.
            ''' </summary>
            SHCNF_IDLIST = 0
        End Enum
    End Class
End Module
