Imports System.IO

Public Class XLSTests

    ''' <summary>
    ''' Data files are looked up in the Daten folder beside the test assembly, and a name that is
    ''' not there yields a path to a missing file.
    ''' </summary>
    Friend Shared Function Datei(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Daten", name)
    End Function

    <Fact>
    Public Sub AlteSpalten_ZeitAlsTagesbruchteilUndUTC()
        ' LeseXLS fills the shared Daten array, so each test checks it straight after its own
        ' call.
        LeseXLS(Datei("ov_alt.xls"))
        Assert.Equal(2, Daten.Length)
        With Daten(0)
            Assert.Equal("H05", .Kurz)
            Assert.Equal("Hildesheim", .Name)
            Assert.Equal("DF5HA", .Rufz)
            Assert.Equal("05121 1", .Telefon)
            Assert.Equal("df5ha@example.org", .Email)
            Assert.Equal("3. Mittwoch", .TreffTag)
            Assert.Equal("19:30", .TreffZeit)
            Assert.Equal("Bürgerhaus", .TreffOrt)
            Assert.Equal("Markt 1, 31134 Hildesheim", .TreffAdresse)
            Assert.Equal("439.000 MHz", .QRG)
            Assert.Equal("/H05", .URL)
        End With
        ' In the older layout the second row's time carries a UTC suffix.
        Assert.Equal("18:30 UTC", Daten(1).TreffZeit)
    End Sub

    <Fact>
    Public Sub NeueSpalten_EineSpalteWeiterRechts()
        ' The newer layout shifts its columns one place to the right, yet it fills the same fields
        ' with the same formatting.
        LeseXLS(Datei("ov_neu.xlsx"))
        Assert.Equal(5, Daten.Length)
        With Daten(0)
            Assert.Equal("1. Freitag", .TreffTag)
            Assert.Equal("19:30", .TreffZeit)
            Assert.Equal("Clubheim Zur Antenne", .TreffOrt)
            Assert.Equal("Schützenplatz 1, 30169 Hannover", .TreffAdresse)
            Assert.Equal("145.500 MHz", .QRG)
        End With
        Assert.Equal("18:00 UTC", Daten(1).TreffZeit)
        ' Unusual characters such as the backtick pass through unchanged.
        Assert.Equal("Gasthaus Ma`Loa", Daten(1).TreffOrt)
        ' 19:40 is held as 0.8194444444444444 days, just below 1180 minutes.
        Assert.Equal("19:40", Daten(2).TreffZeit)
    End Sub

    <Fact>
    Public Sub FehlendeDatei_GibtEinenLeerenEintrag()
        ' A missing file does not throw; it yields a single entry whose fields are Nothing.
        LeseXLS(Datei("fehlt.xlsx"))
        Assert.Equal(1, Daten.Length)
        Assert.Null(Daten(0).Kurz)
    End Sub

End Class
