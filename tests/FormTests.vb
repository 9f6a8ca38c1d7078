Imports System.IO

Public Class FormTests

    <Fact>
    Public Sub Start_FuelltFelderAusGespeichertenEinstellungen()
        ' The values are saved and then reloaded before the form is built, so frmMain reads what
        ' was persisted rather than values that were only set in memory.
        My.Settings.XLSDatei = "\tmp\ov.xlsx"
        My.Settings.HTMLDatei = "\tmp\ov.html"
        My.Settings.FTPCheck = True
        My.Settings.FTPServer = "ftp://127.0.0.1:2121"
        My.Settings.FTPBenutzer = "ov"
        My.Settings.FTPPasswort = "geheim"
        My.Settings.Distrikt = "F Hessen"
        My.Settings.Save()
        My.Settings.Reload()
        Using f As New frmMain
            f.Show()
            ' The expected title includes the stamp in parentheses that the form shows, so this
            ' line must change whenever that stamp does.
            Assert.Equal("GMaps erzeugen (20150712.2056)", f.Text)
            Assert.Equal("\tmp\ov.xlsx", f.txtXLSDatei.Text)
            Assert.Equal("\tmp\ov.html", f.txtHTMLDatei.Text)
            Assert.True(f.chkFTP.Checked)
            Assert.True(f.frmFTP.Enabled)
            Assert.Equal("ftp://127.0.0.1:2121", f.txtFTPServer.Text)
            Assert.Equal("ov", f.txtBenutzer.Text)
            Assert.Equal("geheim", f.txtPasswort.Text)
            Assert.Equal("F Hessen", f.cmbDistrikt.Text)
            ' The saved district is selected, but the list still offers the other districts too.
            Assert.Contains("H Niedersachsen", f.cmbDistrikt.Items.Cast(Of String))
        End Using
    End Sub

    <Fact>
    Public Sub Sichern_PasswortVerschluesselt_KommtBeimNaechstenStartWieder()
        Using f As New frmMain
            f.Show()
            f.txtPasswort.Text = "geheim"
            ' Sichern is not public, so it is called through reflection; the settings it saves
            ' outlast the disposed form.
            f.GetType().GetMethod("Sichern", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
        End Using
        My.Settings.Reload()
        ' The stored value must not contain the plain password, yet a new form must show it again,
        ' so the form decodes on load what Sichern encoded.
        Assert.DoesNotContain("geheim", My.Settings.FTPPasswort)
        Using f As New frmMain
            f.Show()
            Assert.Equal("geheim", f.txtPasswort.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FTPHaken_SchaltetGruppe()
        Using f As New frmMain
            f.Show()
            ' Both directions are switched, so the group is shown to follow the box and not merely
            ' keep its starting state.
            f.chkFTP.Checked = True
            Assert.True(f.frmFTP.Enabled)
            f.chkFTP.Checked = False
            Assert.False(f.frmFTP.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub TabelleWaehlen_SetztSeiteDaneben()
        Dim tabelle As String = XLSTests.Datei("ov_neu.xlsx")
        Using f As New frmMain
            f.Show()
            ' The click is passed as an action so that DateiWaehlen can arm its timer before the
            ' modal dialog blocks this thread.
            Dim dialog = DateiWaehlen(tabelle, AddressOf f.btnXLSAuswahl.PerformClick)
            Assert.Equal("Excel-Datei", dialog.Typ)
            Assert.Equal(tabelle, f.txtXLSDatei.Text)
            ' After a sheet is chosen, the page field takes the sheet's path with its extension
            ' changed to .html.
            Assert.Equal(Path.ChangeExtension(tabelle, ".html"), f.txtHTMLDatei.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SeiteWaehlen_OhneSeitenordnerImOrdnerDerTabelle_NeuerNameErlaubt()
        ' The form works with backslash paths, so the folder is converted; the dialog reports only
        ' the last folder name, Daten.
        Dim ordner As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Daten").Replace("/", "\")
        Using f As New frmMain
            f.Show()
            ' The page field is emptied, so the dialog's start folder can only come from the
            ' folder of the sheet path.
            f.txtHTMLDatei.Text = ""
            f.txtXLSDatei.Text = ordner & "\ov_neu.xlsx"
            Dim dialog = DateiWaehlen("neu.html", AddressOf f.btnHTMLAuswahl.PerformClick)
            Assert.Equal("Daten", dialog.Ordner)
            Assert.Equal(ordner & "\neu.html", f.txtHTMLDatei.Text)
        End Using
    End Sub

End Class
