''' <summary>
''' Builds one HTML map page from the records held in the shared Daten array. Init must run first:
''' it loads the file through LeseXLS, geocodes each meeting address with one retry, and moves
''' duplicate coordinates apart. HTMLErzeugen then writes the page line by line through Ausgabe and
''' calls SetMarker for each record to emit one JavaScript array entry, leaving out records without
''' coordinates. HtmlText and JsText escape the data first for HTML and then for single-quoted
''' JavaScript strings.
''' </summary>
Module Hauptprogramm
  ''' <summary>
  ''' The first Ausgabe call passes True and every later call passes False. The generated script
  ''' builds the map, adds a caption and a Home button, places the sites as markers and fits the
  ''' view to them.
  ''' </summary>
  Public Sub HTMLErzeugen(sFile As String)
    HTMLFileName = sFile
    Ausgabe("<!DOCTYPE html>", True)
    Ausgabe("<html xmlns=""http://www.w3.org/1999/xhtml"">", False)
    Ausgabe("<head>", False)
    Ausgabe("     <script src=""http://ajax.googleapis.com/ajax/libs/jquery/1.10.2/jquery.min.js""></script>", False)
    Ausgabe("<title>GARBETRO e.V. Distrikt " & frmMain.cmbDistrikt.Text, False)
    Ausgabe("</title>", False)
    Ausgabe("<style type=""text/css"">", False)
    Ausgabe("  html, body, #map-canvas {", False)
    Ausgabe("        height: 100%;", False)
    Ausgabe("        margin: 0px;", False)
    Ausgabe("        padding: 0px", False)
    Ausgabe("  }", False)
    Ausgabe("    </style>", False)
    Ausgabe("    <script src=""http://maps.google.com/maps/api/js?v=3.exp&sensor=false&key=" & GoogleAPIKey & """></script>", False)
    Ausgabe("    <script type=""text/javascript"">", False)
    Ausgabe("	var infowindow = null;", False)
    Ausgabe("    function initialize() {", False)
    ' This center and zoom apply only until map.fitBounds, at the end of initialize, refits the
    ' view to the markers.
    Ausgabe("		var centerMap = new google.maps.LatLng(52.371826, 9.982452);", False)
    Ausgabe("		var bounds = new google.maps.LatLngBounds();", False)
    Ausgabe("		var mapOptions = {", False)
    Ausgabe("		zoom: 9,", False)
    Ausgabe("        center: centerMap,", False)
    Ausgabe("        mapTypeId: google.maps.MapTypeId.ROADMAP", False)
    Ausgabe("		};", False)
    Ausgabe("    var map = new google.maps.Map(document.getElementById('map-canvas'), mapOptions);", False)
    Ausgabe("    var myTitle = document.createElement('h3');", False)
    Ausgabe("    myTitle.style.color = 'red';", False)
    ' Now is evaluated while the file is written, so the caption shows when the page was
    ' generated.
    Ausgabe("    myTitle.innerHTML = 'Soldeno EVVERO, Daten Stand: " & FormatDateTime(Now, DateFormat.LongDate) & " " & FormatDateTime(Now, DateFormat.ShortTime) & "';", False)
    Ausgabe("    var myTextDiv = document.createElement('div');", False)
    Ausgabe("    myTextDiv.appendChild(myTitle);", False)
    Ausgabe("    map.controls[google.maps.ControlPosition.BOTTOM_CENTER].push(myTextDiv);", False)
    Ausgabe("    var homeControlDiv = document.createElement('div');", False)
    Ausgabe("    var homeControl = new HomeControl(homeControlDiv, map);", False)
    Ausgabe("    homeControlDiv.index = 1;", False)
    Ausgabe("    map.controls[google.maps.ControlPosition.TOP_RIGHT].push(homeControlDiv);", False)
    Ausgabe("		var sites = [", False)

    Dim j As Long
    ' Each non-empty SetMarker result becomes one array entry; records that return an empty string
    ' are skipped.
    For j = 0 To Daten.GetUpperBound(0)
      Dim s As String = SetMarker(j)
      If s.Length > 0 Then
        If j < Daten.GetUpperBound(0) Then s += ","
        Ausgabe(s, False)
      End If
    Next
    Ausgabe("    		];		", False)
    Ausgabe("		setMarkers(map, sites);", False)
    Ausgabe("		infowindow = new google.maps.InfoWindow({", False)
    Ausgabe("				content: ""loading..."", maxWidth: 500", False)
    Ausgabe("        });", False)
    ' HomeControl and setMarkers are declared after their first use, which works because function
    ' declarations are hoisted within initialize.
    Ausgabe("function HomeControl(controlDiv, map) {", False)
    Ausgabe("  controlDiv.style.padding = '5px';", False)
    Ausgabe("  var controlUI = document.createElement('div');", False)
    Ausgabe("  controlUI.style.backgroundColor = 'white';", False)
    Ausgabe("  controlUI.style.borderStyle = 'solid';", False)
    Ausgabe("  controlUI.style.borderWidth = '2px';", False)
    Ausgabe("  controlUI.style.cursor = 'pointer';", False)
    Ausgabe("  controlUI.style.textAlign = 'center';", False)
    Ausgabe("  controlUI.title = 'Übersicht anzeigen';", False)
    Ausgabe("  controlDiv.appendChild(controlUI);", False)
    Ausgabe("  var controlText = document.createElement('div');", False)
    Ausgabe("  controlText.style.fontFamily = 'Arial,sans-serif';", False)
    Ausgabe("  controlText.style.fontSize = '12px';", False)
    Ausgabe("  controlText.style.paddingLeft = '4px';", False)
    Ausgabe("  controlText.style.paddingRight = '4px';", False)
    Ausgabe("  controlText.innerHTML = '<b>Home</b>';", False)
    Ausgabe("  controlUI.appendChild(controlText);", False)
    Ausgabe("  google.maps.event.addDomListener(controlUI, 'click', function() {", False)
    ' setMarkers has extended bounds with every marker, so Home restores the overview and closes
    ' any open popup.
    Ausgabe("        map.fitBounds(bounds); infowindow.close();", False)
    Ausgabe("  });", False)
    Ausgabe("}", False)
    Ausgabe("		function setMarkers(map, markers) {", False)
    Ausgabe("			for (var i = 0; i < markers.length; i++) {", False)
    Ausgabe("				var sites = markers[i];", False)
    ' Each entry is [title, lat, lon, zIndex, popup HTML], the layout that SetMarker writes.
    Ausgabe("				var siteLatLng = new google.maps.LatLng(sites[1], sites[2]);", False)
    Ausgabe(" 			var marker = new google.maps.Marker({", False)
    Ausgabe("					position: siteLatLng,", False)
    Ausgabe("					map: map,", False)
    Ausgabe("					title: sites[0],", False)
    Ausgabe("					zIndex: sites[3],", False)
    ' html is an extra marker property that the click handler reads back as this.html. There is
    ' only one shared infowindow, so opening a popup replaces the previous one.
    Ausgabe("					html: sites[4]", False)
    Ausgabe("				});", False)
    Ausgabe("				bounds.extend(marker.position);", False)
    Ausgabe("				var contentString = ""Some content"";", False)
    Ausgabe("				google.maps.event.addListener(marker, ""click"", function () {", False)
    Ausgabe("					infowindow.setContent(this.html);", False)
    Ausgabe("					infowindow.open(map, this);", False)
    Ausgabe("				map.setCenter(this.getPosition());", False)
    Ausgabe("					map.setZoom(17);", False)
    Ausgabe("				});", False)
    Ausgabe("			}", False)
    Ausgabe("		}", False)
    Ausgabe("		map.fitBounds(bounds);", False)
    Ausgabe("	}", False)
    Ausgabe("	$(document).ready(function(){initialize();});", False)
    Ausgabe("   </script>", False)
    Ausgabe("</head>", False)
    Ausgabe("<body>", False)
    Ausgabe("    <div id=""map-canvas""></div>", False)
    Ausgabe("</body>", False)
    Ausgabe("</html>", False)
  End Sub
  Public Sub Init(sFile As String)
    ' Daten is reset before LeseXLS refills it.
    ReDim Daten(0)
    setDebug()

    frmMain.SetStatus("Daten einlesen")
    Dim ll As LatLong
    Dim i As Long

    LeseXLS(sFile)
    frmMain.SetStatus("Ermittle Koordinaten")
    For i = 0 To Daten.GetUpperBound(0)
      ' These 150 ms plus the 500 ms inside GeoCodeNeu space out consecutive lookups.
      Pause(150)
      ll = GeoCodeNeu(Daten(i).TreffAdresse)
      Daten(i).lon = ll.lon
      Daten(i).lat = ll.lat
      If Daten(i).lon = "NULL" And Daten(i).lat = "NULL" Then
        ' After a failed lookup, one retry is made except for the record whose Kurz is "H60"; a
        ' second failure is logged with Kurz and Name.
        If Daten(i).Kurz <> "H60" Then
          Pause(150)
          ll = GeoCodeNeu(Daten(i).TreffAdresse)
          Daten(i).lon = ll.lon
          Daten(i).lat = ll.lat
          If Daten(i).lon = "NULL" And Daten(i).lat = "NULL" Then
            Prot("Fehler bei Ermittlung der Koordinaten für: " & Daten(i).Kurz & ": " & Daten(i).Name)
          End If
        End If
      End If
      If i > 0 Then
        ' Records without coordinates are never shifted.
        If Daten(i).lat.Trim() + Daten(i).lon.Trim() <> "NULLNULL" Then

          ' On an exact text match with any earlier record, both values gain 0.0003. Val reads a
          ' period as the decimal point, but turning the Double back into text follows the current
          ' culture, hence the Replace. Shifts can stack: with three records at "10.5", the second
          ' becomes 10.5003 and the third matches record 0 and then record 1, ending at 10.5006.
          For j As Integer = 0 To i - 1
            If Daten(i).lon = Daten(j).lon And Daten(i).lat = Daten(j).lat Then
              Daten(i).lon = Replace((Val(Daten(i).lon) + 0.0003), ",", ".")
              Daten(i).lat = Replace((Val(Daten(i).lat) + 0.0003), ",", ".")
            End If
          Next
        End If
      End If
    Next


  End Sub
  ''' <summary>
  ''' Returns "" when the coordinates are "NULL" or either one is zero. Otherwise it returns ['Kurz
  ''' Name', lat, lon, nr+1, 'popup']. The coordinates go in unquoted, so the script reads them as
  ''' numbers, and zIndex nr+1 stacks later records above earlier ones.
  ''' </summary>
  Private Function SetMarker(nr As Long) As String
    Dim sKoordinaten As String = ""
    Dim ret As String = ""
    With Daten(nr)
      sKoordinaten = .lat + ", " + .lon
      If sKoordinaten <> "NULL, NULL" And Val(.lat) <> 0 And Val(.lon) <> 0 Then
        Dim sEmail As String = AtWandeln(.Email)
        Dim sTelefon As String = MakeTelefon(.Telefon)
        Dim sTreffTag As String = .TreffTag
        ' " im Monat" is appended unless the text already contains it.
        If InStr(sTreffTag, "im Monat") = 0 Then sTreffTag = sTreffTag & " im Monat"
        ' Record fields go through HtmlText, while the e-mail, phone and URL parts are inserted as
        ' AtWandeln, MakeTelefon and MakeURL return them.
        Dim sPopup As String = "<h1>" + HtmlText(.Kurz) + ": " + HtmlText(.Name) + "</h1>" + "<br><h3>Treffen: </h3>" + HtmlText(sTreffTag) + " um " + HtmlText(.TreffZeit.Trim) + " Uhr<br>" + HtmlText(.TreffOrt) + ", " + HtmlText(.TreffAdresse) + "<br><h3>Ansprechpartner: </h3>" + HtmlText(.OVV) + " " + HtmlText(.Rufz) + "<br>" + sEmail + sTelefon + "<h3>Internet: </h3>" + MakeURL(.URL) + "<br><H3>Treff-Frequenz(en):</H3>" + HtmlText(.QRG)
        ' The finished popup HTML goes through JsText as well, because it sits inside a
        ' single-quoted literal.
        ret = "['" + JsText(.Kurz + " " + .Name) + "', " + sKoordinaten + ", " + (nr + 1).ToString + ", '" + JsText(sPopup) + "']"
      End If
      Return ret
    End With
  End Function

  Private Function HtmlText(s As String) As String
    If s Is Nothing Then Return ""
    ' Turns <, >, & and quotes into HTML entities; Nothing yields "".
    Return System.Net.WebUtility.HtmlEncode(s)
  End Function

  Private Function JsText(s As String) As String
    If s Is Nothing Then Return ""
    Dim sb As New System.Text.StringBuilder()
    For Each c As Char In s
      Select Case c
        Case "\"c
          sb.Append("\\")
        Case "'"c
          sb.Append("\'")
        Case """"c
          sb.Append("\""")
        Case "<"c
          sb.Append("\x3C")
        Case ">"c
          sb.Append("\x3E")
        Case Else
          If AscW(c) < 32 OrElse c = ChrW(&H2028) OrElse c = ChrW(&H2029) Then
            sb.Append("\u" & AscW(c).ToString("X4"))
          Else
            sb.Append(c)
          End If
      End Select
    Next
    Return sb.ToString()
  End Function

End Module
