Imports SetupKPPPT_Local

Public Class SetupTests
    Inherits Formtest

    <Fact>
    Public Sub Ohne_Treiber_sind_Datenbank_und_Anwendung_gesperrt()
        Registry_mit()
        Dim mySetup = SetupKPPPT_Local.My.MyProject.Forms.Setup
        mySetup.Show()
        Assert.False(mySetup.SQLDB.Enabled)
        Assert.False(mySetup.Frontend_Installation.Enabled)
        Assert.True(mySetup.MSSQLOLEDB.Enabled)
        Assert.Contains("MSOLEDBSQL und MSODBCSQL", mySetup.OfficePfad.Text)
    End Sub

    <Fact>
    Public Sub Mit_beiden_Treibern_laeuft_die_Systempruefung()
        Registry_mit(OLEDBSchluessel, ODBCSchluessel)
        Dim mySetup = SetupKPPPT_Local.My.MyProject.Forms.Setup
        mySetup.Show()
        Assert.True(mySetup.SQLDB.Enabled)
        Assert.True(mySetup.Frontend_Installation.Enabled)
        Assert.False(mySetup.MSSQLODBC.Enabled)
        Assert.Equal("Hinweise zur Installation:", mySetup.Starttext.Text)
        Assert.Contains("keine erreichbaren SQL Server", mySetup.OfficePfad.Text)
    End Sub
End Class
