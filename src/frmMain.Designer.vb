<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.txtXLSDatei = New System.Windows.Forms.TextBox()
        Me.txtHTMLDatei = New System.Windows.Forms.TextBox()
        Me.lblXLS = New System.Windows.Forms.Label()
        Me.lblHTML = New System.Windows.Forms.Label()
        Me.chkFTP = New System.Windows.Forms.CheckBox()
        Me.frmFTP = New System.Windows.Forms.GroupBox()
        Me.txtPasswort = New System.Windows.Forms.TextBox()
        Me.txtBenutzer = New System.Windows.Forms.TextBox()
        Me.txtFTPServer = New System.Windows.Forms.TextBox()
        Me.lblPasswort = New System.Windows.Forms.Label()
        Me.lblBenutzer = New System.Windows.Forms.Label()
        Me.lblFTP = New System.Windows.Forms.Label()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnXLSAuswahl = New System.Windows.Forms.Button()
        Me.btnHTMLAuswahl = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Status = New System.Windows.Forms.Label()
        Me.cmbDistrikt = New System.Windows.Forms.ComboBox()
        Me.lblDistrikt = New System.Windows.Forms.Label()
        Me.frmFTP.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtXLSDatei
        '
        Me.txtXLSDatei.Location = New System.Drawing.Point(220, 57)
        Me.txtXLSDatei.Name = "txtXLSDatei"
        Me.txtXLSDatei.Size = New System.Drawing.Size(571, 20)
        Me.txtXLSDatei.TabIndex = 0
        '
        'txtHTMLDatei
        '
        Me.txtHTMLDatei.Location = New System.Drawing.Point(223, 97)
        Me.txtHTMLDatei.Name = "txtHTMLDatei"
        Me.txtHTMLDatei.Size = New System.Drawing.Size(567, 20)
        Me.txtHTMLDatei.TabIndex = 1
        '
        'lblXLS
        '
        Me.lblXLS.AutoSize = True
        Me.lblXLS.Location = New System.Drawing.Point(36, 60)
        Me.lblXLS.Name = "lblXLS"
        Me.lblXLS.Size = New System.Drawing.Size(145, 13)
        Me.lblXLS.TabIndex = 2
        Me.lblXLS.Text = "OV-Daten als EXCEL-Tabelle"
        '
        'lblHTML
        '
        Me.lblHTML.AutoSize = True
        Me.lblHTML.Location = New System.Drawing.Point(36, 100)
        Me.lblHTML.Name = "lblHTML"
        Me.lblHTML.Size = New System.Drawing.Size(119, 13)
        Me.lblHTML.TabIndex = 3
        Me.lblHTML.Text = "Google Maps als HTML"
        '
        'chkFTP
        '
        Me.chkFTP.AutoSize = True
        Me.chkFTP.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.chkFTP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFTP.Location = New System.Drawing.Point(39, 138)
        Me.chkFTP.Name = "chkFTP"
        Me.chkFTP.Size = New System.Drawing.Size(89, 17)
        Me.chkFTP.TabIndex = 4
        Me.chkFTP.Text = "FTP Upload?"
        Me.chkFTP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkFTP.UseVisualStyleBackColor = True
        '
        'frmFTP
        '
        Me.frmFTP.Controls.Add(Me.txtPasswort)
        Me.frmFTP.Controls.Add(Me.txtBenutzer)
        Me.frmFTP.Controls.Add(Me.txtFTPServer)
        Me.frmFTP.Controls.Add(Me.lblPasswort)
        Me.frmFTP.Controls.Add(Me.lblBenutzer)
        Me.frmFTP.Controls.Add(Me.lblFTP)
        Me.frmFTP.Location = New System.Drawing.Point(220, 138)
        Me.frmFTP.Name = "frmFTP"
        Me.frmFTP.Size = New System.Drawing.Size(570, 110)
        Me.frmFTP.TabIndex = 5
        Me.frmFTP.TabStop = False
        Me.frmFTP.Text = "FTP Parameter"
        '
        'txtPasswort
        '
        Me.txtPasswort.Location = New System.Drawing.Point(359, 57)
        Me.txtPasswort.Name = "txtPasswort"
        Me.txtPasswort.Size = New System.Drawing.Size(163, 20)
        Me.txtPasswort.TabIndex = 5
        '
        'txtBenutzer
        '
        Me.txtBenutzer.Location = New System.Drawing.Point(96, 57)
        Me.txtBenutzer.Name = "txtBenutzer"
        Me.txtBenutzer.Size = New System.Drawing.Size(162, 20)
        Me.txtBenutzer.TabIndex = 4
        '
        'txtFTPServer
        '
        Me.txtFTPServer.Location = New System.Drawing.Point(96, 16)
        Me.txtFTPServer.Name = "txtFTPServer"
        Me.txtFTPServer.Size = New System.Drawing.Size(427, 20)
        Me.txtFTPServer.TabIndex = 3
        '
        'lblPasswort
        '
        Me.lblPasswort.AutoSize = True
        Me.lblPasswort.Location = New System.Drawing.Point(288, 60)
        Me.lblPasswort.Name = "lblPasswort"
        Me.lblPasswort.Size = New System.Drawing.Size(53, 13)
        Me.lblPasswort.TabIndex = 2
        Me.lblPasswort.Text = "Passwort:"
        '
        'lblBenutzer
        '
        Me.lblBenutzer.AutoSize = True
        Me.lblBenutzer.Location = New System.Drawing.Point(16, 60)
        Me.lblBenutzer.Name = "lblBenutzer"
        Me.lblBenutzer.Size = New System.Drawing.Size(78, 13)
        Me.lblBenutzer.TabIndex = 1
        Me.lblBenutzer.Text = "Benutzername:"
        '
        'lblFTP
        '
        Me.lblFTP.AutoSize = True
        Me.lblFTP.Location = New System.Drawing.Point(15, 19)
        Me.lblFTP.Name = "lblFTP"
        Me.lblFTP.Size = New System.Drawing.Size(61, 13)
        Me.lblFTP.TabIndex = 0
        Me.lblFTP.Text = "Ziel-Server:"
        '
        'btnStart
        '
        Me.btnStart.Location = New System.Drawing.Point(713, 268)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(77, 26)
        Me.btnStart.TabIndex = 6
        Me.btnStart.Text = "Start"
        Me.btnStart.UseVisualStyleBackColor = True
        '
        'btnXLSAuswahl
        '
        Me.btnXLSAuswahl.Location = New System.Drawing.Point(799, 57)
        Me.btnXLSAuswahl.Name = "btnXLSAuswahl"
        Me.btnXLSAuswahl.Size = New System.Drawing.Size(45, 20)
        Me.btnXLSAuswahl.TabIndex = 7
        Me.btnXLSAuswahl.Text = "..."
        Me.btnXLSAuswahl.UseVisualStyleBackColor = True
        '
        'btnHTMLAuswahl
        '
        Me.btnHTMLAuswahl.Location = New System.Drawing.Point(799, 97)
        Me.btnHTMLAuswahl.Name = "btnHTMLAuswahl"
        Me.btnHTMLAuswahl.Size = New System.Drawing.Size(45, 20)
        Me.btnHTMLAuswahl.TabIndex = 8
        Me.btnHTMLAuswahl.Text = "..."
        Me.btnHTMLAuswahl.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(13, 286)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(302, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "(c) 2014- by Erika Beispiel XX0XX (xx0xx@beispiel.example)"
        '
        'Status
        '
        Me.Status.AutoSize = True
        Me.Status.Location = New System.Drawing.Point(457, 268)
        Me.Status.Name = "Status"
        Me.Status.Size = New System.Drawing.Size(0, 13)
        Me.Status.TabIndex = 10
        '
        'cmbDistrikt
        '
        Me.cmbDistrikt.FormattingEnabled = True
        Me.cmbDistrikt.Items.AddRange(New Object() {"A Baden", "B Franken", "C Oberbayern", "D Berlin", "E Hamburg", "F Hessen", "G Köln-Aachen", "H Niedersachsen", "I Nordsee", "K Rheinland-Pfalz", "L Ruhrgebiet", "M Schleswig-Holstein", "N Westfalen Nord", "O Westfalen Süd", "P Württemberg", "Q Saarland", "R Nordrhein", "S Sachsen", "T Schwaben", "U Bayern Ost", "V Mecklenburg-Vorpommern", "W Sachsen-Anhalt", "X Th" & Global.Microsoft.VisualBasic.ChrW(252) & "ringen", "Y Brandenburg"})
        Me.cmbDistrikt.Location = New System.Drawing.Point(220, 22)
        Me.cmbDistrikt.Name = "cmbDistrikt"
        Me.cmbDistrikt.Size = New System.Drawing.Size(568, 21)
        Me.cmbDistrikt.Sorted = True
        Me.cmbDistrikt.TabIndex = 11
        Me.cmbDistrikt.Text = "H Niedersachsen"
        '
        'lblDistrikt
        '
        Me.lblDistrikt.AutoSize = True
        Me.lblDistrikt.Location = New System.Drawing.Point(36, 25)
        Me.lblDistrikt.Name = "lblDistrikt"
        Me.lblDistrikt.Size = New System.Drawing.Size(39, 13)
        Me.lblDistrikt.TabIndex = 12
        Me.lblDistrikt.Text = "Distrikt"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 307)
        Me.Controls.Add(Me.lblDistrikt)
        Me.Controls.Add(Me.cmbDistrikt)
        Me.Controls.Add(Me.Status)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnHTMLAuswahl)
        Me.Controls.Add(Me.btnXLSAuswahl)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.frmFTP)
        Me.Controls.Add(Me.chkFTP)
        Me.Controls.Add(Me.lblHTML)
        Me.Controls.Add(Me.lblXLS)
        Me.Controls.Add(Me.txtHTMLDatei)
        Me.Controls.Add(Me.txtXLSDatei)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "GMaps erzeugen"
        Me.frmFTP.ResumeLayout(False)
        Me.frmFTP.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtXLSDatei As System.Windows.Forms.TextBox
    Friend WithEvents txtHTMLDatei As System.Windows.Forms.TextBox
    Friend WithEvents lblXLS As System.Windows.Forms.Label
    Friend WithEvents lblHTML As System.Windows.Forms.Label
    Friend WithEvents chkFTP As System.Windows.Forms.CheckBox
    Friend WithEvents frmFTP As System.Windows.Forms.GroupBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnXLSAuswahl As System.Windows.Forms.Button
    Friend WithEvents btnHTMLAuswahl As System.Windows.Forms.Button
    Friend WithEvents txtPasswort As System.Windows.Forms.TextBox
    Friend WithEvents txtBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents txtFTPServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPasswort As System.Windows.Forms.Label
    Friend WithEvents lblBenutzer As System.Windows.Forms.Label
    Friend WithEvents lblFTP As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Status As System.Windows.Forms.Label
    Friend WithEvents cmbDistrikt As System.Windows.Forms.ComboBox
    Friend WithEvents lblDistrikt As System.Windows.Forms.Label

End Class
