' Stand-in for Interaction.GetObject with a WMI moniker ("winmgmts:...:StdRegProv"), which Mono
' cannot bind (no COM, no WMI). Compiled into the setup only off Windows; the setup's GetObject
' calls bind to it. It hands the class after the moniker's last colon to CreateObject, which finds
' the stand-in class with that ProgId (StdRegProv.vb).
Public Module WMIMoniker
    Public Function GetObject(PathName As String) As Object
        Return CreateObject(PathName.Substring(PathName.LastIndexOf(":"c) + 1))
    End Function
End Module
