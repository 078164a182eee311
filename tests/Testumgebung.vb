Imports System.Reflection
Imports SetupKPPPT_Local

' Gemeinsame Umgebung der Tests: eine eigene Mono-Registry, eigene %Tmp%-, Desktop- und
' Startmenüordner, damit die Tests die der Maschine nicht berühren, die Stand-ins aus stubs/ auf
' PATH, und Antworten auf Meldungsfenster.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module Testumgebung
    Public ReadOnly Ordner As String
    Public ReadOnly Stubs As String
    Public Const OLEDBSchluessel As String = "SOFTWARE\Microsoft\Microsoft OLE DB Driver for SQL Server\CurrentVersion"
    Public Const ODBCSchluessel As String = "SOFTWARE\Microsoft\Microsoft ODBC Driver 17 for SQL Server\CurrentVersion"

    ' Läuft vor dem ersten Zugriff auf ein Mitglied des Moduls, also vor jedem Registry-Zugriff der Tests.
    Sub New()
        Ordner = Path.Combine(Path.GetTempPath(), "KPPPTTests_" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Ordner, "registry"))
        Environment.SetEnvironmentVariable("Tmp", Ordner)
        Environment.SetEnvironmentVariable("PUBLIC", Ordner)
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Ordner)
        Dim myWurzel As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until System.IO.Directory.Exists(Path.Combine(myWurzel.FullName, "stubs"))
            myWurzel = myWurzel.Parent
        Loop
        Stubs = Path.Combine(myWurzel.FullName, "stubs")
        Environment.SetEnvironmentVariable("PATH", Stubs & ":" & Path.Combine(Stubs, "bin") & ":" & Environment.GetEnvironmentVariable("PATH"))
    End Sub

    ''' <summary>
    ''' Leert die Test-Registry, setzt die genannten Schlüssel unter HKLM und startet das Setup
    ''' (seine Standardinstanz) wie das Programm.
    ''' </summary>
    Public Function Setup_starten(ParamArray pSchluessel As String()) As Setup
        For Each myZweig In {OLEDBSchluessel, ODBCSchluessel, gRegKeyPath}
            Registry.LocalMachine.DeleteSubKeyTree(myZweig, False)
        Next
        Registry.ClassesRoot.DeleteSubKeyTree("Access.Application", False)
        For Each mySchluessel In pSchluessel
            Registry.LocalMachine.CreateSubKey(mySchluessel).Close()
        Next
        SetupKPPPT_Local.My.MyProject.Forms.Setup.Show()
        Return SetupKPPPT_Local.My.MyProject.Forms.Setup
    End Function

    ''' <summary>Installiert die Anwendung über das geöffnete Setup; gibt die Meldungen zurück.</summary>
    Public Function Anwendung_installieren(pZiel As String, pExportpfad As String) As List(Of String)
        With SetupKPPPT_Local.My.MyProject.Forms
            .Setup.Frontend_Installation.PerformClick()
            Dim myFenster = .FrontendInstallieren
            myFenster.Installationspfad.Text = pZiel
            myFenster.Exportpfad.Text = pExportpfad
            Return Meldungen(DialogResult.OK, Sub() myFenster.InstallKPPAT.PerformClick())
        End With
    End Function

    ''' <summary>Schließt das Installationsprotokoll wie Abbrechen und gibt seinen Text zurück.</summary>
    Public Function Protokoll() As String
        SetupKPPPT_Local.gLogW.Close()
        Return File.ReadAllText(SetupKPPPT_Local.gLogdatei)
    End Function

    ''' <summary>
    ''' Führt pAktion aus und beantwortet jedes Meldungsfenster, das sie öffnet, mit pAntwort.
    ''' Gibt die Texte der Meldungen zurück.
    ''' </summary>
    Public Function Meldungen(pAntwort As DialogResult, pAktion As Action) As List(Of String)
        Dim myTexte As New List(Of String)
        Using myUhr As New Timer With {.Interval = 50}
            AddHandler myUhr.Tick,
                Sub()
                    For Each myForm In Application.OpenForms.Cast(Of Form).ToList()
                        If myForm.GetType().Name = "MessageBoxForm" AndAlso myForm.Visible Then
                            myTexte.Add(CStr(myForm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(myForm)))
                            myForm.DialogResult = pAntwort
                        End If
                    Next
                End Sub
            myUhr.Start()
            pAktion()
        End Using
        Return myTexte
    End Function
End Module

''' <summary>Basis der Tests, die Formulare öffnen: schließt danach alle Standardinstanzen.</summary>
Public MustInherit Class Formtest
    Implements IDisposable

    Public Sub Dispose() Implements IDisposable.Dispose
        With SetupKPPPT_Local.My.MyProject.Forms
            .SQLAnbindung = Nothing
            .FrontendInstallieren = Nothing
            .UnInstall = Nothing
            .Setup = Nothing
        End With
        ' Wie Abbrechen: das Protokoll schließen, damit der nächste Start es neu öffnen kann.
        SetupKPPPT_Local.gLogW?.Close()
    End Sub
End Class
