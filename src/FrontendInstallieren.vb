' Provides the local-install dialog for the KPPPT front end: the user picks an install folder and
' an optional export folder, and the install button then works through the whole setup in one
' pass. The install routine first writes the install location into the registry through WMI. It
' then creates the folders, copies the program, logo and template files from a folder next to the
' setup executable, optionally adds shortcuts, and writes the INI file. Progress, the log writer
' gLogW and the error counter gFehler are shared module-level state. Every step adds its failures
' to gFehler, which decides the closing message.
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports System.Security.Principal
Imports System.IO
Imports System.Runtime.InteropServices

Public Class FrontendInstallieren

    ''' <summary>
    ''' Opens the folder dialog and only overwrites the text box on OK. Exportauswahl uses the same
    ''' FolderBrowserDialog1, so the dialog opens at whichever folder was last chosen with either
    ''' button.
    ''' </summary>
    Private Sub Folderpath_Click(sender As Object, e As EventArgs) Handles Folderpath.Click
        'Ordner wählen
        Dim strInstallPfad As String

        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            strInstallPfad = FolderBrowserDialog1.SelectedPath
            Installationspfad.Text = strInstallPfad

        End If
    End Sub

    ''' <summary>
    ''' Runs the install steps in a fixed order and moves the progress display from 10 to 100 with
    ''' each MeldungAnzeigen call. The install folder must exist before its rights are set and files
    ''' are copied into it, and gExportPfad must be set before the INI file is written.
    ''' </summary>
    Private Sub InstallKPPAT_Click(sender As Object, e As EventArgs) Handles InstallKPPAT.Click


        Dim strQuellPfad As String              ' Installationsquellpfad
        Dim strQuellPfadLogos As String         ' Installationsverzeichnis Logos
        Dim objStdRegProv As Object                ' Registrywrapper
        Dim strZielComputer As String           ' Zielcomputer
        Dim strValue As String                  ' Value zum verarbeiten
        Dim strText As String
        ' Errors never stop the run: every step continues after a failure. The registry step checks
        ' Err, so a failure in any earlier line of this routine is counted and logged there; the
        ' checks after the templates and after the INI file do the same for the lines before them.
        On Error Resume Next

        gFehler = 0

        Fortschritt.Minimum = 0
        Fortschritt.Maximum = 100
        Fortschritt.Visible = True

        gLogW.WriteLine(Constants.vbCrLf & "[" & Date.Now.ToString & "] " & "KPPPT-Frontendinstallation...")

        ' DirectoryName has no trailing backslash for a non-root folder, and "Logos\" and
        ' "Vorlagen\" are appended directly. Those paths only work if gInstallationsOrdner begins
        ' and ends with a backslash.
        strQuellPfad = New IO.FileInfo(Application.ExecutablePath).DirectoryName & gInstallationsOrdner
        strQuellPfadLogos = strQuellPfad & "Logos\"

        strZielComputer = "." 'Lokaler PC

        strValue = "InstallLocation"

        'Installationspfad aus Dialog übernehmen und Ordnerstruktur beachten.
        gInstallPfad = Installationspfad.Text
        ' Example: "C:\Program Files (x86)" becomes "C:\Program Files (x86)\" followed by
        ' gProgrammordner. An empty text box gives Right = "", so the path becomes "\" plus
        ' gProgrammordner.
        If Microsoft.VisualBasic.Right(gInstallPfad, 1) <> "\" Then gInstallPfad = gInstallPfad & "\"
        gInstallPfad = gInstallPfad & gProgrammordner

        ' The export folder is optional. An empty value stays empty, so no export folder is
        ' created and gExportPfad is later set to "".
        strText = Exportpfad.Text
        If strText <> "" Then
            If Microsoft.VisualBasic.Right(strText, 1) <> "\" Then strText = strText & "\"
        End If

        Meldung.Visible = True

        '-------------------------------------------------------------------------------------------------------------------
        'Beginn Setup Prog 5.02
        '-------------------------------------------------------------------------------------------------------------------

        'Registrywerte anlegen
        MeldungAnzeigen("Lege KPPPT-Registry-Objekte an...", 10)
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPPT-Registry-Objekte anlegen...")

        ' The key is written through WMI StdRegProv on the local machine (".").
        objStdRegProv = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & _
                                strZielComputer & "\root\default:StdRegProv")

        MeldungAnzeigen("Installationskey anlegen...", 20)
        ' The key is created before the value is set so that SetStringValue has a key to write
        ' into. InstallLocation receives the full path, including gProgrammordner.
        objStdRegProv.CreateKey(HKEY_LOCAL_MACHINE, gRegKeyPath)

        objStdRegProv.SetStringValue(HKEY_LOCAL_MACHINE, gRegKeyPath, strValue, gInstallPfad)

        ' Err has not been cleared since On Error Resume Next, so a failed GetObject or any
        ' earlier statement is also counted here as one registry error.
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPPT-Registry-Objekte konnten nicht angelegt werden, Fehler: " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        Else
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPPT-Registry-Objekte angelegt.")
        End If

        'Dateipfade anlegen
        MeldungAnzeigen("Ordner anlegen...", 30)
        PruefeOrdner(gInstallPfad, "Installationsordner")
        RechteVergebenOrdner(gInstallPfad)
        If strText <> "" Then PruefeOrdner(strText, "Exportordner")

        'Dateien kopieren
        MeldungAnzeigen("Dateien kopieren...", 40)

        'Benötigte Dateien komplett nach oben übertragen

        DateiKopieren(strQuellPfad, gInstallPfad, "KPPPT.accde")
        DateiKopieren(strQuellPfad, gInstallPfad, "KPPPT.ico")
        DateiKopieren(strQuellPfad, gInstallPfad, "KPPPT.dot")
        DateiKopieren(strQuellPfad, gInstallPfad, "UnZip32.dll")
        DateiKopieren(strQuellPfad, gInstallPfad, "Zip32.dll")

        ' Both customer-template subfolders are created inside the install folder; no files are
        ' copied into them here.
        PruefeOrdner(gInstallPfad & "Kundenvorlagen\Prüfungsebene\", "Kundenvorlagen")
        PruefeOrdner(gInstallPfad & "Kundenvorlagen\Prüfungsfallebene\", "Kundenvorlagen")

        ' The logos come from the Logos source subfolder but land in the root of the install
        ' folder, not in a subfolder.
        DateiKopieren(strQuellPfadLogos, gInstallPfad, "LogoPT.bmp")
        DateiKopieren(strQuellPfadLogos, gInstallPfad, "AktivPT.bmp")

        'Alle Dateien aus Ordner kopieren
        Dim di As New IO.DirectoryInfo(strQuellPfad & "Vorlagen\")
        ' GetFiles returns only the top-level files, so subfolders of Vorlagen are not copied. If
        ' the folder is missing, the exception is picked up by the Err check after the loop.
        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo

        For Each fi In aryFi
            DateiKopieren(strQuellPfad & "Vorlagen\", gInstallPfad, fi.Name)
        Next
        ' Err was last cleared after the registry step, so this check also counts any error raised
        ' by the folder and copy calls above, as a single template failure.
        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "Vorlagen konnten nicht kopiert werden, Fehler: " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        End If


        'Shell-Objekte anlegen
        MeldungAnzeigen("Shell-Objekte anlegen...", 50)

        If Verknuepfung.Checked = True Then
            MeldungAnzeigen("Desktop-Verknüpfungen erstellen...", 60)
            ' VerknuepfungenAnlegen returns a number that is added straight to gFehler, so a
            ' result of 0 means no shortcut errors.
            gFehler = gFehler + VerknuepfungenAnlegen("Desktop")
        End If

        If Startmenue.Checked = True Then
            MeldungAnzeigen("Startmenu-Verknüpfungen erstellen...", 70)
            gFehler = gFehler + VerknuepfungenAnlegen("Startmenu")
        End If

        gExportPfad = strText

        MeldungAnzeigen("Ini-Datei anlegen...", 80)
        IniDateiSchreiben()

        If Err.Number <> 0 Then
            gLogW.WriteLine("[" & Date.Now.ToString & "] " & "INI-Datei konnte nicht angelegt werden, Fehler: " & Err.Description)
            gFehler = gFehler + 1
            Err.Clear()
        End If

        MeldungAnzeigen("Fertig!", 100)

        ' One failed step is enough to show the faulty-install message that points to the log.
        If gFehler > 0 Then
            MsgBox("Die Installation der Anwendung KPPPT 6.06 ist fehlerhaft, bitte überprüfen Sie das " & _
                    "Installationsprotokoll, das beim Schließen des Setups angezeigt wird.")
        Else
            MsgBox("Die Anwendung KPPPT 6.06 wurde installiert.")
        End If

        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPPT-Frontendinstallation beendet...")

        ' After an install attempt, whether or not it succeeded, the main Setup form enables
        ' uninstalling and relabels its cancel button as finish before this dialog closes.
        Setup.Deinstallieren.Enabled = True

        'Setupendbutton setzen
        Setup.Abbrechen.Text = "&Fertig!"

        'Setup-Fenster schließen
        Me.Close()

        'Dispose Objekt
        objStdRegProv = Nothing

    End Sub

    Private Sub Exportauswahl_Click(sender As Object, e As EventArgs) Handles Exportauswahl.Click

        'Ordner wählen
        Dim strExportPfad As String

        If FolderBrowserDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            strExportPfad = FolderBrowserDialog1.SelectedPath
            Exportpfad.Text = strExportPfad

        End If
    End Sub

    ''' <summary>
    ''' Cancelling only logs and closes; nothing has been written or copied at this point.
    ''' </summary>
    Private Sub Abbruch_Click(sender As Object, e As EventArgs) Handles Abbruch.Click
        gLogW.WriteLine("[" & Date.Now.ToString & "] " & "KPPPT-Frontendinstallation abgebrochen." & Constants.vbCrLf)

        'Schließen
        Me.Close()
    End Sub

    ''' <summary>
    ''' Hides the progress controls until an install starts. It prefills both paths from section CL
    ''' of the install INI unless gOhneInstallIni is set, falling back to the 32-bit Program Files
    ''' folder and an empty export path. DoEvents lets the form repaint with these values.
    ''' </summary>
    Private Sub FrontendInstallieren_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Fortschritt.Visible = False
        Meldung.Visible = False
        If gOhneInstallIni = False Then

            Installationspfad.Text = myINIDatei.WertLesen("CL", "Installationspfad", Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), 1024)
            Exportpfad.Text = myINIDatei.WertLesen("CL", "Exportpfad", "", 1024)

        Else

            Installationspfad.Text = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86)
            Exportpfad.Text = ""

        End If
        Me.Text = "Installationsassistent KPPPT 6.06 (Lokale Installation)"
        Application.DoEvents()
    End Sub

End Class
