Imports SetupKPPPT_Local

Public Class FrontendInstallierenTests
    Inherits Formtest

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test installs into its own new folder
    ''' under the shared test folder and sees no files from earlier runs.
    ''' </summary>
    Private ReadOnly mZiel As String = Path.Combine(Ordner, "Programme_" & Guid.NewGuid().ToString("N"))

    ' Die Anwendung wird nach der Datenbank installiert, deren Angaben DB_Anhaengen_SQL hinterlässt.
    Private Function Installieren(pExportpfad As String) As List(Of String)
        ' The INI and connection-string checks below expect exactly these four values.
        gSQLDBName = "KPPDB"
        gSQLUser = "kppuser"
        gSQLPasswort = "Geheim1"
        gServermitPort = "localhost,1433"
        ' Both driver keys must exist, or the setup disables Frontend_Installation (see
        ' SetupTests).
        Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        Return Anwendung_installieren(mZiel, pExportpfad)
    End Function

    <Fact>
    Public Sub Die_Anwendung_wird_mit_Verknuepfungen_und_INI_Datei_installiert()
        Dim myExport As String = Path.Combine(mZiel, "Export")
        ' The list holds every message box text that appeared during the install, each answered
        ' with OK, so a success means exactly this one message.
        Assert.Equal({"Die Anwendung KPPPT 6.06 wurde installiert."}, Installieren(myExport))

        Dim myProgramm As String = Path.Combine(mZiel, "KPPPTSQL")
        For Each myDatei In {"KPPPT.accde", "KPPPT.ico", "KPPPT.dot", "UnZip32.dll", "Zip32.dll", "LogoPT.bmp", "AktivPT.bmp", "Anschreiben.dot", "Pruefbericht.dot"}
            Assert.True(File.Exists(Path.Combine(myProgramm, myDatei)), myDatei)
        Next
        Assert.True(System.IO.Directory.Exists(Path.Combine(myProgramm, "Kundenvorlagen", "Prüfungsfallebene")))
        Assert.True(System.IO.Directory.Exists(myExport))
        ' Die Benutzer dürfen im Programmordner Dateien anlegen, aber die installierten nicht ersetzen.
        Assert.True(New Mono.Unix.UnixDirectoryInfo(myProgramm).FileSpecialAttributes.HasFlag(Mono.Unix.FileSpecialAttributes.Sticky))

        Dim myKey = Registry.LocalMachine.OpenSubKey(gRegKeyPath)
        ' The registry value is built with backslashes even under Mono. It is therefore compared
        ' as mZiel plus \KPPPTSQL\, not through Path.Combine.
        Assert.Equal(mZiel & "\KPPPTSQL\", myKey.GetValue("InstallLocation"))
        For Each myLink In {myKey.GetValue("DesktopLink"), myKey.GetValue("StartmenuLink")}
            Assert.StartsWith(Ordner, myLink)
            Assert.Contains("TargetPath=" & mZiel & "\KPPPTSQL\KPPPT.accde", File.ReadAllText(myLink))
        Next

        Dim myINI As New INIDatei(Path.Combine(myProgramm, "KPPPT.ini"))
        Assert.Equal("KPPDB", myINI.WertLesen("KPPPT", "SQLServer", "", 1024))
        Assert.Equal(myExport & "\", myINI.WertLesen("KPPPT", "ExportPfad", "", 1024))
        Assert.Equal("Provider=MSOLEDBSQL;Persist Security Info=True;User ID=kppuser;Initial Catalog=KPPDB;Data Source=localhost,1433;Current Language=German",
                     myINI.WertLesen("Verbindungen", "VerbindungOLEDB1", "", 1024))
        Assert.Equal("ODBC;DRIVER={ODBC Driver 17 for SQL Server};SERVER=localhost,1433;DATABASE=KPPDB;UID=kppuser;REGIONAL=NO",
                     myINI.WertLesen("Verbindungen", "VerbindungODBC1", "", 1024))
        ' The stored value is not the plain password Geheim1. It is compared literally, exactly as
        ' the setup writes it.
        Assert.Equal("Ffgfhn0#######", myINI.WertLesen("Verbindungen", "SQLPW1", "", 1024))
        Assert.True(SetupKPPPT_Local.My.MyProject.Forms.Setup.Deinstallieren.Enabled)
    End Sub

    <Fact>
    Public Sub Fehlt_der_Vorlagenordner_meldet_die_Installation_Fehler()
        Dim myVorlagen As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "KPPPT606", "Vorlagen")
        ' Moving the template folder out of the build output makes the copy fail. Finally moves it
        ' back, so later tests find it even if the assertion throws.
        System.IO.Directory.Move(myVorlagen, myVorlagen & "_weg")
        Try
            Assert.Equal({"Die Installation der Anwendung KPPPT 6.06 ist fehlerhaft, bitte überprüfen Sie das " &
                          "Installationsprotokoll, das beim Schließen des Setups angezeigt wird."}, Installieren(""))
        Finally
            System.IO.Directory.Move(myVorlagen & "_weg", myVorlagen)
        End Try
    End Sub

    <Fact>
    Public Sub Ohne_Exportpfad_entsteht_kein_Exportordner()
        Assert.Equal({"Die Anwendung KPPPT 6.06 wurde installiert."}, Installieren(""))
        ' The only folder under the target is KPPPTSQL. An empty export path creates no export
        ' folder.
        Assert.Equal({"KPPPTSQL"}, System.IO.Directory.GetDirectories(mZiel).Select(Function(d) Path.GetFileName(d)))
        Dim myINI As New INIDatei(Path.Combine(mZiel, "KPPPTSQL", "KPPPT.ini"))
        ' The default "fehlt" separates a missing key from an empty one: the key must exist and
        ' hold "".
        Assert.Equal("", myINI.WertLesen("KPPPT", "ExportPfad", "fehlt", 1024))
    End Sub
End Class
