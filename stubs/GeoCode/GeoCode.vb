' Stand-in for the geocoding service, which cannot be reached from here. It listens on
' 127.0.0.1 at the port given on its command line and answers GET .../xml?address=... with the
' XML that GeoCodeNeu reads. The coordinates come from the gazetteer Orte.txt beside it: the first
' place name or postcode that stands in the address wins; an address without one gets
' ZERO_RESULTS.
Imports System.IO
Imports System.Net
Imports System.Security
Imports System.Text

Module GeoCode

    Sub Main(args As String())
        Dim orte As String()() = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Orte.txt"), Encoding.UTF8) _
            .Where(Function(z) z.Length > 0 AndAlso Not z.StartsWith("#")) _
            .Select(Function(z) z.Split(";"c)).ToArray()
        Dim dienst As New HttpListener()
        dienst.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        dienst.Start()
        Do
            Dim anfrage As HttpListenerContext = dienst.GetContext()
            Dim adresse As String = If(anfrage.Request.QueryString("address"), "")
            Dim ort As String() = orte.FirstOrDefault(Function(o) adresse.IndexOf(o(0), StringComparison.OrdinalIgnoreCase) >= 0)
            Dim xml As String = "<GeocodeResponse><status>ZERO_RESULTS</status></GeocodeResponse>"
            If ort IsNot Nothing Then
                xml = "<GeocodeResponse><status>OK</status><result><formatted_address>" & SecurityElement.Escape(adresse) &
                      "</formatted_address><geometry><location><lat>" & ort(1) & "</lat><lng>" & ort(2) &
                      "</lng></location></geometry></result></GeocodeResponse>"
            End If
            Dim antwort As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8""?>" & xml)
            anfrage.Response.ContentType = "application/xml; charset=UTF-8"
            anfrage.Response.OutputStream.Write(antwort, 0, antwort.Length)
            anfrage.Response.Close()
        Loop
    End Sub

End Module
