' Reads file paths, FTP details and a district from the user settings into the form and saves them
' back. Start saves the settings, calls Init with the Excel path, writes the HTML file and uploads
' it by FTP when the box is checked. The FTP password is stored as Base64 text of data protected
' for the current Windows user. Load reverses that protection.
Imports System.Security.Cryptography
Imports System.Text

Public Class frmMain

    Private Sub chkFTP_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFTP.CheckedChanged
        frmFTP.Enabled = chkFTP.Checked
    End Sub

    Private Sub btnXLSAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnXLSAuswahl.Click
        txtXLSDatei.Text = HoleDateinamen(get_path_only(txtXLSDatei.Text), "Excel-Datei|*.xlsx;*.xls", True)
        Dim Endung As String = GetExt(txtXLSDatei.Text)
        ' Cuts as many characters as the extension from GetExt and appends "html". If GetExt
        ' returns the extension without its dot, "C:\a\liste.xlsx" becomes "C:\a\liste.html".
        txtHTMLDatei.Text = Strings.Left(txtXLSDatei.Text, txtXLSDatei.Text.Length - Endung.Length) & "html"
    End Sub

    Private Sub btnHTMLAuswahl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHTMLAuswahl.Click
        Dim Pfad As String
        Pfad = get_path_only(txtHTMLDatei.Text)
        ' An HTML box with no folder makes the dialog open in the Excel file's folder.
        If Pfad.Length = 0 Then Pfad = get_path_only(txtXLSDatei.Text)

        txtHTMLDatei.Text = HoleDateinamen(Pfad, "HTML-Datei|*.html", False)
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cursor = Cursors.AppStarting
        Me.Text = PROGNAME & " (" & VERSIONSDATUM & ")"

        txtXLSDatei.Text = My.Settings.XLSDatei
        txtHTMLDatei.Text = My.Settings.HTMLDatei
        chkFTP.Checked = My.Settings.FTPCheck
        frmFTP.Enabled = chkFTP.Checked
        txtFTPServer.Text = My.Settings.FTPServer
        txtBenutzer.Text = My.Settings.FTPBenutzer
        ' The password is stored encrypted for the current user (Sichern); a value saved in plain
        ' text before that cannot be decrypted and is taken as it stands.
        Try
            txtPasswort.Text = Encoding.UTF8.GetString(ProtectedData.Unprotect(Convert.FromBase64String(My.Settings.FTPPasswort), Nothing, DataProtectionScope.CurrentUser))
        Catch
            txtPasswort.Text = My.Settings.FTPPasswort
        End Try
        cmbDistrikt.Text = My.Settings.Distrikt
        Cursor = Cursors.Arrow
    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStart.Click
        Cursor = Cursors.WaitCursor

        SetStatus("Einstellungen sichern")
        ' Settings are saved before any processing starts.
        Sichern()

        Init(txtXLSDatei.Text)

        SetStatus("HTML Datei erzeugen")
        HTMLErzeugen(txtHTMLDatei.Text)
        SetStatus("FTP Upload")
        If chkFTP.Checked Then
            FTPUpload(txtHTMLDatei.Text, txtFTPServer.Text, txtBenutzer.Text, txtPasswort.Text)
        End If
        SetStatus()
        ' The End statement after this line terminates the whole program, so each click runs once
        ' and closes the form.
        Cursor = Cursors.Arrow
        End
    End Sub

    Private Sub Sichern()
        My.Settings.XLSDatei = txtXLSDatei.Text
        My.Settings.HTMLDatei = txtHTMLDatei.Text
        My.Settings.FTPCheck = chkFTP.Checked
        My.Settings.FTPServer = txtFTPServer.Text
        My.Settings.FTPBenutzer = txtBenutzer.Text
        ' Only the same Windows user can decrypt this value, and frmMain_Load does so.
        My.Settings.FTPPasswort = Convert.ToBase64String(ProtectedData.Protect(Encoding.UTF8.GetBytes(txtPasswort.Text), Nothing, DataProtectionScope.CurrentUser))
        My.Settings.Distrikt = cmbDistrikt.Text
        My.Settings.Save()
    End Sub

    Public Sub SetStatus(Optional ByVal Msg As String = "")
        Status.Text = Msg
        ' An empty message hides the label, so SetStatus() with no argument clears the status.
        Status.Visible = Msg.Length > 0
    End Sub
End Class
