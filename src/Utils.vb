' Helper routines for the program: append timestamped lines to a log file and, when debugging is
' on, to a separate debug log, both in the user's Documents folder; write the output file; build
' HTML fragments for e-mail, telephone and link fields; split paths; pick a file through an open
' dialog; and turn hour values into h:m text. setDebug must run before DebProt so that DebugFlag
' and the cleared debug log are in place. Ausgabe with Neu set starts the output file over, and
' calls without it append.
Imports System.Text
Imports System.IO

Module Utils

    Public Sub Pause(ByVal MilliSeconds As Integer)
        System.Threading.Thread.Sleep(MilliSeconds)
    End Sub

    Public Sub Prot(sZeile As String)
        Dim saErg(0) As String
        ' Each line starts with the current local time in the current culture's format, and
        ' AppendAllLines creates the file if it is not there yet.
        saErg(0) = Now.ToString & ": " & sZeile
        File.AppendAllLines(ProtFile, saErg, System.Text.Encoding.UTF8)
    End Sub
    Public Function ProtFile() As String
        ' Spaces are stripped from the configured name before it is joined to the Documents
        ' folder, so a name with blanks still maps to one file name.
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & DelSpace(ProtName)
    End Function
    Public Sub DebProt(sZeile As String)
        ' Nothing is written unless setDebug or a caller has set DebugFlag.
        If DebugFlag = False Then Exit Sub
        Dim saErg(0) As String
        saErg(0) = Now.ToString & ": " & sZeile
        File.AppendAllLines(DebFile, saErg, System.Text.Encoding.UTF8)
    End Sub
    Public Function DebFile() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & DelSpace(DEBUGPROT)
    End Function

    Public Sub setDebug()
        ' Debugging is switched on by a marker file beside the executable. The marker is deleted
        ' at once, so the flag lasts for this run only, and an old debug log is removed so the run
        ' starts a fresh one.
        DebugFlag = Dir(My.Application.Info.DirectoryPath & "\" & DelSpace(DEBUGFILE)) <> ""
        If DebugFlag Then
            Kill(My.Application.Info.DirectoryPath & "\" & DelSpace(DEBUGFILE))
            If Dir(DebFile) <> "" Then Kill(DebFile)
        End If

        ' An attached debugger forces logging on even without the marker, but then the old debug
        ' log is kept and appended to.
        If Debugger.IsAttached Then DebugFlag = True
    End Sub
    Public Sub Ausgabe(szeile As String, Optional Neu As Boolean = False)
        Dim ar(0) As String : ar(0) = szeile
        If Neu Then
            ' Dir returns an empty string for an absent file, so Kill only runs on an existing one
            ' before WriteAllLines writes the first line.
            If Dir(AusgabeFile).Length > 0 Then Kill(AusgabeFile)
            File.WriteAllLines(AusgabeFile, ar, System.Text.Encoding.UTF8)
        Else
            File.AppendAllLines(AusgabeFile, ar, System.Text.Encoding.UTF8)
        End If
    End Sub
    Public Function AusgabeFile() As String
        Dim sName As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & OutFile
        ' A non-empty HTMLFileName overrides the default and is used as the full path.
        If HTMLFileName.Length > 0 Then sName = HTMLFileName
        Return sName
    End Function

    Public Function AtWandeln(sIn As String) As String
        Dim sRes As String = Replace(sIn, "@", " .at. ")
        If IsNothing(sRes) Then sRes = ""
        If sRes.Length > 0 Then sRes = "eMail: " & System.Net.WebUtility.HtmlEncode(sRes) & "<br>"
        Return sRes
    End Function
    Public Function MakeTelefon(sNr As String) As String
        Dim sR As String = ""
        ' Input of only blanks yields an empty string; otherwise the untrimmed number is encoded
        ' and labelled.
        If Trim(sNr).Length > 0 Then sR = "Telefon: " & System.Net.WebUtility.HtmlEncode(sNr) & "<br>"
        Return sR
    End Function
    Public Function MakeURL(sURL As String) As String
        ' Appending an empty string turns Nothing into an empty string.
        Dim sR As String = sURL & ""
        If Len(sURL) > 0 Then
            If Left(sR, 1) = "/" Then sR = "www.radioclub.example" & sR
            If Left(sR, 4) <> "http" Then sR = "http://" & sR
            ' The href is URI-escaped and then HTML-encoded, while the link text is only
            ' HTML-encoded.
            sR = "<a href=" & System.Net.WebUtility.HtmlEncode(Uri.EscapeUriString(sR)) & " target=_blank>" & System.Net.WebUtility.HtmlEncode(sR) & "</a>"
        End If
        Return sR
    End Function
    Public Function Telefon(sTel As String) As String
        Dim sR As String = sTel
        ' Unlike MakeTelefon, this adds no line break and does not trim.
        If sR.Length > 0 Then sR = "Telefon: " & System.Net.WebUtility.HtmlEncode(sR)
        Return sR
    End Function

    Function get_file_only(ByVal F_Name As String) As String
        ' Get the filename.
        On Error GoTo L1
        Dim fstr As String = F_Name
        Dim pos As Integer

        ' Everything up to the last backslash is dropped, then everything from the first space on,
        ' so "C:\a\b c.xls" gives "b".
        pos = InStr(fstr, "\")
        Do While pos > 0
            fstr = Mid(fstr, pos + 1, Len(fstr))
            pos = InStr(fstr, "\")
        Loop

        pos = InStr(1, fstr, " ")
        If pos > 0 Then
            fstr = Left(fstr, pos - 1)
        End If
L0:
        get_file_only = fstr
        Exit Function
L1:
        ' Any runtime error yields an empty string.
        fstr = ""
        Resume L0
        Resume
    End Function
    Function get_path_only(ByVal F_Name As String) As String
        ' Get the pathname.
        On Error GoTo L1
        Dim pstr As String = F_Name
        Dim fstr As String = ""
        Dim pos As Integer

        ' Each segment up to a backslash is moved into the result, so "C:\a\b.xls" gives "C:\a\"
        ' with its trailing backslash, and a name without a backslash gives an empty string.
        pos = InStr(pstr, "\")
        Do While pos > 0
            fstr = fstr & Left(pstr, pos)
            pstr = Mid(pstr, pos + 1, Len(pstr))
            pos = InStr(pstr, "\")
        Loop

L0:
        get_path_only = fstr
        Exit Function

L1:
        fstr = ""
        Resume L0
        Resume

    End Function

    Public Function HoleDateinamen(initPfad As String, Filter As String, Optional Existiert As Boolean = True) As String
        Dim sAus As String = ""
        ' An empty starting folder falls back to the root of drive C.
        If initPfad.Length = 0 Then initPfad = "c:\"
        Dim dialog As FileDialog = New OpenFileDialog
        dialog.InitialDirectory = initPfad
        ' An all-files entry follows the caller's filter, and index 1 preselects the caller's
        ' first entry.
        dialog.Filter = Filter & "|Alle Dateien|*.*"
        dialog.FilterIndex = 1
        dialog.RestoreDirectory = True
        ' With Existiert set to False, a name that does not exist yet can be chosen. Cancelling
        ' returns an empty string.
        dialog.CheckFileExists = Existiert
        If dialog.ShowDialog() = DialogResult.OK Then
            sAus = dialog.FileName
        End If
        Return sAus

    End Function
    Public Function GetExt(Filename As String) As String
        Dim ext As String = ""
        ' The last dot counts, so "a.b.xls" gives "xls" and a name without a dot gives an empty
        ' string.
        Dim pos As Integer = InStrRev(Filename, ".")

        If pos > 0 Then ext = Mid(Filename, pos + 1)
        Return ext
    End Function

    Public Function Stunde(Zeit As Double) As Integer
        ' Int drops the fraction, so 19.5 hours gives 19.
        Return Int(Zeit)
    End Function
    ''' <summary>
    ''' Zeit is in hours. For 19.5, Round(1170) - 1140 gives 30. Rounding keeps a time held just
    ''' below its minute, such as 7:10 as 429.99999999999994 minutes, at that minute.
    ''' </summary>
    Public Function dMinute(Zeit As Double) As Integer
        Dim d As Double = Math.Round(Zeit * 60)
        Return d - (Int(Zeit) * 60)
    End Function

    Public Function Zeit(dZeit As Double) As String
        Dim sRes As String = ""
        ' Zero or negative hours give an empty string. Minutes are not padded, so 19.05 gives
        ' "19:3".
        If dZeit > 0 Then sRes = Stunde(dZeit) & ":" & dMinute(dZeit)
        Return sRes
    End Function
    Public Function DelSpace(sString As String) As String
        Return Replace(sString, " ", "")
    End Function


End Module
