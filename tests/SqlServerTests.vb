Imports System.Data.SqlClient
Imports SetupKPPPT_Local

''' <summary>Startet den SQL-Server-Stand-in (stubs/SqlServer) für die Tests einer Klasse.</summary>
Public Class SqlServerStandIn
    Implements IDisposable

    Public Const Passwort As String = "Sa!Standin1"
    Public ReadOnly Daten As String = Path.Combine(Ordner, "sql_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Ausgabe As New List(Of String)
    Private ReadOnly mProzess As Process

    Public Sub New()
        ' Eine Version mit "9." mitten in der Buildnummer: nur SQL Server 2005 (9.x) bleibt außen vor.
        Dim myStart As New ProcessStartInfo("mono", """" & Path.Combine(Stubs, "bin", "SqlServer.exe") & """ --version 15.0.4249.2 --sa-password " & Passwort & " --data """ & Daten & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        mProzess = Process.Start(myStart)
        Dim myBereit As New Threading.ManualResetEvent(False)
        ' The handler runs on a thread of the Process class while tests read Ausgabe, so both
        ' sides lock it.
        AddHandler mProzess.OutputDataReceived, Sub(s, e)
                                                    SyncLock Ausgabe
                                                        If e.Data IsNot Nothing Then Ausgabe.Add(e.Data)
                                                    End SyncLock
                                                    myBereit.Set()
                                                End Sub
        mProzess.BeginOutputReadLine()
        Assert.True(myBereit.WaitOne(20000), "Der SQL-Server-Stand-in startet nicht.")
    End Sub

    Public Function Protokoll() As String
        SyncLock Ausgabe
            Return String.Join(vbLf, Ausgabe)
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The fixture is disposed once, after all tests of the class. Waiting for the exit ensures
        ' the process is gone before anything else runs.
        mProzess.Kill()
        mProzess.WaitForExit()
    End Sub
End Class

Public Class SqlServerTests
    Inherits Formtest
    Implements IClassFixture(Of SqlServerStandIn)

    Private ReadOnly mServer As SqlServerStandIn
    ''' <summary>
    ''' All tests share one server, so each test instance gets its own eight-character database
    ''' name. For example KPP3f9a12bc, whose user is then KPP3f9a12bc_user.
    ''' </summary>
    Private ReadOnly mDatenbank As String = "KPP" & Guid.NewGuid().ToString("N").Substring(0, 8)

    Public Sub New(pServer As SqlServerStandIn)
        mServer = pServer
    End Sub

    ' Der Dialog der Datenbank, mit dem Server aus der Liste der Systemprüfung und der Musterdatenbank.
    Private Function Datenbank_anlegen(pAdminPasswort As String, pAntwort As DialogResult) As List(Of String)
        With SetupKPPPT_Local.My.MyProject.Forms
            ' The test must already have started the setup; this clicks its default instance.
            .Setup.SQLDB.PerformClick()
            Dim myDialog = .SQLAnbindung
            myDialog.MeineServer.SelectedIndex = 0
            myDialog.DBName.Text = mDatenbank
            myDialog.DBBenutzer.Text = mDatenbank & "_user"
            myDialog.DBPasswort.Text = "Geheim1"
            myDialog.txtUserID.Text = "sa"
            myDialog.txtPwd.Text = pAdminPasswort
            ' pAntwort answers every message box the click opens, including the question whether
            ' to replace an existing database.
            Return Meldungen(pAntwort, Sub() myDialog.InstallDB.PerformClick())
        End With
    End Function

    Private Function Datei(pEndung As String) As String
        Return Path.Combine(mServer.Daten, "DATA", mDatenbank & pEndung)
    End Function

    Private Function Anmelden_als_Benutzer() As Boolean
        Try
            ' Pooling=false forces a new login on each attempt, so a deleted login is seen instead
            ' of a reused connection. The result is True only when the login succeeds and its
            ' database is this test's database.
            Using myVerbindung As New SqlConnection("Password=Geheim1;User ID=" & mDatenbank & "_user;Data Source=" & Environment.MachineName & ";Pooling=false")
                myVerbindung.Open()
                Return myVerbindung.Database = mDatenbank
            End Using
        Catch ex As SqlException
            ' Only a failed login counts as False; any other exception fails the test.
            Return False
        End Try
    End Function

    <Fact>
    Public Sub Die_Systempruefung_findet_den_Server()
        Dim mySetup = Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        Assert.Equal({Environment.MachineName}, mySetup.LocalServers.Items.Cast(Of String))
        Assert.Contains("Es gibt erreichbare SQL Server auf Ihrem Computer: " & vbCrLf & vbCrLf & Environment.MachineName, mySetup.Hinweistext.Text)
    End Sub

    <Fact>
    Public Sub Die_Datenbank_wird_angelegt_und_auf_Nachfrage_ersetzt()
        Dim mySetup = Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        ' Success means that no message box appears at all.
        Assert.Empty(Datenbank_anlegen(SqlServerStandIn.Passwort, DialogResult.OK))
        Assert.True(File.Exists(Datei(".mdf")))
        Assert.True(File.Exists(Datei(".ldf")))
        Assert.True(Anmelden_als_Benutzer())
        Assert.Matches("\[" & mDatenbank & "\] DBK=NULL DBD=(?!NULL)", mServer.Protokoll())
        ' The new user must have been made owner of the database.
        Assert.Contains("sp_changedbowner '" & mDatenbank & "_user' -> OK", mServer.Protokoll())
        Assert.True(SetupKPPPT_Local.My.MyProject.Forms.SQLAnbindung.Visible = False)
        Assert.True(mySetup.Deinstallieren.Enabled)

        ' A second run with the same name must first ask about replacing. The OK answer leads to a
        ' RESTORE with REPLACE.
        Dim myTexte = Datenbank_anlegen(SqlServerStandIn.Passwort, DialogResult.OK)
        Assert.Single(myTexte)
        Assert.StartsWith("Auf dem ausgewählten Server existiert bereits eine Datenbank mit dem Namen " & mDatenbank, myTexte(0))
        Assert.Matches("RESTORE DATABASE \[" & mDatenbank & "\] [^\n]*WITH REPLACE[^\n]* -> OK", mServer.Protokoll())

        ' Abbrechen beim Ersetzen beendet den Vorgang, ohne die bestehende Datenbank zu ändern.
        Assert.Single(Datenbank_anlegen(SqlServerStandIn.Passwort, DialogResult.Cancel))
        Assert.True(SetupKPPPT_Local.My.MyProject.Forms.SQLAnbindung.Visible)
        ' Splitting yields one more part than there are matches, so three parts mean two license
        ' entries. Those come from the two runs that went through, not from the cancelled one.
        Assert.Equal(2, Split(Protokoll(), "Lizenz wird eingetragen").Length - 1)
    End Sub

    <Fact>
    Public Sub Ein_falsches_Adminpasswort_legt_nichts_an()
        Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        ' A wrong sa password gives one message, and neither the database files nor the login may
        ' exist afterwards.
        Dim myTexte = Datenbank_anlegen("falsch", DialogResult.OK)
        Assert.Single(myTexte)
        Assert.Contains("nicht erreichbar", myTexte(0))
        Assert.False(File.Exists(Datei(".mdf")))
        Assert.False(Anmelden_als_Benutzer())
    End Sub

    <Fact>
    Public Sub Die_Deinstallation_entfernt_Anwendung_Datenbank_und_Login()
        Dim mySetup = Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        Datenbank_anlegen(SqlServerStandIn.Passwort, DialogResult.OK)
        ' The target folder is named after the test's database, so it is unique to this test.
        Dim myZiel As String = Path.Combine(Ordner, "Programme_" & mDatenbank)
        Assert.Equal({"Die Anwendung KPPPT 6.06 wurde installiert."}, Anwendung_installieren(myZiel, ""))
        Dim myKey = Registry.LocalMachine.OpenSubKey(gRegKeyPath)
        ' The link paths are read now because the uninstall removes this registry key.
        Dim myLinks As String() = {myKey.GetValue("DesktopLink"), myKey.GetValue("StartmenuLink")}

        mySetup.Deinstallieren.PerformClick()
        Dim myFenster = SetupKPPPT_Local.My.MyProject.Forms.UnInstall
        myFenster.DBName.Text = mDatenbank
        myFenster.DBBenutzer.Text = mDatenbank & "_user"
        myFenster.DBPasswort.Text = "Geheim1"
        ' The search must find the server on which the given user can log in, here the machine
        ' name.
        myFenster.Suche.PerformClick()
        Assert.Equal(Environment.MachineName, myFenster.MeineServer.Text)
        myFenster.txtUserID.Text = "sa"
        myFenster.txtPwd.Text = SqlServerStandIn.Passwort
        Dim myTexte = Meldungen(DialogResult.OK, Sub() myFenster.UnInstallDB.PerformClick())

        Assert.Equal({"Die Deinstallation der Anwendung KPPPT wurde vollständig durchgeführt."}, myTexte)
        Assert.False(System.IO.Directory.Exists(Path.Combine(myZiel, "KPPPTSQL")))
        ' Or, unlike OrElse, evaluates both sides; the result is False only when neither link file
        ' exists.
        Assert.False(File.Exists(myLinks(0)) Or File.Exists(myLinks(1)))
        Assert.False(File.Exists(Datei(".mdf")) Or File.Exists(Datei(".ldf")))
        Assert.False(Anmelden_als_Benutzer())
        Assert.Null(Registry.LocalMachine.OpenSubKey(gRegKeyPath))
    End Sub

    <Fact>
    Public Sub Ohne_das_Login_findet_die_Serversuche_keinen_Server()
        ' Creating gRegKeyPath makes the application look installed, which enables Deinstallieren.
        ' No database or login exists for this test's name, however.
        Setup_starten(OLEDBSchluessel, ODBCSchluessel, gRegKeyPath).Deinstallieren.PerformClick()
        Dim myFenster = SetupKPPPT_Local.My.MyProject.Forms.UnInstall
        myFenster.DBName.Text = mDatenbank
        myFenster.DBBenutzer.Text = mDatenbank & "_user"
        myFenster.DBPasswort.Text = "Geheim1"
        myFenster.Suche.PerformClick()
        ' The window stays open with an empty server list, and uninstalling stays disabled.
        Assert.True(myFenster.Visible)
        Assert.Equal(0, myFenster.MeineServer.Items.Count)
        Assert.False(myFenster.UnInstallDB.Enabled)
    End Sub
End Class
