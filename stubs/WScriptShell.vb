' Stand-in for the Windows Script Host object WScript.Shell, which this machine lacks. Compiled
' into the setup only off Windows; CreateObject("WScript.Shell") finds it by its ProgId. Only the
' members the setup calls: SpecialFolders for the desktops and start menus, in the folders named by
' %PUBLIC% and %ALLUSERSPROFILE% (as on Windows; default: Mono's common application data folder)
' and in the user's profile, created when missing; CreateShortcut, whose Save writes the shortcut's
' fields as plain text.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell")>
Public Class WScriptShell
    Public Function SpecialFolders(pName As String) As String
        Dim myAlle As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        Dim myStartmenue As String = Path.Combine("Microsoft", "Windows", "Start Menu")
        Dim myOrdner As String
        Select Case pName
            Case "AllUsersDesktop" : myOrdner = Path.Combine(If(Environment.GetEnvironmentVariable("PUBLIC"), myAlle), "Desktop")
            Case "AllUsersStartmenu" : myOrdner = Path.Combine(If(Environment.GetEnvironmentVariable("ALLUSERSPROFILE"), myAlle), myStartmenue)
            Case "Desktop" : myOrdner = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Desktop")
            Case "Startmenu" : myOrdner = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), myStartmenue)
            Case Else : Return ""
        End Select
        System.IO.Directory.CreateDirectory(myOrdner)
        Return myOrdner
    End Function

    Public Function CreateShortcut(pPfad As String) As WshShortcut
        Return New WshShortcut With {.FullName = pPfad}
    End Function
End Class

Public Class WshShortcut
    Public FullName As String
    Public TargetPath As String
    Public WindowStyle As Integer
    Public IconLocation As String
    Public Description As String

    Public Sub Save()
        File.WriteAllLines(FullName, {"TargetPath=" & TargetPath, "WindowStyle=" & WindowStyle,
                                      "IconLocation=" & IconLocation, "Description=" & Description})
    End Sub
End Class
