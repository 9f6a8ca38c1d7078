Imports System.Configuration
Imports System.IO

''' <summary>
''' Reads a sheet (ov_neu.xlsx unless named), geocodes it through the stand-in and writes the page, as btnStart_Click
''' joins Init and HTMLErzeugen.
''' </summary>
Public Class KarteFixture
    ''' <summary>
    ''' Seite is the whole page, Stellen holds its lines that start a marker entry with "['", and
    ''' Protokoll is the log as it stood after this run.
    ''' </summary>
    Public ReadOnly Seite As String
    Public ReadOnly Stellen As String()
    Public ReadOnly Protokoll As String

    ''' <summary>
    ''' xunit builds the class fixture through this constructor once, so every test in KarteTests
    ''' shares one read, geocode and page.
    ''' </summary>
    Public Sub New()
        Me.New(XLSTests.Datei("ov_neu.xlsx"))
    End Sub

    Friend Sub New(tabelle As String)
        ' Mono's settings provider looks for the application's configuration beside the entry
        ' assembly, which xunit's AppDomain has none of; the value of this project's app.config
        ' is handed on here.
        Dim eigene = CType(ConfigurationManager.GetSection("applicationSettings/GMapsErzeugen.My.MySettings"), ClientSettingsSection)
        My.Settings("GeoCodeURL") = eigene.Settings.Get("GeoCodeURL").Value.ValueXml.InnerText
        ' The old log is removed so that Protokoll holds only this run's lines; the tests check
        ' both for lines that are present and for lines that are absent.
        If File.Exists(ProtFile()) Then File.Delete(ProtFile())
        Init(tabelle)
        ' The district is set on the form's default instance after Init and before HTMLErzeugen,
        ' and the page title then carries it.
        frmMain.cmbDistrikt.Text = "F Hessen"
        Dim datei As String = Path.Combine(Path.GetTempPath(), "GMapsErzeugen.Tests.html")
        HTMLErzeugen(datei)
        Seite = File.ReadAllText(datei)
        ' Lines are split on LF alone, and each marker array entry sits on a line of its own that
        ' starts with "['".
        Stellen = Seite.Split(ControlChars.Lf).Where(Function(z) z.StartsWith("['")).ToArray()
        Protokoll = File.ReadAllText(ProtFile())
    End Sub
End Class

Public Class KarteTests
    Implements IClassFixture(Of KarteFixture)

    Private ReadOnly Karte As KarteFixture

    ''' <summary>
    ''' xunit passes in the shared fixture, so these tests only read fields that were fixed when it
    ''' was built.
    ''' </summary>
    Public Sub New(karte As KarteFixture)
        Me.Karte = karte
    End Sub

    <Fact>
    Public Sub Seite_EineStelleJeOVMitPosition()
        Assert.Contains("<title>GARBETRO e.V. Distrikt F Hessen", Karte.Seite)
        ' XLSTests reads five rows from this sheet, but only three of them get a marker.
        Assert.Equal(3, Karte.Stellen.Length)
        Dim h01 As String = Karte.Stellen(0)
        ' Double quotes in the label are escaped as \" for the script string, and the fourth value
        ' counts the markers 1, 2, 3.
        Assert.StartsWith("['H01 Hannover \""Mitte\""', 52.3759, 9.7320, 1, '", h01)
        ' Inside the script string, < and > are written as \x3C and \x3E, and ü appears as &#252;.
        Assert.Contains("1. Freitag im Monat um 19:30 Uhr\x3Cbr\x3EClubheim Zur Antenne, Sch&#252;tzenplatz 1, 30169 Hannover", h01)
        Assert.Contains("Max Muster DL1ABC\x3Cbr\x3EeMail: dl1abc .at. example.org\x3Cbr\x3ETelefon: 0511 123456", h01)
        Assert.Contains("\x3Ca href=http://www.radioclub.example/H01 target=_blank\x3E", h01)
        Assert.Contains("Treff-Frequenz(en):\x3C/H3\x3E145.500 MHz", h01)
        Assert.StartsWith("['H02 Braunschweig \x3CSüd\x3E', 52.2689, 10.5268, 2, '", Karte.Stellen(1))
        Assert.Contains("jeden 2. Dienstag im Monat um 18:00 UTC Uhr", Karte.Stellen(1))
    End Sub

    <Fact>
    Public Sub NichtGefunden_KeineStelle_ProtokollAusserH60()
        ' Neither H60 nor H99 gets a position; only H99 leaves a log line.
        Assert.DoesNotContain(Karte.Stellen, Function(s) s.StartsWith("['H60") OrElse s.StartsWith("['H99"))
        Assert.Contains("Fehler bei Ermittlung der Koordinaten für: H99: Irgendwo", Karte.Protokoll)
        Assert.DoesNotContain("H60", Karte.Protokoll)
    End Sub

    <Fact>
    Public Sub GleichePosition_UmDreiZehntausendstelVerschoben()
        ' H03 lands on H01's position 52.3759, 9.7320 and is moved by 0.0003 on both axes to
        ' 52.3762, 9.7323.
        Assert.StartsWith("['H03 Linden', 52.3762, 9.7323, 3, '", Karte.Stellen(2))
    End Sub

    <Fact>
    Public Sub Popup_AnfuehrungszeichenUndSpitzeKlammernMaskiert()
        Assert.Contains("'\x3Ch1\x3EH01: Hannover &quot;Mitte&quot;\x3C/h1\x3E", Karte.Stellen(0))
        Assert.Contains("\x3Ch1\x3EH02: Braunschweig &lt;S&#252;d&gt;\x3C/h1\x3E", Karte.Stellen(1))
        ' Neither the raw address nor a raw tag may appear anywhere in the page.
        Assert.DoesNotContain("<Süd>", Karte.Seite)
        Assert.DoesNotContain("<h1>", Karte.Seite)
    End Sub

    <Fact>
    Public Sub FehlendeTabelle_SeiteOhneStellen_MitProtokollzeile()
        ' This second fixture overwrites the shared page and log files, which does not disturb the
        ' other tests because their fixture read both into fields when it was built.
        Dim leer As New KarteFixture(XLSTests.Datei("fehlt.xlsx"))
        Assert.Empty(leer.Stellen)
        ' A missing sheet gives one empty entry, so both its code and its name in the log line are
        ' empty.
        Assert.Contains("Fehler bei Ermittlung der Koordinaten für: : ", leer.Protokoll)
    End Sub

    <Fact>
    Public Sub DebugMarke_WirdGeloescht_AltesDebugProtokollAuch()
        Dim marke As String = Path.Combine(My.Application.Info.DirectoryPath, "GMapserzeugen.DEBUG")
        File.WriteAllText(marke, "")
        File.WriteAllText(DebFile(), "alt")
        ' setDebug finds the marker file, sets DebugFlag and deletes both the marker and the old
        ' debug log.
        setDebug()
        Assert.True(DebugFlag)
        Assert.False(File.Exists(marke))
        Assert.False(File.Exists(DebFile()))
        ' DebugFlag is shared state, so it is reset here to keep it from leaking into other tests.
        DebugFlag = False
    End Sub

End Class
