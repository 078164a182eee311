Imports SetupKPPPT_Local

Public Class SQLAnbindungTests
    Inherits Formtest

    Private Function Dialog_oeffnen() As SQLAnbindung
        ' Clicking SQLDB opens the default instance of SQLAnbindung. Each field is then filled
        ' with a valid value, so a test can spoil exactly one field.
        Setup_starten(OLEDBSchluessel, ODBCSchluessel).SQLDB.PerformClick()
        With SetupKPPPT_Local.My.MyProject.Forms
            Dim myDialog = .SQLAnbindung
            myDialog.MeineServer.Text = "localhost"
            myDialog.Felder_oeffnen()
            myDialog.DBName.Text = "KPPDB"
            myDialog.DBBenutzer.Text = "kppuser"
            myDialog.DBPasswort.Text = "geheim"
            myDialog.txtUserID.Text = "sa"
            myDialog.txtPwd.Text = "sapw"
            ' The data and log paths point into the test folder, never at a folder of the machine.
            myDialog.Datenpfad.Text = Ordner
            myDialog.LogFilePfad.Text = Ordner
            Return myDialog
        End With
    End Function

    <Fact>
    Public Sub Ein_leeres_Feld_wird_gemeldet_und_nichts_installiert()
        Dim myDialog = Dialog_oeffnen()
        ' All fields are filled, so the button is enabled. Emptying the user afterwards must
        ' therefore be caught by the click's own check.
        Assert.True(myDialog.InstallDB.Enabled)
        myDialog.DBBenutzer.Text = ""
        Dim myTexte = Meldungen(DialogResult.OK, Sub() myDialog.InstallDB.PerformClick())
        Assert.Equal({"Bitte geben Sie den gewünschten Namen für den SQL-Benutzer an."}, myTexte)
        ' The progress bar stays hidden, which shows the installation never started.
        Assert.False(myDialog.Fortschritt.Visible)
    End Sub

    <Fact>
    Public Sub Ein_ungueltiger_Lizenzschluessel_wird_abgewiesen()
        Dim myDialog = Dialog_oeffnen()
        myDialog.vKey.Text = "123456123456123456"
        ' The key is rejected by the click itself, before any installation step.
        Dim myTexte = Meldungen(DialogResult.OK, Sub() myDialog.InstallDB.PerformClick())
        Assert.Equal({"Der eingegebene Lizenzschlüssel ist ungültig. Bitte überprüfen Sie Ihre Eingabe."}, myTexte)
        Assert.False(myDialog.Fortschritt.Visible)
    End Sub
End Class
