Imports SetupKPPPT_Local

Public Class INIDateiTests
    <Fact>
    Public Sub Geschriebene_Werte_werden_gelesen_fehlende_geben_den_Standard()
        Dim myPfad As String = Path.Combine(Ordner, "Test_" & Guid.NewGuid().ToString("N") & ".ini")
        Dim myINI As New INIDatei(myPfad)
        myINI.WertSchreiben("KPPPT", "SQLServer", "alt")
        myINI.WertSchreiben("Verbindungen", "DBName1", "KPPDB")
        myINI.WertSchreiben("KPPPT", "ExportPfad", "C:\Export\")
        ' This key differs from the first write only in case. It replaces that value, and the last
        ' check shows it also changes the stored key spelling to SQLSERVER.
        myINI.WertSchreiben("kpppt", "SQLSERVER", "neu")

        Dim myLeser As New INIDatei(myPfad)
        Assert.Equal("neu", myLeser.WertLesen("KPPPT", "SQLServer", "", 1024))
        Assert.Equal("C:\Export\", myLeser.WertLesen("KPPPT", "ExportPfad", "", 1024))
        Assert.Equal("KPPDB", myLeser.WertLesen("Verbindungen", "DBName1", "", 1024))
        ' A size of 4 returns only three characters, KPP.
        Assert.Equal("KPP", myLeser.WertLesen("Verbindungen", "DBName1", "", 4))
        Assert.Equal("Standard", myLeser.WertLesen("Verbindungen", "SQLServer", "Standard", 1024))
        ' A section that does not exist also gives the default, just as a missing key or a missing
        ' file does.
        Assert.Equal("Standard", myLeser.WertLesen("CL", "DBName1", "Standard", 1024))
        Assert.Equal("Standard", New INIDatei(myPfad & ".fehlt").WertLesen("KPPPT", "SQLServer", "Standard", 1024))
        ' Sections and keys keep the order in which they were first written, and the file has no
        ' blank lines.
        Assert.Equal({"[KPPPT]", "SQLSERVER=neu", "ExportPfad=C:\Export\", "[Verbindungen]", "DBName1=KPPDB"}, File.ReadAllLines(myPfad))
    End Sub
End Class
