' Looks up latitude and longitude for a free-text address through the Google geocoding web service
' and returns both as strings, with the pair "NULL"/"NULL" when no usable result is found.
' GetGeoData requests JSON and picks the numbers out by text search. GeoCodeNeu uses the settings
' URL plus an API key, loads the reply as XML into a DataSet and follows the result, geometry and
' location tables. Both first pass the address through ChangeSpace and pause 500 ms after each
' lookup.
Imports System.IO
Imports System.Net

Module GeoCoding
    Structure LatLong
        Dim lat As String
        Dim lon As String
    End Structure
    Function GetGeoData(location As String) As LatLong
        Dim ergebnis As LatLong
        Dim iPos1, iPosLat, iPosLong As Integer
        ' The address is trimmed, shortened by ChangeSpace and then percent-escaped, so spaces and
        ' commas reach the query as %20 and %2C.
        Dim sSuch As String = "https://maps.googleapis.com/maps/api/geocode/json?address=" & Uri.EscapeDataString(ChangeSpace(location.Trim())) & "&sensor=false"
        ' "NULL" is the default for every early return; callers test for this text rather than for
        ' a number.
        ergebnis.lat = "NULL"
        ergebnis.lon = "NULL"
        Dim request As HttpWebRequest = WebRequest.Create(sSuch)

        Dim response As HttpWebResponse

        Try
            response = TryCast(request.GetResponse, HttpWebResponse)
        Catch
            DebProt(location & ": " & sSuch)
            Return ergebnis
        End Try

        If response IsNot Nothing AndAlso response.StatusCode = HttpStatusCode.OK Then
            Dim sr As StreamReader = New StreamReader(response.GetResponseStream(), System.Text.Encoding.ASCII)
            Dim strJS As String = sr.ReadToEnd
            If Not String.IsNullOrEmpty(strJS) Then
                ' The status test matches only this exact spacing of the key, colon and value.
                If InStr(strJS, """status"" : ""OK""") > 0 Then
                    ' The first "lat" and "lng" after "location" are taken. Each value starts 7
                    ' characters after its key (lat" : ), so for "lat" : 52.5, the read starts at
                    ' 5 and runs to the next comma; lng runs to the next closing brace.
                    iPos1 = InStr(strJS, "location")
                    iPosLat = InStr(iPos1 + 1, strJS, "lat")
                    iPosLong = InStr(iPos1 + 1, strJS, "lng")
                    iPos1 = InStr(iPosLat, strJS, ",")
                    ergebnis.lat = Mid(strJS, iPosLat + 7, iPos1 - iPosLat - 7).Trim()
                    iPos1 = InStr(iPosLong, strJS, "}")
                    ergebnis.lon = Mid(strJS, iPosLong + 7, iPos1 - iPosLong - 7).Trim()
                End If
            End If
            sr.Close()
        End If
        If response IsNot Nothing Then response.Close()
        ' Val("NULL") is 0, so both an unparsed answer and a real 0/0 end up as "NULL".
        If Val(ergebnis.lat) = 0 And Val(ergebnis.lon) = 0 Then
            ergebnis.lat = "NULL"
            ergebnis.lon = "NULL"
        End If
        DebProt(location & ": " & sSuch & ", (" & ergebnis.lat & "/" & ergebnis.lon & ")")
        Utils.Pause(500)
        Return ergebnis
    End Function

    Function GeoCodeNeu(slocation As String) As LatLong
        Dim result As LatLong
        result.lat = "NULL"
        result.lon = "NULL"
        If Trim(slocation).Length > 0 Then
            ' An address that is empty after trimming skips the request and returns "NULL". Unlike
            ' GetGeoData, the untrimmed text is passed to ChangeSpace.
            Dim sSearch As String = My.Settings.GeoCodeURL & "?address=" & Uri.EscapeDataString(ChangeSpace(slocation)) & "&sensor=false&key=" & GoogleAPIKey
            Dim request As WebRequest = WebRequest.Create(sSearch)
            request.Timeout = 30000
            Using response As HttpWebResponse = request.GetResponse
                If response IsNot Nothing AndAlso response.StatusCode = HttpStatusCode.OK Then
                    Using sr As StreamReader = New StreamReader(response.GetResponseStream(), System.Text.Encoding.UTF8)
                        Dim dsLocationData As DataSet = New DataSet()
                        ' ReadXml infers one table per nested element, so result, geometry and
                        ' location become separate tables linked by the result_id and geometry_id
                        ' columns that inference adds.
                        dsLocationData.ReadXml(sr)
                        Dim dtResult As DataTable = New DataTable()
                        dtResult.Columns.AddRange(New DataColumn(3) {New DataColumn("Id", GetType(Integer)), New DataColumn("Address", GetType(String)), New DataColumn("Latitude", GetType(String)), New DataColumn("Longitude", GetType(String))})
                        Try
                            If Not IsNothing(dsLocationData.Tables("result").Rows) Then
                                If dsLocationData.Tables("result").Rows.Count > 0 Then
                                    ' Only the first result is used; its geometry row is found by
                                    ' result_id and the location row by geometry_id.
                                    Dim drResults As DataRow = dsLocationData.Tables("result").Rows(0)
                                    Dim geometryId As String = dsLocationData.Tables("geometry").[Select]("result_id = " & drResults("result_id").ToString())(0)("geometry_id").ToString()
                                    Dim drLocation As DataRow = dsLocationData.Tables("location").[Select]("geometry_id = " & geometryId)(0)
                                    dtResult.Rows.Add(drResults("result_id"), drResults("formatted_address"), drLocation("lat"), drLocation("lng"))
                                    result.lon = drLocation("lng")
                                    result.lat = drLocation("lat")
                                    ' Zero coordinates are only logged here and are returned as
                                    ' read.
                                    If Val(result.lon) = 0 And Val(result.lat) = 0 Then
                                        Prot("Fehler bei Ermittlung der Koordinaten für: " & slocation)
                                    End If
                                End If

                            End If
                        Catch ex As InvalidOperationException
                        Catch ex As NullReferenceException
                        End Try
                        dtResult.Dispose()
                        dsLocationData.Dispose()
                        sr.Close()
                    End Using
                End If
                response.Close()
            End Using
        End If
        Utils.Pause(500)
        Return result
    End Function

    ''' <summary>
    ''' Removes the text from the first " OT " up to the next comma, keeping the comma, or up to the
    ''' end when no comma follows. For example, "A OT B, C" becomes "A, C" and "A OT B" becomes "A".
    ''' </summary>
    Public Function ChangeSpace(sIn As String) As String
        Dim iPos1, iPos2 As Integer

        iPos1 = InStr(sIn, " OT ")
        If iPos1 > 0 Then
            iPos2 = InStr(iPos1 + 1, sIn, ",")
            If iPos2 > 0 Then
                ChangeSpace = Left(sIn, iPos1 - 1) & Mid(sIn, iPos2)
            Else
                ChangeSpace = Left(sIn, iPos1 - 1)
            End If

        Else
            ChangeSpace = sIn
        End If

    End Function

End Module
