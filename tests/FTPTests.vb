Imports System.IO
Imports System.Net

''' <summary>
''' Uploads to the FTP server that test.sh starts on 127.0.0.1:2121.
''' </summary>
Public Class FTPTests

    ''' <summary>
    ''' Each call writes the same fixed path in the temporary folder, but the tick count in the body
    ''' differs from call to call, so the later download only matches the content that this call
    ''' wrote.
    ''' </summary>
    Private Shared Function Seite() As String
        Dim datei As String = Path.Combine(Path.GetTempPath(), "distrikt.html")
        File.WriteAllText(datei, "<html>Karte " & Now.Ticks & "</html>")
        Return datei
    End Function

    <Fact>
    Public Sub Upload_UnterDemNamenNachDemLetztenBackslash()
        Dim datei As String = Seite()
        ' The path is handed over with backslashes, and the expected message names only
        ' distrikt.html, without the folder in front of it.
        Dim meldung As String = MeldungSchliessen(Sub() FTPUpload(datei.Replace("/", "\"), "ftp://127.0.0.1:2121", "ov", "geheim"))
        Assert.Equal("distrikt.html erfolgreich auf ftp://127.0.0.1:2121/hochgeladen!", meldung)
        Using client As New WebClient With {.Credentials = New NetworkCredential("ov", "geheim")}
            Assert.Equal(File.ReadAllText(datei), client.DownloadString("ftp://127.0.0.1:2121/distrikt.html"))
        End Using
    End Sub

    <Fact>
    Public Sub Upload_OhneServer_ZeigtFehler()
        ' Nothing is expected to listen on port 1, so the upload fails. Only the first line of the
        ' message is checked, because the error text after the line break is not fixed.
        Dim meldung As String = MeldungSchliessen(Sub() FTPUpload(Seite().Replace("/", "\"), "ftp://127.0.0.1:1/", "ov", "geheim"))
        Assert.StartsWith("Fehler beim Upload der Datei distrikt.html" & vbCrLf, meldung)
    End Sub

End Class
