Imports SetupKPPPT_Local

Public Class SetupTests
    Inherits Formtest

    <Fact>
    Public Sub Ohne_Treiber_sind_Datenbank_und_Anwendung_gesperrt()
        ' No keys are given, and Setup_starten deletes both driver keys, so neither driver counts
        ' as installed.
        Dim mySetup = Setup_starten()
        Assert.False(mySetup.SQLDB.Enabled)
        Assert.False(mySetup.Frontend_Installation.Enabled)
        ' Only the driver installation buttons stay usable.
        Assert.True(mySetup.MSSQLOLEDB.Enabled)
        Assert.Contains("MSOLEDBSQL und MSODBCSQL", mySetup.Hinweistext.Text)
    End Sub

    <Fact>
    Public Sub Mit_beiden_Treibern_laeuft_die_Systempruefung()
        Dim mySetup = Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        Assert.True(mySetup.SQLDB.Enabled)
        Assert.True(mySetup.Frontend_Installation.Enabled)
        ' The ODBC button is disabled because its driver key already exists.
        Assert.False(mySetup.MSSQLODBC.Enabled)
        Assert.Equal("Hinweise zur Installation:", mySetup.Starttext.Text)
        Assert.Contains("keine erreichbaren SQL Server", mySetup.Hinweistext.Text)
    End Sub

    <Fact>
    Public Sub Die_Treiber_werden_installiert_danach_laeuft_die_Systempruefung()
        Dim mySetup = Setup_starten()
        ' The driver counts as installed once its key appears. With the ODBC driver still missing,
        ' SQLDB stays disabled.
        mySetup.MSSQLOLEDB.PerformClick()
        Assert.NotNull(Registry.LocalMachine.OpenSubKey(OLEDBSchluessel))
        Assert.False(mySetup.MSSQLOLEDB.Enabled)
        Assert.False(mySetup.SQLDB.Enabled)
        mySetup.MSSQLODBC.PerformClick()
        Assert.NotNull(Registry.LocalMachine.OpenSubKey(ODBCSchluessel))
        Assert.False(mySetup.MSSQLODBC.Enabled)
        ' Only after the second driver does the system check run and enable SQLDB.
        Assert.True(mySetup.SQLDB.Enabled)
        Assert.Equal("Hinweise zur Installation:", mySetup.Starttext.Text)
        ' Protokoll closes the log writer, so nothing after this line can be logged in this test.
        Dim myProtokoll As String = Protokoll()
        Assert.Contains("Installation SQL Server OLEDB abgeschlossen.", myProtokoll)
        Assert.Contains("Installation SQL Server ODBC abgeschlossen.", myProtokoll)
        Assert.Contains("Systemprüfung abgeschlossen", myProtokoll)
    End Sub

    <Fact>
    Public Sub Abbrechen_schliesst_das_Protokoll_und_das_Setup()
        Dim mySetup = Setup_starten(OLEDBSchluessel, ODBCSchluessel)
        ' The only message box is the question about the log, answered with Yes.
        Dim myTexte = Meldungen(DialogResult.Yes, Sub() mySetup.Abbrechen.PerformClick())
        Assert.Equal({"Installationsprotokoll ansehen?"}, myTexte)
        ' gLogW's BaseStream is Nothing, which shows the log writer was closed.
        Assert.Null(gLogW.BaseStream)
        Assert.True(mySetup.IsDisposed)
    End Sub
End Class
