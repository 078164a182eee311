' The TDS 7.4 wire format of the SQL Server stand-in (see SqlServer.vb): packets, the pre-login
' answer, the LOGIN7 request, SQL batches and RPC requests in; tokens out.
Imports System.Net.Sockets
Imports System.Linq

Public Class TdsVerbindung
    Public Const PRELOGIN As Byte = &H12, LOGIN7 As Byte = &H10, SQLBATCH As Byte = &H1, RPC As Byte = &H3

    Private ReadOnly mStream As NetworkStream
    Private ReadOnly mAntwort As New MemoryStream()
    Public Paketgroesse As Integer = 4096

    Public Sub New(pStream As NetworkStream)
        mStream = pStream
    End Sub

    ''' <summary>Reads one message (all its packets); Nothing when the client has gone.</summary>
    Public Function Lesen(ByRef pTyp As Byte) As Byte()
        Dim myDaten As New MemoryStream()
        Do
            Dim myKopf As Byte() = Genau(8)
            If myKopf Is Nothing Then Return Nothing
            pTyp = myKopf(0)
            Dim myTeil As Byte() = Genau(myKopf(2) * 256 + myKopf(3) - 8)
            If myTeil Is Nothing Then Return Nothing
            myDaten.Write(myTeil, 0, myTeil.Length)
            If (myKopf(1) And 1) = 1 Then Return myDaten.ToArray()
        Loop
    End Function

    Private Function Genau(pAnzahl As Integer) As Byte()
        Dim myPuffer(pAnzahl - 1) As Byte
        Dim myGelesen As Integer = 0
        While myGelesen < pAnzahl
            Dim n As Integer = mStream.Read(myPuffer, myGelesen, pAnzahl - myGelesen)
            If n = 0 Then Return Nothing
            myGelesen += n
        End While
        Return myPuffer
    End Function

    ''' <summary>Sends the collected tokens as one tabular result message.</summary>
    Public Sub Senden()
        Dim myDaten As Byte() = mAntwort.ToArray()
        mAntwort.SetLength(0)
        Dim myPos As Integer = 0
        Do
            Dim myLaenge As Integer = Math.Min(Paketgroesse - 8, myDaten.Length - myPos)
            Dim myLetztes As Boolean = myPos + myLaenge >= myDaten.Length
            ' Every packet carries the fixed SPID 51 and packet ID 1. A real server counts its
            ' packet IDs up modulo 256.
            Dim myPaket As Byte() = {4, If(myLetztes, 1, 0), CByte((myLaenge + 8) >> 8), CByte((myLaenge + 8) And 255), 0, 51, 1, 0}
            mStream.Write(myPaket, 0, 8)
            mStream.Write(myDaten, myPos, myLaenge)
            myPos += myLaenge
        Loop Until myPos >= myDaten.Length
    End Sub

    ' --- Tokens ---

    Private Sub Bytes(ParamArray pBytes As Byte())
        mAntwort.Write(pBytes, 0, pBytes.Length)
    End Sub

    Private Shared Function Kurz(pWert As Integer) As Byte()
        Return BitConverter.GetBytes(CUShort(pWert))
    End Function

    Private Shared Function BText(pText As String) As Byte()
        Dim myText As Byte() = Encoding.Unicode.GetBytes(pText)
        Dim myErgebnis(myText.Length) As Byte
        myErgebnis(0) = CByte(pText.Length)
        myText.CopyTo(myErgebnis, 1)
        Return myErgebnis
    End Function

    Private Sub Token(pTyp As Byte, ParamArray pTeile As Byte()())
        Dim myInhalt = pTeile.SelectMany(Function(t) t).ToArray()
        Bytes(pTyp)
        Bytes(Kurz(myInhalt.Length))
        Bytes(myInhalt)
    End Sub

    ''' <summary>The pre-login answer: version 16.0, no encryption, instance ok, no MARS.</summary>
    Public Sub PreloginAntwort()
        Dim myOptionen As Byte()() = {New Byte() {16, 0, 3, 232, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim myOffset As Integer = myOptionen.Length * 5 + 1
        For i = 0 To myOptionen.Length - 1
            Bytes(CByte(i), CByte(myOffset >> 8), CByte(myOffset And 255), 0, CByte(myOptionen(i).Length))
            myOffset += myOptionen(i).Length
        Next
        Bytes(&HFF)
        For Each myOption In myOptionen
            Bytes(myOption)
        Next
    End Sub

    Public Sub Umgebung(pTyp As Byte, pNeu As Byte(), pAlt As Byte())
        Token(&HE3, {pTyp}, pNeu, pAlt)
    End Sub

    Public Sub Umgebung(pTyp As Byte, pNeu As String)
        Umgebung(pTyp, BText(pNeu), New Byte() {0})
    End Sub

    Public Sub LoginAck()
        ' The program version sent here is always the same four fixed bytes as in the pre-login
        ' answer. A real server reports its own version.
        Token(&HAD, {1, &H74, 0, 0, 4}, BText("Microsoft SQL Server"), {16, 0, 3, 232})
    End Sub

    Public Sub Fehler(pNummer As Integer, pKlasse As Byte, pText As String, pServer As String)
        Dim myText As Byte() = Encoding.Unicode.GetBytes(pText)
        ' The state and the line number are always 1, and the procedure name is always empty. A
        ' real server sends the values of the statement that failed.
        Token(&HAA, BitConverter.GetBytes(pNummer), {1, pKlasse}, Kurz(pText.Length), myText, BText(pServer), {0}, BitConverter.GetBytes(1))
    End Sub

    ''' <summary>DONE (or DONEPROC after RETURNSTATUS 0), with the error bit or a row count.</summary>
    Public Sub Fertig(pFehler As Boolean, pZeilen As Integer, pProzedur As Boolean)
        If pProzedur Then Bytes(&H79, 0, 0, 0, 0)
        Bytes(If(pProzedur, &HFE, &HFD))
        Bytes(Kurz(If(pFehler, 2, If(pZeilen >= 0, &H10, 0))))
        ' CurCmd is always 0 here. A real server puts the command of the finished statement into
        ' these two bytes.
        Bytes(0, 0)
        Bytes(BitConverter.GetBytes(CLng(Math.Max(pZeilen, 0))))
    End Sub

    ' --- Requests ---

    Private Shared Function Text(pDaten As Byte(), pPos As Integer, pZeichen As Integer) As String
        Return Encoding.Unicode.GetString(pDaten, pPos, pZeichen * 2)
    End Function

    ''' <summary>User, password, database and packet size of a LOGIN7 request.</summary>
    Public Shared Function Login(pDaten As Byte()) As String()
        Dim Feld = Function(pIndex As Integer) BitConverter.ToUInt16(pDaten, 36 + pIndex * 4)
        Dim Laenge = Function(pIndex As Integer) BitConverter.ToUInt16(pDaten, 38 + pIndex * 4)
        ' The password's bytes are XORed with A5 and their nibbles swapped.
        Dim myPasswort(Laenge(2) * 2 - 1) As Byte
        For i = 0 To myPasswort.Length - 1
            Dim b As Integer = pDaten(Feld(2) + i) Xor &HA5
            myPasswort(i) = CByte(((b And 15) << 4) Or (b >> 4))
        Next
        Return {Text(pDaten, Feld(1), Laenge(1)), Encoding.Unicode.GetString(myPasswort),
                Text(pDaten, Feld(8), Laenge(8)), BitConverter.ToInt32(pDaten, 8).ToString}
    End Function

    ''' <summary>The statement text of a SQL batch, after its ALL_HEADERS.</summary>
    Public Shared Function Batch(pDaten As Byte()) As String
        Dim myKopf As Integer = BitConverter.ToInt32(pDaten, 0)
        Return Encoding.Unicode.GetString(pDaten, myKopf, pDaten.Length - myKopf)
    End Function

    ''' <summary>Procedure name and its NVARCHAR parameters (name, value) of an RPC request.</summary>
    Public Shared Function Aufruf(pDaten As Byte(), pParameter As Dictionary(Of String, String)) As String
        Dim myPos As Integer = BitConverter.ToInt32(pDaten, 0)
        Dim myLaenge As Integer = BitConverter.ToUInt16(pDaten, myPos)
        If myLaenge = &HFFFF Then Return "#" & BitConverter.ToUInt16(pDaten, myPos + 2)
        Dim myName As String = Text(pDaten, myPos + 2, myLaenge)
        myPos += 2 + myLaenge * 2 + 2
        While myPos < pDaten.Length
            Dim myParameter As String = Text(pDaten, myPos + 1, pDaten(myPos))
            myPos += 1 + pDaten(myPos) * 2 + 1
            If pDaten(myPos) <> &HE7 OrElse BitConverter.ToUInt16(pDaten, myPos + 1) = &HFFFF Then
                Throw New NotSupportedException("Only NVARCHAR parameters up to 4000 characters are supported.")
            End If
            Dim myWert As Integer = BitConverter.ToUInt16(pDaten, myPos + 8)
            pParameter(myParameter) = If(myWert = &HFFFF, Nothing, Encoding.Unicode.GetString(pDaten, myPos + 10, myWert))
            myPos += 10 + If(myWert = &HFFFF, 0, myWert)
        End While
        Return myName
    End Function
End Class
