''' <summary>
''' A dialog that collects the database name, SQL user and password used at install time, plus a
''' server and admin login, and passes them to Deinstallation. Eingabe_ok gates both the server
''' search and the uninstall. Both handlers copy the three inputs into gSQLDBName, gSQLUser and
''' gSQLPasswort before calling FindSQLserversmitDatenbank or Deinstallation. The credential fields
''' and the uninstall button are enabled only once a server is named. Start and cancel are logged
''' through gLogW.
''' </summary>
Public Class UnInstall

    Private Sub Uninstall_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Deinstallation der Anwendung KPPPT"
        Ueberschrift.Text = "Bitte geben Sie an, welchen Namen, welchen Benutzer und welches Passwort Sie bei der Installationfür die Datenbank der Anwendung KPPPT verwendet haben."
        Serversuche.Text = "Bitte geben Sie den Servernamen manuell ein oder lassen Sie nach Datenbanken mit den oben angegebenen Eigenschaften suchen"
        Label4.Text = "Bitte wählen Sie den Server aus, auf dem sich die KPPPT-Datenbank befindet und geben dannBenutzername und Passwort eines Benutzers ein, der auf diesem Server administrative Rechte hat."
        gLogW.WriteLine("[" & Date.Now.ToString & "] Starte Deinstallation...")
        Meldung.Visible = False
        Fortschritt.Visible = False
        ' The form is disabled while it is shown and painted by DoEvents, so no input is taken
        ' before it is fully drawn.
        Me.Enabled = False
        Me.Show()
        Application.DoEvents()
        Me.Enabled = True
    End Sub


    Private Sub UnInstallDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnInstallDB.Click
        If Not Eingabe_ok() Then Exit Sub
        gSQLDBName = DBName.Text
        gSQLUser = DBBenutzer.Text
        gSQLPasswort = DBPasswort.Text
        ' Only without integrated security are the SQL login and password required; otherwise
        ' whatever the boxes hold is passed on.
        If chkIntSec.Checked = False Then
            If txtUserID.Text = "" Then
                MsgBox("Bitte geben Sie den SQL-Benutzer an.")
                txtUserID.Focus()
                Exit Sub
            End If
            If txtPwd.Text = "" Then
                MsgBox("Bitte geben Sie das Passwort an.")
                txtPwd.Focus()
                Exit Sub
            End If
        End If
        Fortschritt.Minimum = 0
        Fortschritt.Maximum = 100
        Fortschritt.Visible = True
        Meldung.Visible = True
        Dim servername As String
        ' A port is appended after a comma, e.g. server "srv" and port "1433" give "srv, 1433".
        If Portnummer.Text = "" Then
            servername = MeineServer.Text
        Else
            servername = MeineServer.Text & ", " & Portnummer.Text
        End If
        Deinstallation(servername, txtUserID.Text, txtPwd.Text)
        ' After Deinstallation returns, the dialog closes and the Setup form disables its
        ' Deinstallieren button and relabels Abbrechen as "Fertig!".
        Me.Close()


        Setup.Deinstallieren.Enabled = False
        Setup.Abbrechen.Text = "Fertig!"
    End Sub

    Private Sub chkIntSec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If chkIntSec.Checked Then
            txtPwd.Enabled = False
            txtUserID.Enabled = False
        Else
            txtPwd.Enabled = True
            txtUserID.Enabled = True
        End If
    End Sub


    Private Sub MeineServer_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeineServer.Leave
        Felder_oeffnen()
    End Sub

    ''' <summary>
    ''' Runs when the server box is left or its selection changes. Empty server text disables the
    ''' login fields, the checkbox and the uninstall button; otherwise the login fields follow the
    ''' inverse of chkIntSec.
    ''' </summary>
    Public Sub Felder_oeffnen()
        If MeineServer.Text <> "" Then
            txtUserID.Enabled = Not chkIntSec.Checked
            txtPwd.Enabled = Not chkIntSec.Checked
            chkIntSec.Enabled = True
            UnInstallDB.Enabled = True
        Else
            txtUserID.Enabled = False
            txtPwd.Enabled = False
            chkIntSec.Enabled = False
            UnInstallDB.Enabled = False
        End If
    End Sub


    Private Sub Abbruch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbruch.Click
        ' A failing log write must not stop the dialog from closing.
        On Error Resume Next
        gLogW.WriteLine("[" & Date.Now.ToString & "] KPPPT-Deinstallation abgebrochen.")
        Me.Close()
    End Sub

  
    Private Sub MeineServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MeineServer.SelectedIndexChanged
        Felder_oeffnen()
    End Sub

    Private Sub Suche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Suche.Click
        If Not Eingabe_ok() Then Exit Sub

        gSQLDBName = DBName.Text
        gSQLUser = DBBenutzer.Text
        gSQLPasswort = DBPasswort.Text
        ' Clearing first keeps servers from an earlier search out of the new result.
        MeineServer.Items.Clear()
        FindSQLserversmitDatenbank()

        ' Only a single hit is auto-selected and unlocks the controls; with zero or several hits
        ' they stay disabled until a server is chosen, which then runs Felder_oeffnen.
        If MeineServer.Items.Count = 1 Then
            MeineServer.SelectedItem = MeineServer.Items(0)
            txtUserID.Enabled = Not chkIntSec.Checked
            txtPwd.Enabled = Not chkIntSec.Checked
            chkIntSec.Enabled = True
            UnInstallDB.Enabled = True
        Else
            txtUserID.Enabled = False
            txtPwd.Enabled = False
            chkIntSec.Enabled = False
            UnInstallDB.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Checks name, user and password in that order; the first empty one gets a message and focus
    ''' and yields False, and True requires all three filled.
    ''' </summary>
    Private Function Eingabe_ok() As Boolean
      

        Dim eValid As Boolean = False
        If DBName.Text = "" Then
            MsgBox("Bitte geben Sie den gewünschten Namen für die Datenbank an.")
            DBName.Focus()
        ElseIf DBBenutzer.Text = "" Then
            MsgBox("Bitte geben Sie den gewünschten Namen für den SQL-Benutzer an.")
            DBBenutzer.Focus()
        ElseIf DBPasswort.Text = "" Then
            MsgBox("Bitte geben Sie das gewünschte Passwort für den SQL-Benutzer an.")
            DBPasswort.Focus()
        Else
            eValid = True
        End If
        Return eValid
    End Function

    ''' <summary>
    ''' Toggles only the login fields and does not look at whether a server is named, unlike
    ''' Felder_oeffnen.
    ''' </summary>
    Private Sub chkIntSec_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIntSec.CheckedChanged
        If chkIntSec.Checked Then
            txtPwd.Enabled = False
            txtUserID.Enabled = False
        Else
            txtPwd.Enabled = True
            txtUserID.Enabled = True
        End If
    End Sub
End Class
