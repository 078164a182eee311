''' <summary>
''' Collects where and how the application database is installed: the target server, a connection
''' login, the database name, a SQL login with password, the data and log folders and, unless the
''' sample database is chosen, a backup file. At load the server list is copied from
''' Setup.LocalServers. Felder_oeffnen enables the connection fields and refills the data and log
''' paths whenever the server field is left or another server is picked. A click on InstallDB runs
''' Eingabe_ok, checks a non-empty license key with GueltigerKey, shows the progress controls and
''' hands server, password, user and port to DB_Anhaengen_SQL; Abbruch writes a log line and closes.
''' </summary>
Public Class SQLAnbindung

    Private Sub SQLAnbindung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Auf welchem SQL Server soll die Datenbank installiert werden?"
        Ueberschrift.Text = "Bitte geben Sie den Namen der Datenbank, den SQL-Benutzer und sein Passwort für die Anwendung KPPPT an."
        Meldung.Visible = False
        Fortschritt.Visible = False
        ' Die Server der Systemprüfung stehen zur Auswahl; ein anderer Server kann eingetippt werden.
        MeineServer.Items.Clear()
        For Each eintrag In Setup.LocalServers.Items
            MeineServer.Items.Add(eintrag.ToString)
        Next
        ' This applies the same rule that MusterDB_CheckedChanged keeps later: the backup path can
        ' be edited only while the sample database is not chosen.
        Sicherungpfad.Enabled = Not MusterDB.Checked
        ' If the server field is still empty at this point, the user, password,
        ' integrated-security and InstallDB controls stay disabled until a server is entered.
        Felder_oeffnen()
    End Sub

    Private Sub InstallDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InstallDB.Click
        If Not Eingabe_ok() Then Exit Sub
        ' An empty key skips the check, so only a key that was actually typed must pass
        ' GueltigerKey.
        If vKey.Text <> "" AndAlso Not GueltigerKey(vKey.Text) Then
            MsgBox("Der eingegebene Lizenzschlüssel ist ungültig. Bitte überprüfen Sie Ihre Eingabe.")
            vKey.Focus()
            Exit Sub
        End If
        Fortschritt.Minimum = 0
        Fortschritt.Maximum = 100
        Fortschritt.Visible = True
        Meldung.Visible = True
        ' The password is passed before the user ID.
        DB_Anhaengen_SQL(MeineServer.Text, txtPwd.Text, txtUserID.Text, Portnummer.Text)
    End Sub

    ''' <summary>
    ''' Prüft die Felder der Reihe nach und setzt den Fokus auf das erste leere. Nur aus
    ''' Leerzeichen bestehender Text gilt als ausgefüllt.
    ''' </summary>
    Private Function Eingabe_ok() As Boolean
        Dim myFeld As TextBox = Nothing
        Dim myText As String = ""
        ' The checks form a first-match chain, so each click gives at most one message, for the
        ' first empty field in this order. For example, with DBName filled and both DBBenutzer and
        ' Datenpfad empty, only the message about the SQL user name appears, and the focus goes to
        ' DBBenutzer.
        If DBName.Text = "" Then
            myFeld = DBName : myText = "Bitte geben Sie den gewünschten Namen für die Datenbank an."
        ElseIf DBBenutzer.Text = "" Then
            myFeld = DBBenutzer : myText = "Bitte geben Sie den gewünschten Namen für den SQL-Benutzer an."
        ElseIf DBPasswort.Text = "" Then
            myFeld = DBPasswort : myText = "Bitte geben Sie das gewünschte Passwort für den SQL-Benutzer an."
        ElseIf chkIntSec.Checked = False And txtUserID.Text = "" Then
            myFeld = txtUserID : myText = "Bitte geben Sie den SQL-Benutzer an."
        ElseIf chkIntSec.Checked = False And txtPwd.Text = "" Then
            myFeld = txtPwd : myText = "Bitte geben Sie das Passwort an."
        ElseIf Datenpfad.Text = "" Then
            myFeld = Datenpfad : myText = "Bitte geben Sie den Datenpfad an."
        ElseIf LogFilePfad.Text = "" Then
            myFeld = LogFilePfad : myText = "Bitte geben Sie den Pfad für die Logdatei an."
        ElseIf MusterDB.Checked = False And Sicherungpfad.Text = "" Then
            myFeld = Sicherungpfad : myText = "Bitte geben Sie die Sicherungsdatei an."
        End If
        If myFeld Is Nothing Then Return True
        MsgBox(myText)
        myFeld.Focus()
        Return False
    End Function

    Private Sub MeineServer_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeineServer.Leave
        Felder_oeffnen()
    End Sub

    Private Sub MeineServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeineServer.SelectedIndexChanged
        Felder_oeffnen()
    End Sub

    Public Sub Felder_oeffnen()
        ' Läuft beim Verlassen des Serverfelds und bei jeder Auswahl; die Pfade kommen aus der
        ' Registry der Instanz.
        Dim myOffen As Boolean = MeineServer.Text <> ""
        txtUserID.Enabled = myOffen And Not chkIntSec.Checked
        txtPwd.Enabled = myOffen And Not chkIntSec.Checked
        chkIntSec.Enabled = myOffen
        InstallDB.Enabled = myOffen
        If myOffen Then
            ' Each call overwrites Datenpfad and LogFilePfad, so paths typed by hand are replaced
            ' whenever the server field is left or a server is selected.
            Dim Context As String = FindInstance(MeineServer.Text)
            Datenpfad.Text = GetDataRoot(Context, "DefaultData")
            LogFilePfad.Text = GetDataRoot(Context, "DefaultLog")
        End If
    End Sub

    Private Sub chkIntSec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIntSec.CheckedChanged
        txtPwd.Enabled = Not chkIntSec.Checked
        txtUserID.Enabled = Not chkIntSec.Checked
    End Sub

    Private Sub MusterDB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MusterDB.CheckedChanged
        Sicherungpfad.Enabled = Not MusterDB.Checked
    End Sub

    Private Sub Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbruch.Click
        ' Ein fehlschlagender Logeintrag darf das Schließen nicht verhindern.
        On Error Resume Next
        gLogW.WriteLine("[" & Date.Now.ToString & "] KPPPT-Backendinstallation abgebrochen.")
        Me.Close()
    End Sub
End Class
