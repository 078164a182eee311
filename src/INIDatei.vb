Imports System.IO
Imports System.Text

''' <summary>
''' Liest und schreibt eine INI-Datei ([Abschnitt] / Schluessel=Wert) in verwaltetem Code, wie
''' GetPrivateProfileString und WritePrivateProfileString: Namen ohne Beachtung der
''' Groß-/Kleinschreibung, die Datei in der Standardcodierung des Systems.
''' </summary>
Public Class INIDatei
    Private ReadOnly mPfad As String
    ' Ohne Byte-Order-Mark, wo die Standardcodierung UTF-8 ist (Mono), sonst läse niemand den ersten Abschnitt.
    Private Shared ReadOnly mCodierung As Encoding = If(Encoding.Default.CodePage = 65001, New UTF8Encoding(False), Encoding.Default)

    Public Sub New(pPfad As String)
        mPfad = pPfad
    End Sub

    ''' <summary>Der Wert von pSchluessel in pAbschnitt, sonst pStandard; höchstens pGroesse - 1 Zeichen.</summary>
    Public Function WertLesen(pAbschnitt As String, pSchluessel As String, pStandard As String, pGroesse As Integer) As String
        Dim myWert As String = pStandard
        Dim myAbschnitt As String = Nothing
        If File.Exists(mPfad) Then
            For Each myZeile In File.ReadAllLines(mPfad, mCodierung)
                Dim myText As String = myZeile.Trim()
                If IstAbschnitt(myText) Then
                    myAbschnitt = myText.Substring(1, myText.Length - 2).Trim()
                ElseIf Gleich(myAbschnitt, pAbschnitt) AndAlso Gleich(Schluessel(myText), pSchluessel) Then
                    myWert = myText.Substring(myText.IndexOf("="c) + 1).Trim()
                    Exit For
                End If
            Next
        End If
        If myWert.Length > pGroesse - 1 Then myWert = myWert.Substring(0, Math.Max(pGroesse - 1, 0))
        Return myWert
    End Function

    ''' <summary>Setzt pSchluessel in pAbschnitt auf pWert; legt Datei, Abschnitt und Schlüssel bei Bedarf an.</summary>
    Public Sub WertSchreiben(pAbschnitt As String, pSchluessel As String, pWert As String)
        Dim myZeilen As New List(Of String)
        If File.Exists(mPfad) Then myZeilen.AddRange(File.ReadAllLines(mPfad, mCodierung))
        Dim myAbschnitt As String = Nothing
        Dim myEinfuegen As Integer = -1 ' Nach dieser Zeile kommt ein neuer Schlüssel in den Abschnitt.
        For i = 0 To myZeilen.Count - 1
            Dim myText As String = myZeilen(i).Trim()
            If IstAbschnitt(myText) Then
                myAbschnitt = myText.Substring(1, myText.Length - 2).Trim()
                If Gleich(myAbschnitt, pAbschnitt) Then myEinfuegen = i
            ElseIf Gleich(myAbschnitt, pAbschnitt) Then
                If Gleich(Schluessel(myText), pSchluessel) Then
                    myZeilen(i) = pSchluessel & "=" & pWert
                    myEinfuegen = -2
                    Exit For
                End If
                If myText <> "" Then myEinfuegen = i
            End If
        Next
        If myEinfuegen = -1 Then
            myZeilen.Add("[" & pAbschnitt & "]")
            myZeilen.Add(pSchluessel & "=" & pWert)
        ElseIf myEinfuegen >= 0 Then
            myZeilen.Insert(myEinfuegen + 1, pSchluessel & "=" & pWert)
        End If
        File.WriteAllLines(mPfad, myZeilen, mCodierung)
    End Sub

    Private Shared Function IstAbschnitt(pText As String) As Boolean
        Return pText.StartsWith("[") AndAlso pText.EndsWith("]")
    End Function

    Private Shared Function Schluessel(pText As String) As String
        If Not pText.Contains("=") Then Return Nothing
        Return pText.Substring(0, pText.IndexOf("="c)).Trim()
    End Function

    Private Shared Function Gleich(pA As String, pB As String) As Boolean
        Return pA IsNot Nothing AndAlso String.Equals(pA, pB, StringComparison.OrdinalIgnoreCase)
    End Function
End Class
