' Loads the club table from an Excel workbook into the shared array Daten through Excel
' automation. It reads the used range of the sheet named Tabelle1 in one call and fills one
' element per data row. A missing file leaves Daten with a single empty element, while a workbook
' that cannot be opened ends the program after a message.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO

Module XLS

    Public Sub LeseXLS(Dateiname As String)
        If Not File.Exists(Dateiname) Then
            ReDim Daten(0)
            Exit Sub
        End If

        Dim appXL As Excel.Application
        appXL = New Excel.Application
        appXL.Visible = False
        Try
            Dim wbXl As Excel.Workbook
            wbXl = appXL.Workbooks.Open(Dateiname)
            Dim shtXL As Excel.Worksheet
            shtXL = wbXl.Sheets("Tabelle1")
            Dim rnAll As Excel.Range
            rnAll = shtXL.UsedRange
            Dim ind As Integer = 0
            Dim varray As Object(,)
            varray = rnAll.Value(Excel.XlRangeValueDataType.xlRangeValueDefault)  'variant to string array
            ' Value returns a 1-based array whose row 1 holds the headings, so rows 2 to N fill
            ' indices 0 to N-2.
            ReDim Daten(varray.GetUpperBound(0) - 2)
            ' If column 7 lacks this heading, the meeting fields from column 11 on are read one
            ' column further right.
            Dim neu As Boolean = varray(1, 7) <> "stv OVV Rufzeichen"
            If neu Then ind = 1
            Try
                Debug.Print(varray.GetUpperBound(0))
                For i As Integer = 2 To varray.GetUpperBound(0)
                    With Daten(i - 2)
                        .Kurz = varray(i, 1) & ""
                        .Name = varray(i, 2) & ""
                        .OVV = varray(i, 3) & ""
                        .Rufz = varray(i, 4) & ""
                        .Telefon = varray(i, 5) & ""
                        .Email = varray(i, 6) & ""
                        .TreffAdresse = varray(i, 14 + ind) & ""
                        .TreffOrt = Replace(varray(i, 13 + ind) & "", "'", "`")
                        .TreffTag = varray(i, 11 + ind) & ""
                        ' A time that already contains UTC is kept as trimmed upper-case text.
                        ' Otherwise the cell holds a fraction of a day, so 0.8125 times 24 gives
                        ' 19.5 hours and Zeit renders "19:30".
                        If InStr(varray(i, 12 + ind) & "", "UTC") <> 0 Then
                            .TreffZeit = CStr(varray(i, 12 + ind)).Trim.ToUpper
                        Else
                            .TreffZeit = Zeit((0 + varray(i, 12 + ind)) * 24) & ""
                        End If
                        .URL = ""
                        .QRG = varray(i, 15 + ind) & ""
                        ' Because URL was just cleared, every entry gets "/" plus its short name,
                        ' which MakeURL expands into a full link.
                        If .URL.Length = 0 Then .URL = "/" & .Kurz
                    End With
                Next
            Catch ausnahme As Exception
                ' A failing row ends the loop after a message, yet the workbook is still closed,
                ' and rows already read stay in Daten.
                MsgBox(ausnahme.Message, vbCritical + vbMsgBoxSetForeground + vbOKOnly)
                Debug.Print(ausnahme.Message)
            End Try

            wbXl.Close(False)
            shtXL = Nothing
        Catch
            ' Reached when the workbook or sheet cannot be opened. Excel is quit and End stops the
            ' whole application.
            MsgBox("Datei nicht gefunden: " & get_file_only(Dateiname), vbOKOnly + vbMsgBoxSetForeground)
            appXL.Quit()
            End
        End Try
        appXL.Quit()
    End Sub

End Module
