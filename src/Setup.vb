''' <summary>
''' Runs the setup start form, which gates the database and front-end installation on the presence
''' of a SQL Server OLE DB or ODBC client provider. On load it labels the controls, prepares the log
''' and asks Provider_Bestimmen for a provider, storing the result in the shared gProvider. The
''' client-install buttons run the bundled MSI packages and call System_pruefen again once neither
''' button is enabled. Other buttons open further forms, and cancelling closes the shared log
''' streams before offering to show the log.
''' </summary>
Public Class Setup
    ''' <summary>
    ''' Folder of the running executable with a trailing backslash, so the MSI paths below resolve
    ''' next to the setup program rather than in the current working directory.
    ''' </summary>
    Dim strSetupPfad As String = New System.IO.FileInfo(Application.ExecutablePath).DirectoryName & "\"

    Private Sub Frontend_Installation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frontend_Installation.Click
        FrontendInstallieren.Show()
    End Sub

    Private Sub AccessRuntime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        MsgBox("Die Access-Runtime-Umgebung steht kostenlos im Microsoft-Download-Bereich zur Verfügung.")
    End Sub

    Private Sub Setup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Frontend_Installation.Text = "KPPPT &Version 6.06"
        SQLDB.Text = "KPPPT-&Datenbank erstellen"
        Willkommen.Text = "Willkommen bei der Installation der KPPPT  Version 6.06 (Lokale Installation)"
        Me.Text = "Setup KPPPT 6.06 (Lokale Installation) - Setupversion 6.06 vom 16.01.2022"

        ' Runs before any handler that writes to gLogW.
        LogDatei_Bereitstellen()

        'Test auf Voraussetzugen für die Datenbankinstallation
        gProvider = Provider_Bestimmen()
        ' An empty provider result disables both installation buttons, and System_pruefen runs
        ' only when a provider was found.
        If gProvider = "" Then
            SQLDB.Enabled = False
            Frontend_Installation.Enabled = False
            Hinweistext.Text = "Die Provider MSOLEDBSQL und MSODBCSQL konnten nicht gefunden werden, bitte installieren Sie zunächst diese Provider."
        Else
            System_pruefen()
        End If
    End Sub

    Private Sub Abbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Abbrechen.Click
        ' Errors are ignored from here on, so a failing close of the writer or stream still lets
        ' the log prompt and Me.Close run.
        On Error Resume Next
        gLogW.Close()
        gLogFS.Close()
        If MsgBox("Installationsprotokoll ansehen?", MsgBoxStyle.YesNo, "KPPPT Installation") = MsgBoxResult.Yes Then
            Shell("notepad.exe " & gLogdatei, AppWinStyle.MaximizedFocus)
        End If
        Me.Close()
    End Sub

    Private Sub KPPDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SQLDB.Click
        gLogW.WriteLine(vbCrLf & "[" & Date.Now.ToString & "] KPPPT-Backendinstallation...")
        SQLAnbindung.Show()
    End Sub

    Private Sub Deinstallieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Deinstallieren.Click
        UnInstall.Show()
    End Sub

    Private Sub MSSQLOLEDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSSQLOLEDB.Click
        gLogW.WriteLine("[" & Date.Now.ToString & "] Installation SQL Server OLEDB Client...")
        ' Shell waits for msiexec to exit, so the check below sees the outcome; the quotes keep a
        ' path with spaces intact.
        Shell("Msiexec.exe /i """ & strSetupPfad & "SQLCLient\msoledbsql.msi""", AppWinStyle.NormalFocus, True)
        If MSOLEDBSQLNichtInstalliert() Then
            ' Left enabled on failure so the user can retry.
            MSSQLOLEDB.Enabled = True
            gLogW.WriteLine("[" & Date.Now.ToString & "] Installation SQL Server OLEDB fehlgeschlagen")
        Else
            MSSQLOLEDB.Enabled = False
            gLogW.WriteLine("[" & Date.Now.ToString & "] Installation SQL Server OLEDB abgeschlossen.")
        End If
        ' System_pruefen runs only once both client buttons are disabled, for example after both
        ' installs succeeded here.
        If MSSQLOLEDB.Enabled = False And MSSQLODBC.Enabled = False Then
            System_pruefen()
        End If
    End Sub

    Private Sub MSSQLODBC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSSQLODBC.Click
        gLogW.WriteLine("[" & Date.Now.ToString & "] Installation SQL Server ODBC Client...")
        ' Same sequence as the OLE DB handler, using the ODBC package and check.
        Shell("Msiexec.exe /i """ & strSetupPfad & "SQLCLient\msodbcsql.msi""", AppWinStyle.NormalFocus, True)
        If MSODBCSQLNichtInstalliert() Then
            MSSQLODBC.Enabled = True
            gLogW.WriteLine("[" & Date.Now.ToString & "] Installation SQL Server ODBC fehlgeschlagen")
        Else
            MSSQLODBC.Enabled = False
            gLogW.WriteLine("[" & Date.Now.ToString & "] Installation SQL Server ODBC abgeschlossen.")
        End If
        If MSSQLOLEDB.Enabled = False And MSSQLODBC.Enabled = False Then
            System_pruefen()
        End If

    End Sub

End Class
