Imports System.IO
Imports System.Security
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports Microsoft.Win32

''' <summary>
''' Shared state and helpers for the setup program. The Public fields below are set by one step and
''' read by later ones. Every method writes to gLogW, so LogDatei_Bereitstellen has to run before
''' any of them.
''' </summary>
Module AllgemeineFunktionen
    Public gAlleServer As String
    ''' <summary>
    ''' Folder name placed between the running executable's directory and the setup files. The
    ''' leading and trailing backslashes let it be joined directly, as in DB_Anhaengen_SQL and
    ''' System_pruefen.
    ''' </summary>
    Public Const gInstallationsOrdner As String = "\KPPPT606\"
    Public gUpdatepfad As String
    ''' <summary>
    ''' Running error counter. Steps add one on failure instead of stopping. Deinstallation resets
    ''' it to zero and reads it at the end to choose its closing message.
    ''' </summary>
    Public gFehler As Integer
    Public gProvider As String
    Public gProviderODBC As String
    Public gLogdatei As String
    Public gAccessPfad As String
    ''' <summary>
    ''' gLogFS and gLogW are opened once by LogDatei_Bereitstellen and stay open for the whole run;
    ''' nothing in this module closes them.
    ''' </summary>
    Public gLogFS As FileStream
    Public gLogW As StreamWriter
    ''' <summary>
    ''' gSQLUser, gSQLDBName and gSQLPasswort are filled from the SQLAnbindung form in
    ''' DB_Anhaengen_SQL and reused by IniDateiSchreiben, ProgrammDBVorhanden and DB_Loeschen_SQL.
    ''' The password is the one given to the new SQL login, not the one used to connect as
    ''' administrator.
    ''' </summary>
    Public gSQLUser As String
    Public gSQLDBName As String
    Public gSQLPasswort As String
    Public gExportPfad As String
    Public gInstallPfad As String
    ''' <summary>
    ''' Only assigned in System_pruefen when INSTALL.INI exists. Otherwise gOhneInstallIni is set to
    ''' True, so callers should check that flag before using this object.
    ''' </summary>
    Public myINIDatei As INIDatei
    Public gOhneInstallIni As Boolean
    ''' <summary>
    ''' Server name with an optional ",port" suffix, built in DB_Anhaengen_SQL and written into both
    ''' connection strings of the INI file.
    ''' </summary>
    Public gServermitPort As String
    Public Const gProgrammkuerzel As String = "KPPPT"
    ''' <summary>
    ''' Relative to gUpdatepfad; used only when the sample database option is chosen.
    ''' </summary>
    Public Const gBAKDateiname As String = "SQLDB\KPPPTLeer606.bak"
    Public Const gVersion As String = "6.06"
    Public Const gSetupversion As String = " - Setupversion 6.06 vom 16.01.2022"
    Public Const gInstArt As String = "(Lokale Installation)"
    ''' <summary>
    ''' Key under HKLM that holds the install location and the shortcut paths. Programm_RegKey
    ''' reports whether it exists, and Deinstallation deletes the whole tree.
    ''' </summary>
    Public Const gRegKeyPath As String = "SOFTWARE\LORDAVEX\KPPPTSQL"
    Public Const gProgrammordner As String = "KPPPTSQL\"
    Public Const gLinkName As String = "KPP Prüfungstool SQL"
    ''' <summary>
    ''' Numeric root handle expected by the WMI StdRegProv methods, which take the hive as a number
    ''' rather than as a RegistryKey.
    ''' </summary>
    Public Const HKEY_LOCAL_MACHINE = &H80000002
    '''''''''''''''''''''''''''''''''''''
    ' Ermitteln, ob Access vorhanden ist
    '''''''''''''''''''''''''''''''''''''

    Public Function GetMSAccessInformation() As String

        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Suche installierte Access Version")
        Dim myReturnString As String = ""
        Dim RegPath As String = "Access.Application\CurVer"
        ' The default value of CurVer has the form "Access.Application.N"; splitting at dots puts
        ' N in parts(2). An absent key leaves the string empty, which turns into the error text
        ' and adds one to gFehler. System_pruefen detects that case by searching for "Fehler" in
        ' the result.
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(RegPath)
            If Not key Is Nothing Then
                Dim Resultstr As String = CType(key.GetValue(""), String)
                Dim parts As String() = Resultstr.Split(New Char() {"."c})
                myReturnString = "MS Access Version " & parts(2) & " gefunden"
            End If
        End Using
        If myReturnString = "" Then
            myReturnString = "Fehler: Keine passende MS Access Version gefunden"
            gFehler = gFehler + 1
        End If
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] " & myReturnString)
        Return myReturnString
    End Function

    ''' <summary>
    ''' Returns "MSOLEDBSQL" when the OLE DB driver key exists and an empty string otherwise. As a
    ''' side effect it enables each driver's install button on Setup only when that driver is
    ''' missing, so a disabled button means the driver is present.
    ''' </summary>
    Public Function Provider_Bestimmen() As String
        Dim myReturn As String = ""
        If MSOLEDBSQLNichtInstalliert() = False Then
            myReturn = "MSOLEDBSQL"
            Setup.MSSQLOLEDB.Enabled = False
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Provider " & myReturn & " wird zur Verbindungsherstellung benutzt.")
        Else
            Setup.MSSQLOLEDB.Enabled = True
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Provider MSOLEDBSQL konnte nicht gefunden werden, muss installiert werden.")
        End If
        If MSODBCSQLNichtInstalliert() = False Then
            Setup.MSSQLODBC.Enabled = False
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Provider MSODBCSQL ist installiert")
        Else
            Setup.MSSQLODBC.Enabled = True
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Provider MSODBCSQL konnte nicht gefunden werden, muss installiert werden.")
        End If

        Return myReturn
    End Function


    ''' <summary>
    ''' The name is inverted: True means the registry key for the OLE DB driver is absent. Only the
    ''' key's presence is checked, not any value inside it, and the Using block disposes the key on
    ''' both return paths.
    ''' </summary>
    Public Function MSOLEDBSQLNichtInstalliert() As Boolean
        Dim RegPath As String = "SOFTWARE\Microsoft\Microsoft OLE DB Driver for SQL Server\Currentversion"
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegPath)
            If Not key Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same check as MSOLEDBSQLNichtInstalliert, but for the ODBC Driver 17 key; True means not
    ''' found. Other ODBC driver versions have different key names and are not recognised here.
    ''' </summary>
    Public Function MSODBCSQLNichtInstalliert() As Boolean
        Dim RegPath As String = "SOFTWARE\Microsoft\Microsoft ODBC Driver 17 for SQL Server\Currentversion"
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegPath)
            If Not key Is Nothing Then
                Return False
            Else
                Return True
            End If
        End Using
    End Function
    '''''''''''''''''''''''''''''''''''''''''''
    ' Log erzeugen
    '''''''''''''''''''''''''''''''''''''''''''

    Public Sub LogDatei_Bereitstellen()
        ' Day, month, year, hour, minute and second are joined without zero padding, so a
        ' single-digit part takes one character. For example, hour 9, minute 5 and second 7 give
        ' "957" after the underscore.
        Dim myDatestring As String = CStr(DateTime.Today.Day) & CStr(DateTime.Today.Month) & CStr(DateTime.Today.Year) & "_" & DateTime.Now.Hour.ToString & DateTime.Now.Minute.ToString & DateTime.Now.Second.ToString
        gLogdatei = System.Environment.GetEnvironmentVariable("Tmp") & "\KPPPTInstallLog_" & myDatestring & ".txt"
        ' OpenOrCreate opens an existing file of the same name instead of failing.
        gLogFS = New FileStream(gLogdatei, FileMode.OpenOrCreate, FileAccess.Write)
        gLogW = New StreamWriter(gLogFS)
        ' AutoFlush passes each line through to the file at once, so the log is complete up to the
        ' last written step even if setup ends abruptly.
        gLogW.AutoFlush = True
        gLogW.WriteLine("Installationsprotokoll KPPPT 6.06 (Lokale Installation) Installationsstart: " & DateTime.Now)
    End Sub

    ''' <summary>
    ''' Needs gInstallPfad with a trailing backslash and the globals set by DB_Anhaengen_SQL, so it
    ''' belongs after the database step. Keys ending in 1 in the Verbindungen section describe the
    ''' first connection.
    ''' </summary>
    Public Sub IniDateiSchreiben()
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Erstelle INI-Datei KPPPT.ini in Ordner " & gInstallPfad & "...")
        ' ini-Datei erstellen 
        Dim myIni As New INIDatei(gInstallPfad & "KPPPT.ini")
        ' The SQLServer key receives the database name, the same value that goes into DBName1 and
        ' SQLDBName1.
        myIni.WertSchreiben(gProgrammkuerzel, "SQLServer", gSQLDBName)
        myIni.WertSchreiben(gProgrammkuerzel, "ExportPfad", gExportPfad)
        myIni.WertSchreiben(gProgrammkuerzel, "Resize", "False")
        myIni.WertSchreiben(gProgrammkuerzel, "Zoomschriftgroesse", "9")
        myIni.WertSchreiben(gProgrammkuerzel, "VersionFuerUpdate", gVersion)
        myIni.WertSchreiben("Verbindungen", "DBName1", gSQLDBName)
        ' Neither connection string contains a password; it is stored separately under SQLPW1.
        ' gServermitPort supplies the Data Source, so a port chosen during setup is kept.
        myIni.WertSchreiben("Verbindungen", "VerbindungOLEDB1", "Provider=MSOLEDBSQL;Persist Security Info=True;User ID=" & gSQLUser & ";Initial Catalog=" & gSQLDBName & ";Data Source=" & gServermitPort & ";Current Language=German")
        myIni.WertSchreiben("Verbindungen", "VerbindungODBC1", "ODBC;DRIVER={ODBC Driver 17 for SQL Server};SERVER=" & gServermitPort & ";DATABASE=" & gSQLDBName & ";UID=" & gSQLUser & ";REGIONAL=NO")
        myIni.WertSchreiben("Verbindungen", "SQLDBName1", gSQLDBName)
        myIni.WertSchreiben("Verbindungen", "SQLServer1", gServermitPort)
        ' The password goes through fVS and then gets seven # characters appended. Recovering it
        ' means removing those seven characters and applying fES, which reverses fVS.
        myIni.WertSchreiben("Verbindungen", "SQLPW1", fVS(gSQLPasswort) & "#######")
        myIni.WertSchreiben("Verbindungen", "Freigegeben1", "wahr")
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] INI-Datei erstellt.")
    End Sub


    Public Function VerknuepfungenAnlegen(pWas As String) As Integer
        '=================================================================
        ' Aufruf:           VerknuepfungenAnlegen("Desktop")
        '                   VerknuepfungenAnlegen("Startmenu")
        ' Rückgabewerte:      0   Fehlerfrei durchgelaufen
        '                     2   Fehler
        ' Parameter:        Desktop : Verknüpfung wird auf Desktop aller Benutzer angelegt
        '                   Startmenu : Verknüpfung wird in Startmenü aller Benutzer angelegt
        '===================================================================
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(gRegKeyPath)
        Dim myReturn As Integer = 0

        ' Any error from here on jumps to the handler, which logs it, counts it and returns 2. The
        ' success path leaves through the first Exit Function, so the result stays at the Integer
        ' default of 0.
        On Error GoTo AlleVerknuepfungenAnlegenError
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Frontendsuche...")

        ' The shortcut targets the Access front end inside gInstallPfad, which must end with a
        ' backslash.
        Dim myTarget As String = gInstallPfad & "KPPPT.accde"

        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] " & pWas & "-Verknüpfung anlegen...")
        Dim myStdRegProv As Object
        Dim myShellLnk As Object
        ' The registry write below goes through WMI rather than Microsoft.Win32. The reg key
        ' opened at the top is only used to read the value back for the log.
        myStdRegProv = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\default:StdRegProv")
        myShellLnk = CreateObject("WScript.Shell")
        Dim myPath As String
        ' "UserDesktop" and "UserStartmenu" select the current user's folders. Any other pWas
        ' leaves myPath empty, so the shortcut path starts with "\" on the current drive.
        Select Case pWas
            Case "Desktop" : myPath = myShellLnk.SpecialFolders("AllUsersDesktop").ToString
            Case "UserDesktop" : myPath = myShellLnk.SpecialFolders("Desktop").ToString
            Case "Startmenu" : myPath = myShellLnk.SpecialFolders("AllUsersStartmenu").ToString
            Case "UserStartmenu" : myPath = myShellLnk.SpecialFolders("Startmenu").ToString
            Case Else : myPath = ""
        End Select
        Dim myDestinationShortcut As Object = myShellLnk.CreateShortcut(myPath & "\" & gLinkName & ".lnk")
        myDestinationShortcut.TargetPath = myTarget
        myDestinationShortcut.WindowStyle = 3 'Als Maximiert starten
        myDestinationShortcut.IconLocation = gInstallPfad & "KPPPT.ico"
        myDestinationShortcut.Description = gLinkName
        myDestinationShortcut.Save()

        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] " & pWas & "-Verknüpfung wurde angelegt.")

        'RegistryEintragen
        myStdRegProv.SetStringValue(HKEY_LOCAL_MACHINE, gRegKeyPath, pWas & "Link", myPath & "\" & gLinkName & ".lnk")
        ' The value name is pWas plus "Link", for example "DesktopLink". Deinstallation reads back
        ' only DesktopLink and StartmenuLink, so shortcuts made with the User variants are not
        ' deleted there.
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Eintrag in Registry für " & pWas & "Link: " & reg.GetValue(pWas & "Link"))
        Desktop_aktualisieren.WinApi.RefreshDesktop()

        Exit Function
Ende:
        VerknuepfungenAnlegen = myReturn
        Exit Function

' Err.Number and Err.Description still describe the error that caused the jump. After logging and
' counting, control goes to Ende to hand back 2.
AlleVerknuepfungenAnlegenError:
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] " & pWas & "-Verknüpfung konnte nicht angelegt werden, Fehler: " & Err.Number & " " & Err.Description)
        gFehler = gFehler + 1
        myReturn = 2
        GoTo Ende
    End Function

    ''''''''''''''''''''''''''''''''''''''
    'Prüfen, ob bereits installiert 
    ''''''''''''''''''''''''''''''''''''''
    Public Function Programm_RegKey() As Boolean
        ' True when the program's HKLM key exists; System_pruefen uses this to enable the
        ' uninstall button.
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(gRegKeyPath)
        If Not key Is Nothing Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Installs the program database on a server. It connects without a catalog, creates the login
    ''' gSQLUser and grants it dbcreator, then restores a backup and makes it the login's default
    ''' database. Next it reconnects inside that database to change the owner and write the license,
    ''' and finally closes SQLAnbindung. Login and role failures are only logged, so an existing
    ''' login does not stop the run; restore failures end the method early.
    ''' </summary>
    Public Sub DB_Anhaengen_SQL(pServer As String, pPW As String, pUserID As String, Optional pPort As String = "")
        ' Datenbank am SQL-Server hinzufügen 

        Dim myconn As New System.Data.SqlClient.SqlConnection
        Dim mycmd As New SqlClient.SqlCommand
        ' Copied from the form here so that IniDateiSchreiben and the uninstall path later see the
        ' same values.
        gSQLUser = SQLAnbindung.DBBenutzer.Text
        gSQLDBName = SQLAnbindung.DBName.Text
        gSQLPasswort = SQLAnbindung.DBPasswort.Text


        Dim mySQLConn As String
        Dim myDatenPfad As String
        Dim myLogfilePfad As String
        Dim myBakDatei As String
        gLogW.WriteLine("[" & System.DateTime.Now.ToString() & "] Datenbank wird an SQL Server " & pServer & " angehängt...")
        myDatenPfad = SQLAnbindung.Datenpfad.Text
        ' Both paths are forced to end with "\" because PruefeOrdner cuts off the last character,
        ' and the RESTORE MOVE targets are built by appending the database name directly.
        If Right(myDatenPfad, 1) <> "\" Then myDatenPfad = myDatenPfad & "\"
        PruefeOrdner(myDatenPfad, "Datenpfad")
        myLogfilePfad = SQLAnbindung.LogFilePfad.Text
        If Right(myLogfilePfad, 1) <> "\" Then myLogfilePfad = myLogfilePfad & "\"
        PruefeOrdner(myLogfilePfad, "Logfilepfad")

        Dim myServerMitPort As String
        ' For example, pServer "PC\SQLEXPRESS" with pPort "1433" gives "PC\SQLEXPRESS,1433", the
        ' form SqlClient accepts for an explicit port. An empty port leaves the name unchanged.
        If pPort <> "" Then
            myServerMitPort = pServer & "," & pPort
        Else
            myServerMitPort = pServer
        End If
        gServermitPort = myServerMitPort

        ' Setup files are expected in gInstallationsOrdner below the folder of the running
        ' executable.
        gUpdatepfad = New System.IO.FileInfo(Application.ExecutablePath).DirectoryName & gInstallationsOrdner

        ' Either way, the backup path is handed to the SQL Server service, so it is opened on the
        ' server side with the service's rights.
        If SQLAnbindung.MusterDB.Checked = True Then
            myBakDatei = gUpdatepfad & gBAKDateiname
        Else
            myBakDatei = SQLAnbindung.Sicherungpfad.Text
        End If

        SQLAnbindung.Meldung.Visible = True
        MeldungAnzeigenSQL("Verbindung zum Server herstellen...", 20)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Verbindung zum Server herstellen...")
        ' No Initial Catalog is given here. CREATE LOGIN, server roles and RESTORE are
        ' server-level statements and do not depend on the current database.
        If SQLAnbindung.chkIntSec.Checked = True Then
            mySQLConn = "Integrated Security=SSPI;Data Source=" & myServerMitPort
        Else
            mySQLConn = "Password=" & pPW & ";User ID=" & pUserID & ";Data Source=" & myServerMitPort
        End If

        ' A failed connection resets the progress bar and returns without raising gFehler, leaving
        ' the form open so the user can correct the input.
        Try
            myconn.ConnectionString = mySQLConn
            myconn.Open()
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Verbindung zum Server hergestellt.")
        Catch ex As Exception
            MsgBox("Der ausgewählte Server oder die Datenbank existiert nicht oder ist nicht erreichbar. Bitte überprüfen Sie Ihre Angaben und versuchen Sie es erneut.")
            SQLAnbindung.Fortschritt.Value = 0
            SQLAnbindung.Fortschritt.Visible = False
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Verbindung zum Server fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
            Err.Clear()
            Exit Sub
        End Try

        MeldungAnzeigenSQL("Benutzer " & gSQLUser & " anlegen...", 40)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Benutzer " & gSQLUser & " wird angelegt...")
        mycmd.CommandType = CommandType.Text
        mycmd.Connection = myconn

        'LoginName eintragen
        Try
            ' Closing brackets in the login name are doubled for the [ ] identifier, and quotes in
            ' the password are doubled for the N'' literal. Policy and expiry checks are switched
            ' off, so the server accepts whatever password was typed. An error such as an existing
            ' login is only logged.
            mycmd.CommandText = "CREATE LOGIN [" & Replace(gSQLUser, "]", "]]") & "] WITH PASSWORD=N'" & Replace(gSQLPasswort, "'", "''") & "', DEFAULT_LANGUAGE=[Deutsch], CHECK_EXPIRATION=OFF, CHECK_POLICY=OFF"
            mycmd.ExecuteNonQuery()
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Benutzer " & gSQLUser & " wurde erfolgreich angelegt.")
        Catch ex As Exception
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Benutzer " & gSQLUser & " konnte nicht angelegt werden. Fehler: " & Err.Number & " " & Err.Description)
            Err.Clear()
        End Try

        MeldungAnzeigenSQL("Benutzerrolle anlegen...", 50)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Benutzerrolle wird angelegt...")
        Try
            ' dbcreator lets the login create and restore databases. A failure is logged but does
            ' not stop the install.
            mycmd.CommandText = "EXEC sys.sp_addsrvrolemember @loginame = N'" & Replace(gSQLUser, "'", "''") & "', @rolename = N'dbcreator'"
            mycmd.ExecuteNonQuery()
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Benutzerrolle wurde erfolgreich angelegt.")
        Catch ex As Exception
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Benutzerrolle konnte nicht angelegt werden. Fehler: " & Err.Number & " " & Err.Description)
            Err.Clear()
        End Try

        MeldungAnzeigenSQL("Datenbank " & gSQLDBName & " anlegen...", 60)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " wird angelegt...")
        Try
            ' The backup's logical files KPPPT and KPPPT_log are moved to the chosen folders under
            ' the database name. For example, "D:\SQLDaten\" with name "Pruef" gives
            ' "D:\SQLDaten\Pruef.mdf". A backup whose logical file names differ from these two
            ' fails here.
            mycmd.CommandText = "RESTORE DATABASE [" & Replace(gSQLDBName, "]", "]]") & "] FROM DISK = '" & Replace(myBakDatei, "'", "''") & "' WITH  Move 'KPPPT' TO '" & Replace(myDatenPfad & gSQLDBName, "'", "''") & ".mdf',  Move 'KPPPT_log' TO '" & Replace(myLogfilePfad & gSQLDBName, "'", "''") & ".ldf'"
            mycmd.ExecuteNonQuery()
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " wurde erfolgreich angelegt.")
        Catch eX As SqlException
            ' Specific exception handler. 
            Select Case eX.Number
                ' SQL error 3159 means the log tail of an existing database was not backed up, and
                ' 3154 means the backup set belongs to a different database. Both are retried with
                ' REPLACE after the user confirms; cancelling ends the method.
                Case 3159
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " konnte nicht angelegt werden. Fehler: " & eX.ErrorCode.ToString & " " & eX.Message)
                    If MsgBox("Auf dem ausgewählten Server existiert bereits eine Datenbank mit dem Namen " & gSQLDBName & ". Wollen Sie diese Datenbank überschreiben? " &
                          "Alle Daten in der bestehenden Datenbank werden gelöscht!", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        Try
                            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " wird ersetzt...")
                            ' WITH REPLACE overwrites the existing database and all its data. The
                            ' same MOVE clauses are kept, so the files still land in the chosen
                            ' folders.
                            mycmd.CommandText = "RESTORE DATABASE [" & Replace(gSQLDBName, "]", "]]") & "] FROM DISK = '" & Replace(myBakDatei, "'", "''") & "' WITH REPLACE,  Move 'KPPPT' TO '" & Replace(myDatenPfad & gSQLDBName, "'", "''") & ".mdf',  Move 'KPPPT_log' TO '" & Replace(myLogfilePfad & gSQLDBName, "'", "''") & ".ldf'"
                            mycmd.ExecuteNonQuery()
                            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " wurde erfolgreich ersetzt.")
                        Catch eX2 As SqlException
                            MsgBox("Die Datenbank " & gSQLDBName & " konnte aufgrund Fehlers nicht angelegt werden, bitte kontrollieren Sie das Installationsprotokoll. " &
                                   " Fehler: " & eX2.Message)
                            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " konnte nicht ersetzt werden. Fehler: " & eX2.ErrorCode.ToString & " " & eX2.Message)
                            gFehler = gFehler + 1
                            ' Each abort path closes the connection itself, because Exit Sub skips
                            ' the Close calls further down.
                            myconn.Close()
                            myconn = Nothing
                            MeldungAnzeigenSQL("Datenbank erstellen abgebrochen.", 100)
                            Exit Sub
                        End Try
                    Else
                        myconn.Close()
                        myconn = Nothing
                        MeldungAnzeigenSQL("Datenbank erstellen abgebrochen.", 100)
                        Exit Sub
                    End If

                ' Handled like Case Else below, except that nothing is written to the log, only a
                ' message box is shown.
                Case 3634
                    MsgBox("Die Datenbank " & gSQLDBName & " konnte nicht angelegt werden, da die Backup-Datei auf einem für den SQL Server nicht vertrauenwürdigen Pfad liegt. " &
                              " Fehler: " & eX.Message)
                    gFehler = gFehler + 1
                    myconn.Close()
                    myconn = Nothing
                    MeldungAnzeigenSQL("Datenbank installieren abgebrochen.", 100)
                    Exit Sub

                Case 3154
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " konnte nicht angelegt werden. Fehler: " & eX.ErrorCode.ToString & " " & eX.Message)
                    If MsgBox("Auf dem ausgewählten Server existiert bereits eine Datenbank mit dem Namen " & gSQLDBName & ". Der Sicherungssatz, den Sie installieren wollen, stammt nicht von dieser Datenbank." & vbCrLf & vbCrLf &
                          "Wollen Sie diese Datenbank überschreiben? Alle Daten in der bestehenden Datenbank werden gelöscht!", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                        Try
                            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " wird ersetzt...")
                            mycmd.CommandText = "RESTORE DATABASE [" & Replace(gSQLDBName, "]", "]]") & "] FROM DISK = '" & Replace(myBakDatei, "'", "''") & "' WITH REPLACE,  Move 'KPPPT' TO '" & Replace(myDatenPfad & gSQLDBName, "'", "''") & ".mdf',  Move 'KPPPT_log' TO '" & Replace(myLogfilePfad & gSQLDBName, "'", "''") & ".ldf'"
                            mycmd.ExecuteNonQuery()
                            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " wurde erfolgreich ersetzt.")
                        Catch eX2 As SqlException
                            MsgBox("Die Datenbank " & gSQLDBName & " konnte aufgrund Fehlers nicht angelegt werden, bitte kontrollieren Sie das Installationsprotokoll. " &
                                   " Fehler: " & eX2.Message)
                            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " konnte nicht ersetzt werden. Fehler: " & eX2.ErrorCode.ToString & " " & eX2.Message)
                            gFehler = gFehler + 1
                            myconn.Close()
                            myconn = Nothing
                            MeldungAnzeigenSQL("Datenbank erstellen abgebrochen.", 100)
                            Exit Sub
                        End Try
                    Else
                        myconn.Close()
                        myconn = Nothing
                        MeldungAnzeigenSQL("Datenbank erstellen abgebrochen.", 100)
                        Exit Sub
                    End If

                Case Else
                    MsgBox("Die Datenbank " & gSQLDBName & " konnte aufgrund Fehlers nicht angelegt werden, bitte kontrollieren Sie das Installationsprotokoll. " &
                              " Fehler: " & eX.Message)
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank " & gSQLDBName & " konnte nicht angelegt werden. Fehler: " & eX.ErrorCode.ToString & " " & eX.Message)
                    gFehler = gFehler + 1
                    myconn.Close()
                    myconn = Nothing
                    MeldungAnzeigenSQL("Datenbank installieren abgebrochen.", 100)
                    Exit Sub
            End Select
        End Try

        Err.Clear()

        'Standarddatenbank festlegen
        MeldungAnzeigenSQL("StandardDB festlegen...", 70)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Standarddatenbank für KPPPT-Benutzer wird angelegt...")
        ' sp_defaultdb makes the restored database the login's default. Connections with these
        ' credentials and no Initial Catalog, as in ProgrammDBVorhanden, therefore open in it.
        mycmd.CommandText = "EXEC sys.sp_defaultdb '" & Replace(gSQLUser, "'", "''") & "', '" & Replace(gSQLDBName, "'", "''") & "'"
        Try
            mycmd.ExecuteNonQuery()
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Standarddatenbank für KPPPT-Benutzer wurde erfolgreich angelegt.")
        Catch ex As Exception
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Standarddatenbank für KPPPT-Benutzer konnte nicht angelegt werden. Fehler: " & Err.Number & " " & Err.Description)
            Err.Clear()
        End Try

        myconn.Close()

        MeldungAnzeigenSQL("Besitz übernehmen...", 80)
        ' The connection is reopened inside the restored database, because sp_changedbowner and
        ' the _tabVersion update both act on the current database.
        mySQLConn = mySQLConn & ";Initial Catalog=" & gSQLDBName
        myconn.ConnectionString = mySQLConn
        myconn.Open()
        mycmd.Connection = myconn

        ' Making gSQLUser the owner maps that login to dbo in the restored database. A failure
        ' only shows a message; it is neither logged nor counted.
        mycmd.CommandText = "EXEC sp_changedbowner '" & Replace(gSQLUser, "'", "''") & "'"
        Try
            mycmd.ExecuteNonQuery()
        Catch eX3 As SqlException
            MsgBox(eX3.Message)
            Err.Clear()
        End Try

        MeldungAnzeigenSQL("Verbindung anlegen...", 90)

        MeldungAnzeigenSQL("Lizenz eintragen...", 95)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Lizenz wird eingetragen...")

        ' Only the sample database with no key gets a trial: DBK is cleared and DBD holds fVS of
        ' the date 60 days ahead, formatted by the current culture. In every other case the fVS
        ' form of the key goes to DBK and DBD is cleared. This includes an own backup with an
        ' empty key, which stores an empty string.
        If SQLAnbindung.vKey.Text = "" And SQLAnbindung.MusterDB.Checked = True Then
            ' The encoded date is quote-doubled because fVS can produce an apostrophe: code 39
            ' comes from 40 at an odd position or from 38 at an even one.
            mycmd.CommandText = "Update dbo._tabVersion set DBK = NULL, DBD = '" & Replace(fVS((Date.Now.AddDays(60)).ToString), "'", "''") & "'"
            Try
                mycmd.ExecuteNonQuery()
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Keine gültige Lizenz eingetragen, Testversion wurde aktiviert, gültig bis " & Date.Now.AddDays(60))
            Catch eX4 As SqlException
                MsgBox(eX4.Message)
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Lizenz konnte nicht eingetragen werden. Fehler: " & eX4.ErrorCode & " " & eX4.Message)
                gFehler = gFehler + 1
                Err.Clear()
            End Try
        Else
            mycmd.CommandText = "Update dbo._tabVersion set DBK = '" & Replace(fVS(SQLAnbindung.vKey.Text), "'", "''") & "', DBD = NULL"
            Try
                mycmd.ExecuteNonQuery()
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Lizenz wurde erfolgreich eingetragen.")
            Catch eX4 As SqlException
                MsgBox(eX4.Message)
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Lizenz konnte nicht eingetragen werden. Fehler: " & eX4.ErrorCode & " " & eX4.Message)
                gFehler = gFehler + 1
                Err.Clear()
            End Try
        End If
        myconn.Close()
        myconn = Nothing

        SQLAnbindung.Fortschritt.Value = 100
        ' After being stored, the visible key field is overwritten with its fVS form.
        SQLAnbindung.vKey.Text = fVS(SQLAnbindung.vKey.Text)
        SQLAnbindung.Meldung.Text = "Fertig!"
        SQLAnbindung.Close()
        Setup.Deinstallieren.Enabled = True
        Setup.Abbrechen.Text = "&Fertig!"

    End Sub

    ''' <summary>
    ''' Digits 1–6, 7–12 and 13–18 are summed separately as A, B and C, and the key is valid when B
    ''' = A + 10 and C = A − 10. For example, "555500555555550000" gives A = 20, B = 30 and C = 10,
    ''' so it passes. A non-digit, or a key shorter than 18 characters, makes CInt fail on a
    ''' character or on "" and returns False; characters after the 18th are ignored.
    ''' </summary>
    Public Function GueltigerKey(pKey As String) As Boolean
        ' Testet, ob ein eingegebener Key in der benötigten form gegeben ist
        Dim GK As Boolean = False
        Dim A As Integer, B As Integer, C As Integer
        Try
            For i = 1 To 6
                A = A + CInt(Mid(pKey, i, 1))
            Next i
            For i = 7 To 12
                B = B + CInt(Mid(pKey, i, 1))
            Next i
            For i = 13 To 18
                C = C + CInt(Mid(pKey, i, 1))
            Next i
            If A + 10 = B And A - 10 = C Then GK = True
        Catch ex As Exception
            GK = False
        End Try
        Return GK

    End Function

    ''' <summary>
    ''' Drops the database gSQLDBName and the login gSQLUser, so both globals must hold the names
    ''' used at install time. It connects to master because a database cannot be dropped from a
    ''' session that is using it. With On Error Resume Next each statement continues after a
    ''' failure, and Err.Number is checked after every step.
    ''' </summary>
    Public Sub DB_Loeschen_SQL(pServer As String, pPW As String, pUserID As String)

        On Error Resume Next
        Dim myconn As New SqlClient.SqlConnection
        Dim mycmd As New SqlClient.SqlCommand

        Dim mySQLConn As String
        Dim myServer As String
        gLogW.WriteLine("[" & System.DateTime.Now.ToString() & "] Datenbank entfernen...")
        gLogW.WriteLine("[" & System.DateTime.Now.ToString() & "] Verbindung zum Server herstellen...")
        MeldungAnzeigenUninstall("Verbindung zum Server herstellen...", 20)

        ' Same choice between Windows and SQL authentication as in DB_Anhaengen_SQL, taken from
        ' the UnInstall form; pServer is used as given.
        If UnInstall.chkIntSec.Checked = True Then
            mySQLConn = "Integrated Security=SSPI;Data Source=" & pServer & ";Initial Catalog=master"
        Else
            mySQLConn = "Password=" & pPW & ";User ID=" & pUserID & ";Data Source=" & pServer & ";Initial Catalog=master"
        End If
        myconn.ConnectionString = mySQLConn
        myconn.Open()

        If Err.Number <> 0 Then
            MsgBox("Der ausgewählte Server existiert nicht oder ist nicht erreichbar. Bitte überprüfen Sie Ihre Angaben und versuchen Sie es erneut.")
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Verbindung zum Server fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
            UnInstall.Fortschritt.Value = 0
            UnInstall.Fortschritt.Visible = False
            Exit Sub
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Verbindung zum Server hergestellt.")
        End If
        'Löschen
        MeldungAnzeigenUninstall("Datenbank loeschen...", 50)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbankmodus auf Single User umstellen...")
        ' SINGLE_USER WITH ROLLBACK IMMEDIATE ends other sessions and rolls back their open
        ' transactions, so DROP DATABASE is not blocked by open connections. If this step fails,
        ' the method returns before anything is dropped.
        mycmd.Connection = myconn
        mycmd.CommandType = CommandType.Text
        'Datenbank auf SingleUserMode umstellen.
        mycmd.CommandText = "ALTER DATABASE [" & Replace(gSQLDBName, "]", "]]") & "] SET SINGLE_USER WITH ROLLBACK IMMEDIATE"
        mycmd.ExecuteNonQuery()
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbankmodus auf Single User umstellen fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
            myconn.Close()
            UnInstall.Fortschritt.Value = 0
            UnInstall.Fortschritt.Visible = False
            Exit Sub
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbankmodus auf Single User umgestellt.")
        End If

        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank löschen...")
        ' A failed DROP is reported, but the method still goes on to remove the login.
        mycmd.CommandText = "DROP DATABASE [" & Replace(gSQLDBName, "]", "]]") & "]"
        mycmd.ExecuteNonQuery()
        If Err.Number <> 0 Then
            MsgBox("Die Datenbank konnte nicht gelöscht werden. Grund: " & Err.Number & " " & Err.Description)
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank löschen fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datenbank erfolgreich gelöscht.")
        End If
        'Datenbankbenutzer löschen
        MeldungAnzeigenUninstall("SQL-Benutzer entfernen...", 70)
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] SQL-Benutzer für KPPPT entfernen...")
        ' Passing the name as a parameter means it needs no quoting. A login that still owns a
        ' database cannot be dropped, and DB_Anhaengen_SQL made this login the owner, which is why
        ' the database is dropped first.
        mycmd.CommandType = CommandType.StoredProcedure
        mycmd.CommandText = "sys.sp_dropLogin"
        mycmd.Parameters.Clear()
        mycmd.Parameters.AddWithValue("@loginame", gSQLUser)
        mycmd.ExecuteNonQuery()
        If Err.Number <> 0 Then
            MsgBox("Der Benutzer konnte nicht gelöscht werden. Grund: " & Err.Number & " " & Err.Description)
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] SQL-Benutzer für KPPPT entfernen fehlgeschlagen. Fehler: " & Err.Number & " " & Err.Description)
            Err.Clear()
            gFehler = gFehler + 1
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] SQL-Benutzer für KPPPT erfolgreich entfernt.")
        End If
        myconn.Close()

        MeldungAnzeigenUninstall("Fertig!", 100)
        UnInstall.Close()
        Setup.Abbrechen.Text = "Deinstalliert!"
    End Sub

    ''' <summary>
    ''' Returns False only when the file is missing or the attribute change throws. A file that was
    ''' not read-only counts as success.
    ''' </summary>
    Public Function RemoveWriteProtection(ByVal sFile As String) As Boolean
        Dim ret As Boolean = True
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Eventuellen Schreibschutz von Datei " & sFile & " entfernen.")
        If File.Exists(sFile) = False Then
            ret = False
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datei " & sFile & " existiert nicht")
            Return ret
        End If

        Dim oFileInfo As New FileInfo(sFile)

        ' Get the current file attributes 
        With oFileInfo
            Try
                If (.Attributes And FileAttributes.ReadOnly) Then
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datei " & sFile & " ist schreibgeschützt...")
                    ' XOR removes the flag here because the If has just shown it is set; all other
                    ' attributes stay unchanged.
                    .Attributes = .Attributes Xor FileAttributes.ReadOnly
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Schreibschutz von Datei " & sFile & " entfernt.")
                Else
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Datei " & sFile & " ist nicht schreibgeschützt.")
                End If
            Catch
                ret = False
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Schreibschutz von Datei " & sFile & " konnte nicht entfernt werden. Fehler: " & Err.Number & " " & Err.Description)
            End Try
        End With
        Return ret
    End Function

    Public Sub DateiKopieren(pWoher As String, pWohin As String, pDatei As String)
        '========================================================================================================================================
        ' Aufruf:           DateiKopieren("D:\Dokumente\", "D:\Sicherung\", "test.mdf")
        ' Parameter:        pWoher: Quellpfad
        '                   pWohin: Zielpfad
        '                   pDatei  : Vollständiger Dateiname mit Erweiterung
        '========================================================================================================================================
        On Error Resume Next
        Dim myZiel As String
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Kopiere Datei " & pWoher & pDatei & " nach " & pWohin & pDatei & "...")
        myZiel = pWohin & pDatei
        ' Both paths are trimmed after being joined, so spaces around the combined name are
        ' dropped. The True argument overwrites an existing target file.
        File.Copy(Trim(pWoher & pDatei), Trim(myZiel), True)
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Fehler beim Kopieren von Datei " & pDatei & " Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Kopiere Datei " & pDatei & " abgeschlossen.")
        End If
        ' RemoveWriteProtection runs even when the copy failed; with no target file it only logs
        ' that and returns False. A copied file keeps the source's attributes, so a read-only flag
        ' from the setup medium would otherwise carry over.
        Err.Clear()
        RemoveWriteProtection(Trim(myZiel))
    End Sub

    Public Sub PruefeOrdner(pPfad As String, pOrdnerArt As String)
        ' Kontrollieren, ob es pPfad gibt. Ansonsten anlegen  
        On Error Resume Next
        If pPfad <> "" Then
            ' pPfad is expected to end with "\", which is removed before the existence check; for
            ' example, "C:\Daten\" becomes "C:\Daten". An empty path is skipped entirely.
            ' CreateDirectory also creates any missing parent folders.
            Dim myPfad As String = Left(pPfad, Len(pPfad) - 1)
            If Not System.IO.Directory.Exists(myPfad) Then ' Überprüft, ob Datenpfad vorhanden ist
                ' nicht vorhanden, Ordner anlegen
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] KPPPT " & pOrdnerArt & " " & myPfad & " ist nicht vorhanden, Ordner wird angelegt...")
                System.IO.Directory.CreateDirectory(myPfad)
                If Err.Number <> 0 Then
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] KPPPT " & pOrdnerArt & " " & myPfad & " konnte nicht angelegt werden. Fehler: " & Err.Number & " " & Err.Description)
                    gFehler = gFehler + 1
                    Err.Clear()
                Else
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] KPPPT " & pOrdnerArt & " " & myPfad & " wurde angelegt.")
                End If
            End If
        End If
    End Sub


    Public Sub RechteVergebenOrdner(pPfad As String)
        ' User - Rechte auf pPfad vergeben
        On Error Resume Next

        ' Grants the built-in Users group Modify on the folder. This rule constructor sets no
        ' inheritance flags, so the rule applies to the folder object itself.
        Dim userAccountUsers As New Principal.SecurityIdentifier(Principal.WellKnownSidType.BuiltinUsersSid, Nothing)
        Dim rule As New AccessControl.FileSystemAccessRule _
            (userAccountUsers, AccessControl.FileSystemRights.Modify, AccessControl.AccessControlType.Allow)

        ' As in PruefeOrdner, the last character is cut off, so pPfad must end with a backslash.
        Dim verzeichnis As String = Left(pPfad, Len(pPfad) - 1)
        Dim security As New AccessControl.DirectorySecurity(verzeichnis, AccessControl.AccessControlSections.Group)
        security.AddAccessRule(rule)
        Directory.SetAccessControl(verzeichnis, security)
        ' Any error in the steps above is logged and counted here. This includes an empty pPfad,
        ' where Left receives a length of −1.
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] KPPPT Auf " & verzeichnis & " konnte den Benutzern kein Änderungszugriff gewährt werden. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] KPPPT Auf " & verzeichnis & " wurde den Benutzern Änderungszugriff gewährt.")
        End If

    End Sub

    ''' <summary>
    ''' Looks up a SQL Server folder for instance pInstanzname in the registry. The instance's key
    ''' name comes from Instance Names\SQL, and value pWas is read from that key's MSSQLSERVER
    ''' subkey. If that is empty, SQLDataRoot from the Setup subkey is used with "\DATA\" appended.
    ''' The search runs in the default registry view, then again in the 64-bit view only if nothing
    ''' was found; an empty string means no result.
    ''' </summary>
    Public Function GetDataRoot(ByRef pInstanzname As String, pWas As String) As String
        Dim myDefaultpfad As String = String.Empty
        Dim myReturn As String = String.Empty
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry 32 Bit...")
        Dim reg As Microsoft.Win32.RegistryKey
        Dim myReg64 As Microsoft.Win32.RegistryKey
        Dim RegPath As String = "SOFTWARE\Microsoft\Microsoft SQL Server\Instance Names\SQL"
        ' Registry.LocalMachine follows the process's bitness, so a 32-bit process reads the
        ' 32-bit view here, as the log text assumes.
        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(RegPath)
        If Not reg Is Nothing Then
            myDefaultpfad = reg.GetValue(pInstanzname) & "\"
        Else
            myDefaultpfad = ""
        End If
        reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server\" & myDefaultpfad & "MSSQLSERVER")
        If Not reg Is Nothing Then
            myReturn = reg.GetValue(pWas)
        End If
        If myReturn = "" Then
            reg = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server\" & myDefaultpfad & "Setup")
            If Not reg Is Nothing Then
                myReturn = reg.GetValue("SQLDataRoot")
                If myReturn <> "" Then
                    ' For example, a SQLDataRoot of "C:\Programme\SQL" yields
                    ' "C:\Programme\SQL\DATA\".
                    myReturn = myReturn & "\DATA\"
                End If
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry32 erfolgreich: " & myReturn)
            Else
                myReturn = ""
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry32 nicht erfolgreich.")
            End If
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry32 erfolgreich: " & myReturn)
        End If
        If myReturn = "" Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry 64 Bit...")
            ' OpenBaseKey with Registry64 reaches the 64-bit view even from a 32-bit process.
            myReg64 = Microsoft.Win32.RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, RegistryView.Registry64)
            reg = myReg64.OpenSubKey(RegPath)
            If Not reg Is Nothing Then
                myDefaultpfad = reg.GetValue(pInstanzname) & "\"
            Else
                myDefaultpfad = ""
            End If
            reg = myReg64.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server\" & myDefaultpfad & "MSSQLSERVER")
            If Not reg Is Nothing Then
                myReturn = reg.GetValue(pWas)
            End If
            If myReturn = "" Then
                reg = myReg64.OpenSubKey("SOFTWARE\Microsoft\Microsoft SQL Server\" & myDefaultpfad & "Setup")
                If Not reg Is Nothing Then
                    myReturn = reg.GetValue("SQLDataRoot")
                    If myReturn <> "" Then
                        myReturn = myReturn & "\DATA\"
                    End If
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry64 erfolgreich: " & myReturn)
                Else
                    myReturn = ""
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry64 nicht erfolgreich.")
                End If
            Else
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Auslesen " & pWas & " SQL Server aus Registry64 erfolgreich: " & myReturn)
            End If
        End If
        Return myReturn
    End Function


    ''' <summary>
    ''' Keeps each server from Setup.LocalServers where a login with gSQLUser and gSQLPasswort
    ''' succeeds. Server_Vorhanden must have filled that list and the credentials must be set
    ''' beforehand. A successful login counts as a match; no database is queried.
    ''' </summary>
    Public Sub FindSQLserversmitDatenbank()
        For Each eintrag In Setup.LocalServers.Items
            If ProgrammDBVorhanden(eintrag.ToString) Then
                UnInstall.MeineServer.Items.Add(eintrag.ToString)
            End If
        Next
        UnInstall.Text = "Verfügbare SQL-Server mit KPPPT-Datenbanken"
        Application.DoEvents()
        UnInstall.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Lists SQL Server instances through SqlDataSourceEnumerator, adds each accepted one to
    ''' Setup.LocalServers and appends it to gAlleServer. The wait cursor and DoEvents keep the form
    ''' repainting during the search. An empty return value means none qualified, and System_pruefen
    ''' relies on that.
    ''' </summary>
    Public Function Server_Vorhanden() As String
        Dim SQLInst1 As SqlDataSourceEnumerator = SqlDataSourceEnumerator.Instance
        Setup.LocalServers.Items.Clear()
        gAlleServer = ""
        SQLAnbindung.Cursor = Cursors.WaitCursor
        SQLAnbindung.InstallDB.Enabled = False
        Dim myServername As String = My.Computer.Name
        SQLAnbindung.Text = "Suche SQL-Server, bitte warten..."
        Application.DoEvents()
        Dim myserver As String
        Dim dt As DataTable
        dt = SQLInst1.GetDataSources
        For Each dr As DataRow In dt.Rows
            ' Only rows whose server name equals this computer's name are kept, so instances on
            ' other machines are ignored.
            If myServername = dr.Item(0).ToString Then
                myserver = dr.Item(0).ToString
                ' Column 1 is the instance name, which is empty for a default instance; for
                ' example, "PC" plus "SQLEXPRESS" gives "PC\SQLEXPRESS". Column 3 is the version.
                If dr.Item(1).ToString <> "" Then
                    myserver = myserver & "\" & dr.Item(1).ToString
                End If
                Dim myVersion As String = dr.Item(3).ToString
                If Len(myVersion) = 0 Then myVersion = "Version unbekannt"
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Server gefunden: " & myserver)
                ' Versions starting with "9." are logged but not offered for selection.
                If myVersion.StartsWith("9.") Then
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Server nicht zu Auswahlliste hinzugefügt: " & myserver)
                Else
                    ' Each entry is prefixed with a line break, so a non-empty result starts with
                    ' one.
                    gAlleServer = gAlleServer & vbCrLf & myserver
                    Setup.LocalServers.Items.Add(myserver)
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Server zu Auswahlliste hinzugefügt: " & myserver)
                    gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Version zu Auswahlliste hinzugefügt: " & myVersion)
                End If

            End If
        Next
        SQLInst1 = Nothing
        If gAlleServer <> "" Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Erreichbare Microsoft SQL Server gefunden:" & gAlleServer)
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Keine erreichbaren Microsoft SQL Server gefunden")
        End If
        SQLAnbindung.Text = "Auf welchem SQL Server soll die Datenbank installiert werden?"
        SQLAnbindung.Cursor = Cursors.Default
        Application.DoEvents()
        Return gAlleServer
    End Function


    ''' <summary>
    ''' The three MeldungAnzeigen variants differ only in the form they update. pZahl must lie
    ''' within the progress bar's range. DoEvents lets the label and bar repaint while the caller
    ''' keeps working on the UI thread.
    ''' </summary>
    Public Sub MeldungAnzeigen(pText As String, pZahl As Integer)
        FrontendInstallieren.Fortschritt.Value = pZahl
        FrontendInstallieren.Meldung.Text = pText
        Application.DoEvents()
    End Sub

    Public Sub MeldungAnzeigenSQL(pText As String, pZahl As Integer)
        SQLAnbindung.Fortschritt.Value = pZahl
        SQLAnbindung.Meldung.Text = pText
        Application.DoEvents()
    End Sub

    Public Sub MeldungAnzeigenUninstall(pText As String, pZahl As Integer)
        UnInstall.Fortschritt.Value = pZahl
        UnInstall.Meldung.Text = pText
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Returns the part after the first backslash, for example "PC\SQLEXPRESS" gives "SQLEXPRESS".
    ''' Without a backslash it returns MSSQLSERVER, the default instance name. The length Len − 1 is
    ''' more than needed, and Mid simply stops at the end of the string.
    ''' </summary>
    Public Function FindInstance(pServer As String) As String
        Dim myPosBackslash As Integer = InStr(1, pServer, "\")
        If myPosBackslash Then
            Return Mid(pServer, myPosBackslash + 1, Len(pServer) - 1)
        Else
            Return "MSSQLSERVER"
        End If
    End Function

    ''' <summary>
    ''' Runs the start-up checks in order: server search, Access, both drivers, INSTALL.INI, then
    ''' existing install. Setup stays visible but disabled, so it cannot be clicked during the
    ''' search.
    ''' </summary>
    Public Sub System_pruefen()
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Systemprüfung...")
        Setup.Cursor = Cursors.WaitCursor
        Setup.Starttext.Text = "Systemkonfiguration wird überprüft, bitte warten...."
        Setup.Show()
        Application.DoEvents()

        Setup.Enabled = False

        If Server_Vorhanden() <> "" Then
            Setup.Hinweistext.Text = "Es gibt erreichbare SQL Server auf Ihrem Computer: " & vbCrLf & gAlleServer & vbCrLf & vbCrLf &
                "Wenn Sie KPPPT auf einem dieser Server installieren wollen," & vbCrLf &
                "ist die Installation von SQL Server 2012 Express oder höher nicht notwendig."
        Else
            Setup.Hinweistext.Text = "Es gibt keine erreichbaren SQL Server auf Ihrem Computer. " & vbCrLf &
            "Bitte installieren Sie als erstes einen SQL Server 2012 Express oder höher."
        End If
        ' GetMSAccessInformation returns text containing "Fehler" only in its not-found case, so
        ' that word is the signal here.
        If GetMSAccessInformation.Contains("Fehler") Then Setup.Hinweistext.Text = Setup.Hinweistext.Text & vbCrLf & vbCrLf &
        "Keine passende Access-Version gefunden, " & vbCrLf &
            "bitte installieren Sie die Runtime-Version."
        ' Repeats the logic of Provider_Bestimmen: a button is enabled when its driver is missing.
        Setup.MSSQLOLEDB.Enabled = MSOLEDBSQLNichtInstalliert()
        Setup.MSSQLODBC.Enabled = MSODBCSQLNichtInstalliert()

        ' INSTALL.INI is looked for in the same setup subfolder that holds the database backup.
        Dim myIniFile As String = New System.IO.FileInfo(Application.ExecutablePath).DirectoryName & gInstallationsOrdner & "INSTALL.INI"
        If System.IO.File.Exists(myIniFile) Then
            myINIDatei = New INIDatei(myIniFile)
        Else
            gOhneInstallIni = True
        End If

        ' Database and front end setup are enabled only when both driver buttons are disabled,
        ' meaning both drivers were found.
        If Setup.MSSQLOLEDB.Enabled = False And Setup.MSSQLODBC.Enabled = False Then
            Setup.SQLDB.Enabled = True
            Setup.Frontend_Installation.Enabled = True
        End If
        Setup.Deinstallieren.Enabled = Programm_RegKey()
        Setup.Starttext.Text = "Hinweise zur Installation:"
        Setup.Cursor = Cursors.Default
        Setup.Enabled = True
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Systemprüfung abgeschlossen" & vbCrLf)

    End Sub


    Public Function fVS(strText As String) As String
        ' Verschlüsselungsfunktion
        On Error Resume Next
        Dim myC As String
        Dim myasc As Integer
        Dim myText As String = ""
        Dim x As Integer
        For x = 1 To Len(strText)

            myC = Mid(strText, x, 1)
            myasc = Asc(myC)
            If x Mod 2 = 0 Then myasc = myasc + 1 Else myasc = myasc - 1
            ' Results are wrapped into 1..255. For example, code 255 at an even position becomes
            ' 256 and wraps to 1, and code 1 at an odd position becomes 0 and wraps to 255.
            If myasc > 255 Then myasc = myasc - 255
            If myasc < 1 Then myasc = (255 + myasc)
            myText = myText & Chr(myasc)
        Next x
        fVS = myText
    End Function

    Public Function fES(strText As String) As String
        ' Entschlüsselungsfunktion
        On Error Resume Next
        Dim myC As String
        Dim myasc As Integer
        Dim myText As String = ""
        Dim x As Integer
        For x = 1 To Len(strText)
            myC = Mid(strText, x, 1)
            myasc = Asc(myC)
            If x Mod 2 <> 0 Then myasc = myasc + 1 Else myasc = myasc - 1
            If myasc > 255 Then myasc = myasc - 255
            If myasc < 1 Then myasc = (255 + myasc)
            myText = myText & Chr(myasc)
        Next x
        fES = myText

    End Function

    ''' <summary>
    ''' Returns True when a SQL login with gSQLUser and gSQLPasswort can open a connection to
    ''' pServermitPort. No catalog is named, so the login's default database, set by
    ''' DB_Anhaengen_SQL, is used. On Error Resume Next turns a failed Open into a non-zero
    ''' Err.Number, which decides the result.
    ''' </summary>
    Public Function ProgrammDBVorhanden(pServermitPort As String) As Boolean
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Suche SQL Server mit KPPPT...")

        On Error Resume Next
        Dim mySQLConn As String
        Dim myconn As New System.Data.SqlClient.SqlConnection
        mySQLConn = "Password=" & gSQLPasswort & ";User ID=" & gSQLUser & ";Data Source=" & pServermitPort
        myconn.ConnectionString = mySQLConn
        myconn.Open()

        If Err.Number = 0 Then
            ProgrammDBVorhanden = True
        Else
            ProgrammDBVorhanden = False
        End If
        Err.Clear()
        myconn.Close()
        myconn = Nothing
        gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Suche SQL Server mit KPPPT abgeschlossen." & vbCrLf)
    End Function

    ''' <summary>
    ''' Removes an installation in this order: program folder, both shortcuts, then the database and
    ''' login through DB_Loeschen_SQL, then the registry trees. Paths are read from the HKLM key
    ''' written during install. Under On Error Resume Next every step still runs after a failure.
    ''' gFehler is reset at the start and decides the final message, including errors counted inside
    ''' DB_Loeschen_SQL.
    ''' </summary>
    Public Sub Deinstallation(pServer As String, pBenutzer As String, pPW As String)
        On Error Resume Next
        gFehler = 0
        Dim myInstallLocation As String
        Dim myInstallLink As String
        Dim myStartLink As String
        Dim reg As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(gRegKeyPath)
        If Not reg Is Nothing Then
            myInstallLocation = reg.GetValue("InstallLocation")
            myInstallLink = reg.GetValue("DesktopLink")
            myStartLink = reg.GetValue("StartmenuLink")
        Else
            myInstallLocation = ""
            myInstallLink = ""
            myStartLink = ""
            gFehler = gFehler + 1
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Installationspfad in Registry nicht gefunden.")
        End If

        ' The folder is deleted recursively, together with every file placed in it.
        If myInstallLocation <> "" Then
            If Right(myInstallLocation, 1) <> "\" Then myInstallLocation = myInstallLocation & "\"
            System.IO.Directory.Delete(myInstallLocation, True)
            If Err.Number <> 0 Then
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Programmordner konnte nicht gelöscht werden. Fehler: " & Err.Number & " " & Err.Description)
                gFehler = gFehler + 1
                Err.Clear()
            Else
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Programmordner wurde gelöscht.")
            End If
        End If
        '----------Verknüpfungen löschen---------------------------------
        If myInstallLink <> "" Then
            File.Delete(myInstallLink)
            If Err.Number <> 0 Then
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Desktop-Verknüpfung konnte nicht gelöscht werden. Fehler: " & Err.Number & " " & Err.Description)
                gFehler = gFehler + 1
                Err.Clear()
            Else
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Desktop-Verknüpfung wurde gelöscht.")
            End If
        End If
        If myStartLink <> "" Then
            File.Delete(myStartLink)
            If Err.Number <> 0 Then
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Startmenü-Verknüpfung konnte nicht gelöscht werden. Fehler: " & Err.Number & " " & Err.Description)
                gFehler = gFehler + 1
                Err.Clear()
            Else
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Startmenü-Verknüpfung wurde gelöscht.")
            End If
        End If
        '----------------Datenbank herunterfahren und beenden---------------
        DB_Loeschen_SQL(pServer, pPW, pBenutzer)
        reg.Close()
        ' -----------------------Registry-Schlüssel löschen--------------
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree(gRegKeyPath)
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Registry-Eintrag SOFTWARE\LORDAVEX\KPPPTSQL im Zweig LocalMachine konnte nicht gelöscht werden. Fehler: " & Err.Number & " " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Registry-Eintrag SOFTWARE\LORDAVEX\KPPPTSQL im Zweig LocalMachine wurde gelöscht.")
        End If
        ' The same path is also removed under HKCU. Error 5 there is not counted as a failure.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(gRegKeyPath)
        If Err.Number <> 0 Then
            If Err.Number <> 5 Then 'User hatte keine Rechte oder Eintrag nicht vorhanden
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Registry-Eintrag SOFTWARE\LORDAVEX\KPPPTSQL im Zweig CurrentUser konnte nicht gelöscht werden. Fehler: " & Err.Number & " " & Err.Description)
                gFehler = gFehler + 1
            Else
                gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Registry-Eintrag SOFTWARE\LORDAVEX\KPPPTSQL im Zweig CurrentUser wurde gelöscht.")
            End If
        End If

        '------------------Vorgang abgeschlossen-------------------------------

        If gFehler > 0 Then
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Deinstallation wurde mit Fehlern abgeschlossen. Eventuell müssen Sie einige Dateien manuell entfernen.")
            MsgBox("Die Deinstallation der Anwendung KPPPT konnte nicht vollständig durchgeführt werden. Eventuell müssen Sie einige " &
                  "Dateien manuell entfernen.")
        Else
            gLogW.WriteLine("[" & System.DateTime.Now.ToString & "] Deinstallation wurde vollständig abgeschlossen.")
            MsgBox("Die Deinstallation der Anwendung KPPPT wurde vollständig durchgeführt.")
        End If

    End Sub

End Module
