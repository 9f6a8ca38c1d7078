' Uploads one local file to an FTP directory under its own file name and reports success or the
' error message in a message box.
Imports Microsoft.VisualBasic.FileIO

Module modFTP
    Sub FTPUpload(Quelldatei As String, FTPServer As String, Benutzer As String, Passwort As String)
        Dim LokalDatei As String = get_file_only(Quelldatei)
        Dim Ziel As String = FTPServer
        If (Right(Ziel, 1) <> "/") Then Ziel = Ziel & "/"

        Try
            My.Computer.Network.UploadFile(Quelldatei, Ziel & LokalDatei, Benutzer, Passwort, True, 500, UICancelOption.DoNothing)
            MsgBox(LokalDatei & " erfolgreich auf " & Ziel & "hochgeladen!", MsgBoxStyle.Information)
        Catch ex As Exception
            MsgBox("Fehler beim Upload der Datei " & LokalDatei & vbCrLf & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
End Module
