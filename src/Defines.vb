''' <summary>
''' Holds the shared state and text pieces for building a Google Maps HTML page of local groups: the
''' OV record, the global arrays Daten and Distrikt, output and log file names, and string constants
''' that are written out in blocks. The constants form a page template in order. A opens the
''' document head and title. Z adds the styles, loads the maps script and starts initialize() up to
''' the opening of the sites array. E closes that array, places the markers and finishes the page. C
''' builds a caption at the bottom of the map, and H defines the HomeControl function that Z21
''' calls.
''' </summary>
Module Defines

    Public Const VERSIONSDATUM As String = "20150712.2056"
    Public Const PROGNAME As String = "GMaps erzeugen"

    ''' <summary>
    ''' One record per group; every field, including the coordinates lon and lat, is kept as a
    ''' string, so nothing here checks that the coordinates are numeric.
    ''' </summary>
    Public Structure OV
        Dim Kurz As String
        Dim Name As String
        Dim OVV As String
        Dim Rufz As String
        Dim Email As String
        Dim Telefon As String
        Dim URL As String
        Dim TreffTag As String
        Dim TreffZeit As String
        Dim TreffOrt As String
        Dim TreffAdresse As String
        Dim QRG As String
        Dim lon As String
        Dim lat As String
    End Structure


    Public Distrikt() As String

    Public Const GoogleAPIKey As String = "YOUR_GOOGLE_API_KEY"

    Private Const MinLong As Long = Int64.MinValue ' -9223372036854775808
    Private Const MaxLong As Long = Int64.MaxValue '  9223372036854775807

    ''' <summary>
    ''' These names are built at compile time from PROGNAME, so renaming the program changes all
    ''' four file names, and the space in PROGNAME appears in each of them.
    ''' </summary>
    Public Const OutFile As String = PROGNAME + ".html"
    Public Const ProtName As String = PROGNAME + ".protokoll.txt"
    Public Const DEBUGFILE = PROGNAME + ".DEBUG"
    Public Const DEBUGPROT = PROGNAME + ".DEBUG.txt"

    Public Daten() As OV

    Public Const TEST = 0

    Public HTMLFileName As String = ""
    Public DebugFlag As Boolean = False

    Public Const A1 As String = "<!DOCTYPE html>"
    Public Const A2 As String = "<html xmlns=""http://www.w3.org/1999/xhtml"">"
    Public Const A3 As String = "<head>"
    Public Const A4 As String = "     <script src=""http://ajax.googleapis.com/ajax/libs/jquery/1.10.2/jquery.min.js""></script>"
    ''' <summary>
    ''' A5 leaves the title open, so whatever text is written after it becomes the rest of the title
    ''' until A6 closes it.
    ''' </summary>
    Public Const A5 As String = "<title>DARC e.V. Distrikt "
    Public Const A6 As String = "</title>"

    Public Const Z1 As String = "<style type=""text/css"">"
    Public Const Z2 As String = "  html, body, #map-canvas {"
    Public Const Z3 As String = "        height: 100%;"
    Public Const Z4 As String = "        margin: 0px;"
    Public Const Z5 As String = "        padding: 0px"
    Public Const Z6 As String = "  }"
    Public Const Z7 As String = "    </style>"
    ''' <summary>
    ''' The API key is joined into the script URL at compile time, so changing GoogleAPIKey changes
    ''' this constant.
    ''' </summary>
    Public Const Z8 As String = "    <script src=""http://maps.google.com/maps/api/js?v=3.exp&sensor=false&key=" + GoogleAPIKey + """></script>"

    Public Const Z9 As String = "    <script type=""text/javascript"">"

    Public Const Z10 As String = "	var infowindow = null;"
    Public Const Z11 As String = "    function initialize() {"
    ''' <summary>
    ''' centerMap and zoom 9 only set the first view; E27 later calls fitBounds over all markers,
    ''' which replaces that view.
    ''' </summary>
    Public Const Z12 As String = "		var centerMap = new google.maps.LatLng(52.371826, 9.982452);"
    Public Const Z13 As String = "		var bounds = new google.maps.LatLngBounds();"
    Public Const Z14 As String = "		var mapOptions = {"
    Public Const Z15 As String = "		zoom: 9,"
    Public Const Z16 As String = "        center: centerMap,"
    Public Const Z17 As String = "        mapTypeId: google.maps.MapTypeId.ROADMAP"
    Public Const Z18 As String = "		};"
    Public Const Z19 As String = "    var map = new google.maps.Map(document.getElementById('map-canvas'), mapOptions);"
    Public Const Z20 As String = "    var homeControlDiv = document.createElement('div');"
    ''' <summary>
    ''' HomeControl is defined by the H constants, so those lines must also be written into the page
    ''' script, or this call fails in the browser.
    ''' </summary>
    Public Const Z21 As String = "    var homeControl = new HomeControl(homeControlDiv, map);"
    Public Const Z22 As String = "    homeControlDiv.index = 1;"
    Public Const Z23 As String = "    map.controls[google.maps.ControlPosition.TOP_RIGHT].push(homeControlDiv);"
    ''' <summary>
    ''' Z24 opens the sites array literal and E1 closes it. Each entry written between them must be
    ''' an array in the order title, latitude, longitude, zIndex, html, as E9 to E15 read it, with
    ''' commas between entries.
    ''' </summary>
    Public Const Z24 As String = "		var sites = ["

    Public Const E1 As String = "    		];		"
    Public Const E2 As String = "		setMarkers(map, sites);"
    Public Const E3 As String = "		infowindow = new google.maps.InfoWindow({"
    Public Const E4 As String = "				content: ""loading..."", maxWidth: 500"
    Public Const E5 As String = "        });"

    ''' <summary>
    ''' setMarkers is declared inside initialize, so it can extend the local bounds. Each marker
    ''' keeps its html text, and a click shows that text in the single shared infowindow, centres
    ''' the map on the marker and zooms to 17.
    ''' </summary>
    Public Const E6 As String = "		function setMarkers(map, markers) {"
    Public Const E7 As String = "			for (var i = 0; i < markers.length; i++) {"
    Public Const E8 As String = "				var sites = markers[i];"
    Public Const E9 As String = "				var siteLatLng = new google.maps.LatLng(sites[1], sites[2]);"
    Public Const E10 As String = " 			var marker = new google.maps.Marker({"
    Public Const E11 As String = "					position: siteLatLng,"
    Public Const E12 As String = "					map: map,"
    Public Const E13 As String = "					title: sites[0],"
    Public Const E14 As String = "					zIndex: sites[3],"
    Public Const E15 As String = "					html: sites[4]"
    Public Const E16 As String = "				});"
    Public Const E17 As String = "				bounds.extend(marker.position);"
    Public Const E18 As String = "				var contentString = ""Some content"";"
    Public Const E19 As String = "				google.maps.event.addListener(marker, ""click"", function () {"
    Public Const E20 As String = "					infowindow.setContent(this.html);"
    Public Const E21 As String = "					infowindow.open(map, this);"
    Public Const E22 As String = "				map.setCenter(this.getPosition());"
    Public Const E23 As String = "					map.setZoom(17);"
    Public Const E24 As String = "				});"
    Public Const E25 As String = "			}"
    Public Const E26 As String = "		}"
    ''' <summary>
    ''' fitBounds runs after setMarkers has extended bounds by every marker, so the final view
    ''' covers all sites.
    ''' </summary>
    Public Const E27 As String = "		map.fitBounds(bounds);"
    Public Const E28 As String = "	}"

    ''' <summary>
    ''' initialize runs once jQuery reports the document ready, which needs the jQuery script from
    ''' A4 and the map-canvas div from E33.
    ''' </summary>
    Public Const E29 As String = "	$(document).ready(function(){initialize();});"
    Public Const E30 As String = "   </script>"
    Public Const E31 As String = "</head>"
    Public Const E32 As String = "<body>"
    Public Const E33 As String = "    <div id=""map-canvas""></div>"
    Public Const E34 As String = "</body>"
    Public Const E35 As String = "</html>"

    Public Const C1 As String = "    var myTitle = document.createElement('h3');"
    Public Const C2 As String = "    myTitle.style.color = 'red';"
    ''' <summary>
    ''' C3 ends inside an open single-quoted string, so the text written after it must supply the
    ''' date and close both the quote and the statement; C4 to C6 then place the heading in a div at
    ''' the bottom centre of the map.
    ''' </summary>
    Public Const C3 As String = "    myTitle.innerHTML = 'Max DX0ABC, Daten Stand: "
    Public Const C4 As String = "    var myTextDiv = document.createElement('div');"
    Public Const C5 As String = "    myTextDiv.appendChild(myTitle);"
    Public Const C6 As String = "    map.controls[google.maps.ControlPosition.BOTTOM_CENTER].push(myTextDiv);"

    Public Const H1 As String = "function HomeControl(controlDiv, map) {"
    Public Const H2 As String = "  controlDiv.style.padding = '5px';"
    Public Const H3 As String = "  var controlUI = document.createElement('div');"
    Public Const H4 As String = "  controlUI.style.backgroundColor = 'white';"
    Public Const H5 As String = "  controlUI.style.borderStyle = 'solid';"
    Public Const H6 As String = "  controlUI.style.borderWidth = '2px';"
    Public Const H7 As String = "  controlUI.style.cursor = 'pointer';"
    Public Const H8 As String = "  controlUI.style.textAlign = 'center';"
    Public Const H9 As String = "  controlUI.title = 'Übersicht anzeigen';"
    Public Const H10 As String = "  controlDiv.appendChild(controlUI);"

    Public Const H11 As String = "  var controlText = document.createElement('div');"
    Public Const H12 As String = "  controlText.style.fontFamily = 'Arial,sans-serif';"
    Public Const H13 As String = "  controlText.style.fontSize = '12px';"
    Public Const H14 As String = "  controlText.style.paddingLeft = '4px';"
    Public Const H15 As String = "  controlText.style.paddingRight = '4px';"
    Public Const H16 As String = "  controlText.innerHTML = '<b>Home</b>';"
    Public Const H17 As String = "  controlUI.appendChild(controlText);"
    ''' <summary>
    ''' The Home button uses bounds and infowindow. infowindow is a page-level var, but bounds is
    ''' local to initialize, so HomeControl must be written where bounds is in scope, such as inside
    ''' initialize.
    ''' </summary>
    Public Const H18 As String = "  google.maps.event.addDomListener(controlUI, 'click', function() {"
    Public Const H19 As String = "        map.fitBounds(bounds); infowindow.close();"
    Public Const H20 As String = "  });"
    Public Const H21 As String = "}"

End Module
