<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrontendInstallieren
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrontendInstallieren))
        Me.Folderpath = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Installationspfad = New System.Windows.Forms.TextBox()
        Me.InstallKPPAT = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Verknuepfung = New System.Windows.Forms.CheckBox()
        Me.Startmenue = New System.Windows.Forms.CheckBox()
        Me.Exportpfad = New System.Windows.Forms.TextBox()
        Me.Exportauswahl = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Abbruch = New System.Windows.Forms.Button()
        Me.Fortschritt = New System.Windows.Forms.ProgressBar()
        Me.Meldung = New System.Windows.Forms.Label()
        Me.Programmordner = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Folderpath
        '
        Me.Folderpath.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Folderpath.Location = New System.Drawing.Point(626, 34)
        Me.Folderpath.Name = "Folderpath"
        Me.Folderpath.Size = New System.Drawing.Size(134, 27)
        Me.Folderpath.TabIndex = 2
        Me.Folderpath.Text = "&Ordner auswählen"
        Me.Folderpath.UseVisualStyleBackColor = True
        '
        'Installationspfad
        '
        Me.Installationspfad.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Installationspfad.Location = New System.Drawing.Point(12, 34)
        Me.Installationspfad.Name = "Installationspfad"
        Me.Installationspfad.Size = New System.Drawing.Size(513, 23)
        Me.Installationspfad.TabIndex = 1
        '
        'InstallKPPAT
        '
        Me.InstallKPPAT.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstallKPPAT.Location = New System.Drawing.Point(107, 318)
        Me.InstallKPPAT.Name = "InstallKPPAT"
        Me.InstallKPPAT.Size = New System.Drawing.Size(162, 31)
        Me.InstallKPPAT.TabIndex = 7
        Me.InstallKPPAT.Text = "&Weiter"
        Me.InstallKPPAT.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Bitte geben Sie den Ordner an, in den die Anwendung installiert werden soll."
        '
        'Verknuepfung
        '
        Me.Verknuepfung.AutoSize = True
        Me.Verknuepfung.Checked = True
        Me.Verknuepfung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Verknuepfung.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Verknuepfung.Location = New System.Drawing.Point(12, 134)
        Me.Verknuepfung.Name = "Verknuepfung"
        Me.Verknuepfung.Size = New System.Drawing.Size(381, 21)
        Me.Verknuepfung.TabIndex = 5
        Me.Verknuepfung.Text = "Soll eine Verknüpfung auf dem &Desktop erstellt werden?"
        Me.Verknuepfung.UseVisualStyleBackColor = True
        '
        'Startmenue
        '
        Me.Startmenue.AutoSize = True
        Me.Startmenue.Checked = True
        Me.Startmenue.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Startmenue.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Startmenue.Location = New System.Drawing.Point(12, 161)
        Me.Startmenue.Name = "Startmenue"
        Me.Startmenue.Size = New System.Drawing.Size(357, 21)
        Me.Startmenue.TabIndex = 6
        Me.Startmenue.Text = "Soll eine Verknüpfung im &Startmenü erstellt werden?"
        Me.Startmenue.UseVisualStyleBackColor = True
        '
        'Exportpfad
        '
        Me.Exportpfad.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exportpfad.Location = New System.Drawing.Point(12, 92)
        Me.Exportpfad.Name = "Exportpfad"
        Me.Exportpfad.Size = New System.Drawing.Size(513, 23)
        Me.Exportpfad.TabIndex = 3
        '
        'Exportauswahl
        '
        Me.Exportauswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Exportauswahl.Location = New System.Drawing.Point(626, 88)
        Me.Exportauswahl.Name = "Exportauswahl"
        Me.Exportauswahl.Size = New System.Drawing.Size(134, 27)
        Me.Exportauswahl.TabIndex = 4
        Me.Exportauswahl.Text = "O&rdner auswählen"
        Me.Exportauswahl.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(477, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Bitte geben Sie den Ordner an, in dem die Exportdateien entstehen sollen."
        '
        'Abbruch
        '
        Me.Abbruch.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Abbruch.Location = New System.Drawing.Point(494, 318)
        Me.Abbruch.Name = "Abbruch"
        Me.Abbruch.Size = New System.Drawing.Size(162, 31)
        Me.Abbruch.TabIndex = 8
        Me.Abbruch.Text = "&Abbruch"
        Me.Abbruch.UseVisualStyleBackColor = True
        '
        'Fortschritt
        '
        Me.Fortschritt.Location = New System.Drawing.Point(12, 217)
        Me.Fortschritt.Name = "Fortschritt"
        Me.Fortschritt.Size = New System.Drawing.Size(748, 21)
        Me.Fortschritt.TabIndex = 45
        '
        'Meldung
        '
        Me.Meldung.AutoSize = True
        Me.Meldung.Location = New System.Drawing.Point(13, 241)
        Me.Meldung.Name = "Meldung"
        Me.Meldung.Size = New System.Drawing.Size(39, 13)
        Me.Meldung.TabIndex = 46
        Me.Meldung.Text = "Label3"
        '
        'Programmordner
        '
        Me.Programmordner.AutoSize = True
        Me.Programmordner.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Programmordner.Location = New System.Drawing.Point(526, 38)
        Me.Programmordner.Name = "Programmordner"
        Me.Programmordner.Size = New System.Drawing.Size(85, 17)
        Me.Programmordner.TabIndex = 47
        Me.Programmordner.Text = "\KPPPTSQL"
        '
        'KPPAT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 390)
        Me.ControlBox = False
        Me.Controls.Add(Me.Programmordner)
        Me.Controls.Add(Me.Meldung)
        Me.Controls.Add(Me.Fortschritt)
        Me.Controls.Add(Me.Abbruch)
        Me.Controls.Add(Me.Exportpfad)
        Me.Controls.Add(Me.Exportauswahl)
        Me.Controls.Add(Me.Startmenue)
        Me.Controls.Add(Me.Verknuepfung)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.InstallKPPAT)
        Me.Controls.Add(Me.Installationspfad)
        Me.Controls.Add(Me.Folderpath)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "KPPAT"
        Me.Text = "Installationsassistent KPP Auswahltool 5.02 (Lokale Installation)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Folderpath As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Installationspfad As System.Windows.Forms.TextBox
    Friend WithEvents InstallKPPAT As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Verknuepfung As System.Windows.Forms.CheckBox
    Friend WithEvents Startmenue As System.Windows.Forms.CheckBox
    Friend WithEvents Exportpfad As System.Windows.Forms.TextBox
    Friend WithEvents Exportauswahl As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Abbruch As System.Windows.Forms.Button
    Friend WithEvents Meldung As System.Windows.Forms.Label
    Friend WithEvents Programmordner As System.Windows.Forms.Label
    Public WithEvents Fortschritt As System.Windows.Forms.ProgressBar
End Class
