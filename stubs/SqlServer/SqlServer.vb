' Stand-in for Microsoft SQL Server, which can't be had on this machine: a small server that speaks
' TDS 7.4 (Tds.vb) to System.Data.SqlClient on loopback, with SQL logins only (no Windows
' authentication), and answers the SQL Server Browser's SSRP requests on UDP 127.0.0.1:1434. It
' knows the statements the setup sends, with real state (logins, server roles, databases, their
' files and their _tabVersion row, kept while it runs), and refuses all others. It prints each
' statement and its outcome.
'
'   mono SqlServer.exe [--port 1433] --sa-password PW --data FOLDER [--instance MSSQLSERVER]
'                      [--version 16.0.1000.6]
'
' At start it writes the registry keys of an installed instance ("Instance Names\SQL" and the
' instance's Setup\SQLDataRoot = FOLDER) and creates FOLDER/DATA. A stand-in backup is a text file
' with a line "FILE <logical name>" for each database file.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module SqlServer
    Private Version As String = "16.0.1000.6"
    Private ReadOnly Server As String = Environment.MachineName
    Private Instanz As String = "MSSQLSERVER"
    Private Port As Integer = 1433
    Private ReadOnly Sperre As New Object

    Private Class Login
        Public Passwort As String
        Public Standarddatenbank As String = "master"
        Public ReadOnly Rollen As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Private Class Datenbank
        Public Dateien As New List(Of String)
        Public Besitzer As String = "sa"
        Public Einzelbenutzer As Boolean
        Public DBK As String
        Public DBD As String
    End Class

    Private ReadOnly Logins As New Dictionary(Of String, Login)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Datenbanken As New Dictionary(Of String, Datenbank)(StringComparer.OrdinalIgnoreCase) From {{"master", New Datenbank}}

    ''' <summary>An error the way SQL Server reports it: number, class, text.</summary>
    Private Class SqlFehler
        Inherits Exception
        Public ReadOnly Nummer As Integer, Klasse As Byte, Weitere As SqlFehler

        Public Sub New(pNummer As Integer, pText As String, Optional pWeitere As SqlFehler = Nothing, Optional pKlasse As Byte = 16)
            MyBase.New(pText)
            Nummer = pNummer : Klasse = pKlasse : Weitere = pWeitere
        End Sub
    End Class

    Private Function Abgebrochen(pNummer As Integer, pText As String) As SqlFehler
        Return New SqlFehler(pNummer, pText, New SqlFehler(3013, "RESTORE DATABASE is terminating abnormally."))
    End Function

    Function Main(pArgs As String()) As Integer
        Dim myDaten As String = Nothing
        Logins("sa") = New Login
        Logins("sa").Rollen.Add("sysadmin")
        For i = 0 To pArgs.Length - 2 Step 2
            Select Case pArgs(i)
                Case "--port" : Port = CInt(pArgs(i + 1))
                Case "--sa-password" : Logins("sa").Passwort = pArgs(i + 1)
                Case "--data" : myDaten = Path.GetFullPath(pArgs(i + 1))
                Case "--instance" : Instanz = pArgs(i + 1)
                Case "--version" : Version = pArgs(i + 1)
            End Select
        Next
        If Logins("sa").Passwort Is Nothing OrElse myDaten Is Nothing Then
            Console.Error.WriteLine("usage: SqlServer.exe [--port 1433] --sa-password PW --data FOLDER [--instance MSSQLSERVER] [--version 16.0.1000.6]")
            Return 2
        End If
        System.IO.Directory.CreateDirectory(Path.Combine(myDaten, "DATA"))
        Const Schluessel As String = "SOFTWARE\Microsoft\Microsoft SQL Server\"
        Using myKey = Registry.LocalMachine.CreateSubKey(Schluessel & "Instance Names\SQL")
            myKey.SetValue(Instanz, "MSSQL16." & Instanz)
        End Using
        Using myKey = Registry.LocalMachine.CreateSubKey(Schluessel & "MSSQL16." & Instanz & "\Setup")
            myKey.SetValue("SQLDataRoot", myDaten)
        End Using

        Dim myBrowser As New Thread(AddressOf Browser) With {.IsBackground = True}
        myBrowser.Start()
        ' Connections are accepted only on loopback, unlike SQL Server, which listens on the
        ' addresses its network configuration enables.
        Dim myListener As New TcpListener(IPAddress.Loopback, Port)
        myListener.Start()
        Console.WriteLine("SQL Server stand-in " & Server & "\" & Instanz & " listening on 127.0.0.1:" & Port & ", data in " & myDaten)
        Do
            Dim myClient As TcpClient = myListener.AcceptTcpClient()
            Dim mySitzung As New Thread(Sub() Sitzung(myClient)) With {.IsBackground = True}
            mySitzung.Start()
        Loop
    End Function

    ' --- SQL Server Browser (SSRP) ---

    Private Sub Browser()
        ' Browser requests are answered only on loopback, unlike the SQL Server Browser, which
        ' listens on UDP 1434 on all addresses.
        Using myUdp As New UdpClient(New IPEndPoint(IPAddress.Loopback, 1434))
            Do
                Dim myAbsender As New IPEndPoint(IPAddress.Any, 0)
                Dim myAnfrage As Byte() = myUdp.Receive(myAbsender)
                ' CLNT_BCAST_EX and CLNT_UCAST_EX ask for all instances, CLNT_UCAST_INST for one by name.
                Dim myGefragt As String = If(myAnfrage.Length > 1 AndAlso myAnfrage(0) = 4, Encoding.ASCII.GetString(myAnfrage, 1, myAnfrage.Length - 1).TrimEnd(ChrW(0)), Nothing)
                If myAnfrage.Length = 0 OrElse myAnfrage(0) < 2 OrElse myAnfrage(0) > 4 Then Continue Do
                If myGefragt IsNot Nothing AndAlso Not myGefragt.Equals(Instanz, StringComparison.OrdinalIgnoreCase) Then Continue Do
                Dim myText As Byte() = Encoding.ASCII.GetBytes("ServerName;" & Server & ";InstanceName;" & Instanz & ";IsClustered;No;Version;" & Version & ";tcp;" & Port & ";;")
                Dim myAntwort As Byte() = New Byte() {5, CByte(myText.Length And 255), CByte(myText.Length >> 8)}.Concat(myText).ToArray()
                myUdp.Send(myAntwort, myAntwort.Length, myAbsender)
                Console.WriteLine("SSRP request answered: " & Encoding.ASCII.GetString(myText))
            Loop
        End Using
    End Sub

    ' --- Sessions ---

    Private Sub Sitzung(pClient As TcpClient)
        Dim myTds As New TdsVerbindung(pClient.GetStream())
        Dim myDatenbank As String = Nothing
        Try
            Do
                Dim myTyp As Byte
                Dim myDaten As Byte() = myTds.Lesen(myTyp)
                If myDaten Is Nothing Then Exit Do
                Dim myProzedur As Boolean = myTyp = TdsVerbindung.RPC
                Dim myZeilen As Integer = -1
                Try
                    ' One lock serializes every request of every session, so statements never run
                    ' concurrently as they can on SQL Server.
                    SyncLock Sperre
                        Select Case myTyp
                            Case TdsVerbindung.PRELOGIN
                                myTds.PreloginAntwort()
                            Case TdsVerbindung.LOGIN7
                                myDatenbank = Anmelden(TdsVerbindung.Login(myDaten), myTds)
                            Case TdsVerbindung.SQLBATCH
                                Dim myText As String = TdsVerbindung.Batch(myDaten)
                                Console.Write("SQL: " & myText & " -> ")
                                myZeilen = Ausfuehren(myText, myDatenbank)
                            Case TdsVerbindung.RPC
                                Dim myParameter As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                                Dim myName As String = TdsVerbindung.Aufruf(myDaten, myParameter)
                                Console.Write("RPC: " & myName & " " & String.Join(", ", myParameter.Select(Function(p) p.Key & "=" & p.Value)) & " -> ")
                                Prozedur(myName, myParameter)
                            Case Else
                                Throw New SqlFehler(4002, "The incoming tabular data stream (TDS) protocol stream is incorrect.", Nothing, 20)
                        End Select
                    End SyncLock
                    If myTyp = TdsVerbindung.PRELOGIN Then
                        myTds.Senden()
                        Continue Do
                    End If
                    If myTyp <> TdsVerbindung.LOGIN7 Then Console.WriteLine("OK" & If(myZeilen >= 0, ", " & myZeilen & " row(s)", ""))
                    myTds.Fertig(False, myZeilen, myProzedur)
                    myTds.Senden()
                Catch ex As SqlFehler
                    Console.WriteLine("error " & ex.Nummer & ": " & ex.Message)
                    Dim myFehler As SqlFehler = ex
                    While myFehler IsNot Nothing
                        myTds.Fehler(myFehler.Nummer, myFehler.Klasse, myFehler.Message, Server)
                        myFehler = myFehler.Weitere
                    End While
                    myTds.Fertig(True, -1, myProzedur)
                    myTds.Senden()
                    If myTyp = TdsVerbindung.LOGIN7 OrElse ex.Klasse >= 20 Then Exit Do
                End Try
            Loop
        Catch ex As Exception
            Console.WriteLine("connection closed: " & ex.Message)
        Finally
            pClient.Close()
        End Try
    End Sub

    ''' <summary>Checks a LOGIN7 (user, password, database, packet size); returns the session's database.</summary>
    Private Function Anmelden(pLogin As String(), pTds As TdsVerbindung) As String
        Dim myLogin As Login = Nothing
        Dim myAbgelehnt As New SqlFehler(18456, "Login failed for user '" & pLogin(0) & "'.", Nothing, 14)
        Console.Write("LOGIN " & pLogin(0) & If(pLogin(2) <> "", " to " & pLogin(2), "") & " -> ")
        If Not Logins.TryGetValue(pLogin(0), myLogin) OrElse myLogin.Passwort <> pLogin(1) Then Throw myAbgelehnt
        Dim myDatenbank As String = If(pLogin(2) <> "", pLogin(2), myLogin.Standarddatenbank)
        If Not Datenbanken.ContainsKey(myDatenbank) Then
            If pLogin(2) <> "" Then Throw New SqlFehler(4060, "Cannot open database """ & myDatenbank & """ requested by the login. The login failed.", myAbgelehnt, 11)
            Throw New SqlFehler(4064, "Cannot open user default database. Login failed.", myAbgelehnt, 11)
        End If
        Console.WriteLine("OK")
        pTds.Paketgroesse = CInt(pLogin(3))
        pTds.Umgebung(1, myDatenbank)
        pTds.Umgebung(7, New Byte() {5, 9, 4, &HD0, 0, &H34}, New Byte() {0})
        pTds.Umgebung(2, "us_english")
        pTds.LoginAck()
        pTds.Umgebung(4, pLogin(3))
        Return myDatenbank
    End Function

    ' --- Statements ---

    Private Const NamenMuster As String = "\[(?<{0}>(?:[^\]]|\]\])+)\]"
    Private Const TextMuster As String = "N?'(?<{0}>(?:[^']|'')*)'"

    Private Function Muster(pMuster As String) As Regex
        Return New Regex("^\s*" & pMuster & "\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
    End Function

    ''' <summary>
    ''' The trailing ".*" accepts and ignores everything after the password, including further
    ''' options or a second statement, where SQL Server would parse or run them.
    ''' </summary>
    Private ReadOnly CreateLogin As Regex = Muster("CREATE\s+LOGIN\s+" & String.Format(NamenMuster, "login") & "\s+WITH\s+PASSWORD\s*=\s*" & String.Format(TextMuster, "pw") & ".*")
    Private ReadOnly Rolle As Regex = Muster("EXEC(?:UTE)?\s+(?:sys\.)?sp_addsrvrolemember\s+@loginame\s*=\s*" & String.Format(TextMuster, "login") & "\s*,\s*@rolename\s*=\s*" & String.Format(TextMuster, "role"))
    Private ReadOnly Restore As Regex = Muster("RESTORE\s+DATABASE\s+" & String.Format(NamenMuster, "db") & "\s+FROM\s+DISK\s*=\s*" & String.Format(TextMuster, "file") & "\s+WITH\s+(?<replace>REPLACE\s*,\s*)?(?:\s*,?\s*MOVE\s+" & String.Format(TextMuster, "logical") & "\s+TO\s+" & String.Format(TextMuster, "path") & ")+")
    Private ReadOnly Standarddatenbank As Regex = Muster("EXEC(?:UTE)?\s+(?:sys\.)?sp_defaultdb\s+" & String.Format(TextMuster, "login") & "\s*,\s*" & String.Format(TextMuster, "db"))
    Private ReadOnly Besitzer As Regex = Muster("EXEC(?:UTE)?\s+(?:sys\.)?sp_changedbowner\s+" & String.Format(TextMuster, "login"))
    Private ReadOnly Lizenz As Regex = Muster("UPDATE\s+(?:dbo\.)?_tabVersion\s+SET\s+DBK\s*=\s*(?:NULL|" & String.Format(TextMuster, "dbk") & ")\s*,\s*DBD\s*=\s*(?:NULL|" & String.Format(TextMuster, "dbd") & ")")
    Private ReadOnly Einzelbenutzer As Regex = Muster("ALTER\s+DATABASE\s+" & String.Format(NamenMuster, "db") & "\s+SET\s+SINGLE_USER\s+WITH\s+ROLLBACK\s+IMMEDIATE")
    Private ReadOnly Loeschen As Regex = Muster("DROP\s+DATABASE\s+" & String.Format(NamenMuster, "db"))

    Private Function Wert(pTreffer As Match, pGruppe As String) As String
        If Not pTreffer.Groups(pGruppe).Success Then Return Nothing
        Return pTreffer.Groups(pGruppe).Value.Replace("''", "'").Replace("]]", "]")
    End Function

    Private Function LoginVon(pName As String) As Login
        If Not Logins.ContainsKey(pName) Then Throw New SqlFehler(15007, "'" & pName & "' is not a valid login or you do not have permission.")
        Return Logins(pName)
    End Function

    Private Function DatenbankVon(pName As String, pNummer As Integer, pText As String) As Datenbank
        If Not Datenbanken.ContainsKey(pName) Then Throw New SqlFehler(pNummer, pText)
        Return Datenbanken(pName)
    End Function

    ''' <summary>Runs one statement of a batch; returns its row count, or -1.</summary>
    Private Function Ausfuehren(pText As String, pDatenbank As String) As Integer
        Dim m As Match = CreateLogin.Match(pText)
        If m.Success Then
            If Logins.ContainsKey(Wert(m, "login")) Then Throw New SqlFehler(15025, "The server principal '" & Wert(m, "login") & "' already exists.")
            Logins(Wert(m, "login")) = New Login With {.Passwort = Wert(m, "pw")}
            Return -1
        End If
        m = Rolle.Match(pText)
        If m.Success Then
            ' Any role name is added, unlike SQL Server, which rejects a name that is not a server
            ' role.
            LoginVon(Wert(m, "login")).Rollen.Add(Wert(m, "role"))
            Return -1
        End If
        m = Restore.Match(pText)
        If m.Success Then
            Wiederherstellen(m)
            Return -1
        End If
        m = Standarddatenbank.Match(pText)
        If m.Success Then
            Dim myLogin As Login = LoginVon(Wert(m, "login"))
            DatenbankVon(Wert(m, "db"), 15010, "The database '" & Wert(m, "db") & "' does not exist. Supply a valid database name.")
            myLogin.Standarddatenbank = Wert(m, "db")
            Return -1
        End If
        m = Besitzer.Match(pText)
        If m.Success Then
            LoginVon(Wert(m, "login"))
            ' This changes the owner of the session's database even when that database is master,
            ' unlike SQL Server, which refuses to change the owner of master.
            Datenbanken(pDatenbank).Besitzer = Wert(m, "login")
            Return -1
        End If
        m = Lizenz.Match(pText)
        If m.Success AndAlso pDatenbank <> "master" Then
            Datenbanken(pDatenbank).DBK = Wert(m, "dbk")
            Datenbanken(pDatenbank).DBD = Wert(m, "dbd")
            Console.Write("[" & pDatenbank & "] DBK=" & If(Wert(m, "dbk"), "NULL") & " DBD=" & If(Wert(m, "dbd"), "NULL") & " ")
            Return 1
        ElseIf m.Success Then
            Throw New SqlFehler(208, "Invalid object name 'dbo._tabVersion'.")
        End If
        m = Einzelbenutzer.Match(pText)
        If m.Success Then
            ' Only a flag is set here. Other sessions are neither rolled back nor disconnected,
            ' and later logins to the database are not blocked, unlike on SQL Server.
            DatenbankVon(Wert(m, "db"), 5011, "User does not have permission to alter database '" & Wert(m, "db") & "', the database does not exist, or the database is not in a state that allows access checks.").Einzelbenutzer = True
            Return -1
        End If
        m = Loeschen.Match(pText)
        If m.Success Then
            ' Here both master and the session's own current database can be dropped, while SQL
            ' Server refuses to drop either.
            For Each myDatei In DatenbankVon(Wert(m, "db"), 3701, "Cannot drop the database '" & Wert(m, "db") & "', because it does not exist or you do not have permission.").Dateien
                File.Delete(myDatei)
            Next
            Datenbanken.Remove(Wert(m, "db"))
            Return -1
        End If
        ' The patterns are anchored to one whole statement. A batch holding several statements
        ' therefore matches none of them and fails here, apart from the CREATE LOGIN case, while
        ' SQL Server would run each statement.
        Throw New SqlFehler(102, "Incorrect syntax: the SQL Server stand-in does not know this statement.")
    End Function

    ''' <summary>RESTORE DATABASE ... FROM DISK ... WITH [REPLACE,] MOVE ... TO ...</summary>
    Private Sub Wiederherstellen(m As Match)
        Dim myName As String = Wert(m, "db")
        Dim mySicherung As String = Wert(m, "file").Replace("\"c, "/"c)
        If Not File.Exists(mySicherung) Then Throw Abgebrochen(3201, "Cannot open backup device '" & Wert(m, "file") & "'. Operating system error 2(The system cannot find the file specified.).")
        Dim myLogisch As New List(Of String)
        For Each myZeile In File.ReadAllLines(mySicherung)
            If myZeile.StartsWith("FILE ") Then myLogisch.Add(myZeile.Substring(5).Trim())
        Next
        If myLogisch.Count = 0 Then Throw Abgebrochen(3241, "The media family on device '" & Wert(m, "file") & "' is incorrectly formed. SQL Server cannot process this media family.")
        If Datenbanken.ContainsKey(myName) AndAlso Not m.Groups("replace").Success Then
            Throw Abgebrochen(3159, "The tail of the log for the database """ & myName & """ has not been backed up. Use BACKUP LOG WITH NORECOVERY to backup the log if it contains work you do not want to lose. Use the WITH REPLACE or WITH STOPAT clause of the RESTORE statement to just overwrite the contents of the log.")
        End If
        Dim myZiele As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To m.Groups("logical").Captures.Count - 1
            Dim myDatei As String = m.Groups("logical").Captures(i).Value
            If Not myLogisch.Contains(myDatei, StringComparer.OrdinalIgnoreCase) Then Throw Abgebrochen(3234, "Logical file '" & myDatei & "' is not part of database '" & myName & "'. Use RESTORE FILELISTONLY to list the logical file names.")
            Dim myZiel As String = m.Groups("path").Captures(i).Value.Replace("''", "'").Replace("\"c, "/"c)
            If Not System.IO.Directory.Exists(Path.GetDirectoryName(myZiel)) Then Throw Abgebrochen(5133, "Directory lookup for the file """ & myZiel & """ failed with the operating system error 2(The system cannot find the file specified.).")
            myZiele(myDatei) = myZiel
        Next
        Dim myOhneZiel As String = myLogisch.FirstOrDefault(Function(d) Not myZiele.ContainsKey(d))
        If myOhneZiel IsNot Nothing Then Throw Abgebrochen(3156, "File '" & myOhneZiel & "' cannot be restored. Use WITH MOVE to identify a valid location for the file.")
        If Datenbanken.ContainsKey(myName) Then
            For Each myDatei In Datenbanken(myName).Dateien
                File.Delete(myDatei)
            Next
        End If
        Dim myDatenbank As New Datenbank With {.Dateien = myZiele.Values.ToList()}
        For Each myZiel In myZiele
            ' Each database file written here is one line of text, not a file SQL Server could
            ' attach.
            File.WriteAllText(myZiel.Value, "SQL Server stand-in file '" & myZiel.Key & "' of database " & myName & ", restored from " & mySicherung & vbLf)
        Next
        Datenbanken(myName) = myDatenbank
    End Sub

    ''' <summary>The one stored procedure called by RPC: sys.sp_dropLogin @loginame.</summary>
    Private Sub Prozedur(pName As String, pParameter As Dictionary(Of String, String))
        If Not Regex.IsMatch(pName, "^(sys\.)?sp_droplogin$", RegexOptions.IgnoreCase) OrElse Not pParameter.ContainsKey("@loginame") Then
            Throw New SqlFehler(2812, "Could not find stored procedure '" & pName & "'.")
        End If
        ' Removal does not check whether the login owns a database or has open sessions, whereas
        ' SQL Server refuses to drop a login that owns a database.
        If Not Logins.Remove(pParameter("@loginame")) Then
            Throw New SqlFehler(15151, "Cannot drop the login '" & pParameter("@loginame") & "', because it does not exist or you do not have permission.")
        End If
    End Sub
End Module
