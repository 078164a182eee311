' Stand-in for Windows Installer (Msiexec.exe), which this machine lacks. The setup starts it
' through Shell from PATH as "Msiexec.exe /i package". A stand-in package is a text file: each line
' names a registry key that the install creates ("HKEY_LOCAL_MACHINE\SOFTWARE\..."), optionally
' followed by "=data" for the key's default value. Exit code 0 when installed, 2 (file not found)
' when the package is missing, 87 (invalid parameter) for any other command line: Windows codes
' that fit a Unix exit status.
Module Msiexec
    Function Main(pArgs As String()) As Integer
        If pArgs.Length <> 2 OrElse Not pArgs(0).Equals("/i", StringComparison.OrdinalIgnoreCase) Then Return 87
        If Not File.Exists(pArgs(1)) Then Return 2
        For Each myZeile In File.ReadAllLines(pArgs(1))
            If myZeile.Trim() = "" Then Continue For
            Dim myTeile As String() = myZeile.Split({"="c}, 2)
            Dim myZweig As String = myTeile(0).Substring(0, myTeile(0).IndexOf("\"c))
            Dim myHive As RegistryKey = If(myZweig = "HKEY_CLASSES_ROOT", Registry.ClassesRoot, Registry.LocalMachine)
            Using myKey = myHive.CreateSubKey(myTeile(0).Substring(myZweig.Length + 1).Trim())
                If myTeile.Length = 2 Then myKey.SetValue("", myTeile(1).Trim())
            End Using
        Next
        Return 0
    End Function
End Module
