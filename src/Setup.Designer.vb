<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setup
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Setup))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Willkommen = New System.Windows.Forms.Label()
        Me.Starttext = New System.Windows.Forms.Label()
        Me.Hinweistext = New System.Windows.Forms.TextBox()
        Me.LocalServers = New System.Windows.Forms.ComboBox()
        Me.MSSQLOLEDB = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.MSSQLODBC = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Deinstallieren_Label = New System.Windows.Forms.Label()
        Me.Deinstallieren = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.SQLDB = New System.Windows.Forms.Button()
        Me.Frontend_Installation = New System.Windows.Forms.Button()
        Me.Abbrechen = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(636, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(266, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Willkommen
        '
        Me.Willkommen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Willkommen.Location = New System.Drawing.Point(14, 70)
        Me.Willkommen.Name = "Willkommen"
        Me.Willkommen.Size = New System.Drawing.Size(616, 20)
        Me.Willkommen.TabIndex = 2
        Me.Willkommen.Text = "Willkommen bei der Installation des KPP Auswahltools Version 5.02 (Lokale Install" & _
    "ation)"
        '
        'Starttext
        '
        Me.Starttext.AutoSize = True
        Me.Starttext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Starttext.Location = New System.Drawing.Point(14, 134)
        Me.Starttext.Name = "Starttext"
        Me.Starttext.Size = New System.Drawing.Size(324, 17)
        Me.Starttext.TabIndex = 3
        Me.Starttext.Text = "Folgende Komponenten können installiert werden:"
        '
        'Hinweistext
        '
        Me.Hinweistext.AcceptsReturn = True
        Me.Hinweistext.AcceptsTab = True
        Me.Hinweistext.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Hinweistext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Hinweistext.ForeColor = System.Drawing.Color.Black
        Me.Hinweistext.Location = New System.Drawing.Point(17, 154)
        Me.Hinweistext.MaximumSize = New System.Drawing.Size(1800, 300)
        Me.Hinweistext.MinimumSize = New System.Drawing.Size(776, 60)
        Me.Hinweistext.Multiline = True
        Me.Hinweistext.Name = "Hinweistext"
        Me.Hinweistext.ReadOnly = True
        Me.Hinweistext.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.Hinweistext.Size = New System.Drawing.Size(885, 150)
        Me.Hinweistext.TabIndex = 10
        Me.Hinweistext.TabStop = False
        '
        'LocalServers
        '
        Me.LocalServers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.LocalServers.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LocalServers.FormattingEnabled = True
        Me.LocalServers.Location = New System.Drawing.Point(17, 104)
        Me.LocalServers.Name = "LocalServers"
        Me.LocalServers.Size = New System.Drawing.Size(565, 24)
        Me.LocalServers.TabIndex = 21
        Me.LocalServers.Visible = False
        '
        'MSSQLOLEDB
        '
        Me.MSSQLOLEDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MSSQLOLEDB.Location = New System.Drawing.Point(19, 346)
        Me.MSSQLOLEDB.Name = "MSSQLOLEDB"
        Me.MSSQLOLEDB.Size = New System.Drawing.Size(303, 30)
        Me.MSSQLOLEDB.TabIndex = 31
        Me.MSSQLOLEDB.Text = "&Installation neuer SQL-OLEDB-Treiber"
        Me.MSSQLOLEDB.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(328, 353)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(394, 21)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "1. Bitte installieren Sie die aktuellen OLEDB-Treiber von Microsoft"
        '
        'MSSQLODBC
        '
        Me.MSSQLODBC.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MSSQLODBC.Location = New System.Drawing.Point(19, 386)
        Me.MSSQLODBC.Name = "MSSQLODBC"
        Me.MSSQLODBC.Size = New System.Drawing.Size(303, 30)
        Me.MSSQLODBC.TabIndex = 32
        Me.MSSQLODBC.Text = "Installation neuer SQL-&ODBC-Treiber"
        Me.MSSQLODBC.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(328, 393)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(394, 21)
        Me.Label2.TabIndex = 41
        Me.Label2.Text = "2. Bitte installieren Sie die aktuellen ODBC-Treiber von Microsoft"
        '
        'Deinstallieren_Label
        '
        Me.Deinstallieren_Label.AutoSize = True
        Me.Deinstallieren_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Deinstallieren_Label.Location = New System.Drawing.Point(343, 548)
        Me.Deinstallieren_Label.Name = "Deinstallieren_Label"
        Me.Deinstallieren_Label.Size = New System.Drawing.Size(315, 15)
        Me.Deinstallieren_Label.TabIndex = 39
        Me.Deinstallieren_Label.Text = "Entfernen Sie die lokale Installation von diesem Rechner"
        '
        'Deinstallieren
        '
        Me.Deinstallieren.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Deinstallieren.Location = New System.Drawing.Point(19, 541)
        Me.Deinstallieren.Name = "Deinstallieren"
        Me.Deinstallieren.Size = New System.Drawing.Size(303, 30)
        Me.Deinstallieren.TabIndex = 35
        Me.Deinstallieren.Text = "&Deinstallieren"
        Me.Deinstallieren.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(328, 433)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(579, 15)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "3. Installieren Sie anschließend die Datenbank auf dem ausgewählten SQL-Server (z" & _
    "wingend notwendig)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(328, 471)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(390, 15)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "4. Installieren Sie abschließend die Anwendung (zwingend notwendig)"
        '
        'SQLDB
        '
        Me.SQLDB.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SQLDB.Location = New System.Drawing.Point(19, 426)
        Me.SQLDB.Name = "SQLDB"
        Me.SQLDB.Size = New System.Drawing.Size(303, 30)
        Me.SQLDB.TabIndex = 33
        Me.SQLDB.Text = "K&PP Datenbank erstellen"
        Me.SQLDB.UseVisualStyleBackColor = True
        '
        'Frontend_Installation
        '
        Me.Frontend_Installation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frontend_Installation.Location = New System.Drawing.Point(19, 464)
        Me.Frontend_Installation.Name = "Frontend_Installation"
        Me.Frontend_Installation.Size = New System.Drawing.Size(303, 30)
        Me.Frontend_Installation.TabIndex = 34
        Me.Frontend_Installation.Text = "KPP Auswahltool &Version 5.02"
        Me.Frontend_Installation.UseVisualStyleBackColor = True
        '
        'Abbrechen
        '
        Me.Abbrechen.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Abbrechen.Location = New System.Drawing.Point(784, 541)
        Me.Abbrechen.Name = "Abbrechen"
        Me.Abbrechen.Size = New System.Drawing.Size(120, 30)
        Me.Abbrechen.TabIndex = 36
        Me.Abbrechen.Text = "A&bbruch"
        Me.Abbrechen.UseVisualStyleBackColor = True
        '
        'Setup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(927, 609)
        Me.ControlBox = False
        Me.Controls.Add(Me.MSSQLOLEDB)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MSSQLODBC)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Deinstallieren_Label)
        Me.Controls.Add(Me.Deinstallieren)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.SQLDB)
        Me.Controls.Add(Me.Frontend_Installation)
        Me.Controls.Add(Me.Abbrechen)
        Me.Controls.Add(Me.LocalServers)
        Me.Controls.Add(Me.Hinweistext)
        Me.Controls.Add(Me.Starttext)
        Me.Controls.Add(Me.Willkommen)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Setup"
        Me.Text = "Setup KPP PT 5.02 (Lokale Installation)"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Willkommen As System.Windows.Forms.Label
    Friend WithEvents Starttext As System.Windows.Forms.Label
    Friend WithEvents Hinweistext As System.Windows.Forms.TextBox
    Friend WithEvents LocalServers As System.Windows.Forms.ComboBox
    Friend WithEvents MSSQLOLEDB As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MSSQLODBC As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Deinstallieren_Label As System.Windows.Forms.Label
    Friend WithEvents Deinstallieren As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SQLDB As System.Windows.Forms.Button
    Friend WithEvents Frontend_Installation As System.Windows.Forms.Button
    Friend WithEvents Abbrechen As System.Windows.Forms.Button
End Class
