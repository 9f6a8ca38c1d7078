' Stand-in for Microsoft Excel, whose COM automation does not exist here. It holds only the
' members that src/XLS.vb calls and reads the workbook (.xlsx or .xls) for real through the
' NuGet package ExcelDataReader.
Imports System.IO
Imports ExcelDataReader

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlRangeValueDataType
        xlRangeValueDefault = 10
    End Enum

    Public Class Application
        Public Property Visible As Boolean
        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        ''' <summary>
        ''' A file that does not exist or cannot be read throws.
        ''' </summary>
        Public Function Open(Filename As String) As Workbook
            Return New Workbook(Filename)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly Blaetter As New Dictionary(Of String, Worksheet)

        Friend Sub New(Filename As String)
            Using stream As FileStream = File.Open(Filename, FileMode.Open, FileAccess.Read)
                Using reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                    Do
                        Dim zeilen As New List(Of Object())
                        While reader.Read()
                            Dim zeile(reader.FieldCount - 1) As Object
                            For i As Integer = 0 To reader.FieldCount - 1
                                zeile(i) = Zellwert(reader.GetValue(i))
                            Next
                            zeilen.Add(zeile)
                        End While
                        Blaetter(reader.Name) = New Worksheet(zeilen)
                    Loop While reader.NextResult()
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' As in Excel, numbers are Double and a date or time is its serial number in days. Excel
        ''' counts a 29 February 1900 that never was, so before March 1900 its serial is one day
        ''' below the OLE date: the time 0.8125 comes from ExcelDataReader as 31 December 1899, 19:30.
        ''' </summary>
        Private Shared Function Zellwert(wert As Object) As Object
            If TypeOf wert Is DateTime Then Return CDate(wert).ToOADate() - If(CDate(wert) < #3/1/1900#, 1, 0)
            If TypeOf wert Is String OrElse wert Is Nothing OrElse TypeOf wert Is Boolean Then Return wert
            Return Convert.ToDouble(wert)
        End Function

        ''' <summary>
        ''' A sheet name the workbook lacks throws a KeyNotFoundException.
        ''' </summary>
        Public ReadOnly Property Sheets(Name As String) As Worksheet
            Get
                Return Blaetter(Name)
            End Get
        End Property

        Public Sub Close(Optional SaveChanges As Object = Nothing)
        End Sub
    End Class

    Public Class Worksheet
        Public ReadOnly Property UsedRange As Range

        Friend Sub New(zeilen As List(Of Object()))
            ' The used range runs from the first to the last row and column holding a value.
            Dim z1 As Integer = Integer.MaxValue, z2 As Integer = -1, s1 As Integer = Integer.MaxValue, s2 As Integer = -1
            For z As Integer = 0 To zeilen.Count - 1
                For s As Integer = 0 To zeilen(z).Length - 1
                    If zeilen(z)(s) IsNot Nothing Then
                        z1 = Math.Min(z1, z) : z2 = Math.Max(z2, z)
                        s1 = Math.Min(s1, s) : s2 = Math.Max(s2, s)
                    End If
                Next
            Next
            If z2 < 0 Then z1 = 0 : s1 = 0
            Dim werte As Object(,) = CType(Array.CreateInstance(GetType(Object), {z2 - z1 + 1, s2 - s1 + 1}, {1, 1}), Object(,))
            For z As Integer = z1 To z2
                For s As Integer = s1 To Math.Min(s2, zeilen(z).Length - 1)
                    werte(z - z1 + 1, s - s1 + 1) = zeilen(z)(s)
                Next
            Next
            UsedRange = New Range(werte)
        End Sub
    End Class

    Public Class Range
        Private ReadOnly Werte As Object(,)

        Friend Sub New(werte As Object(,))
            Me.Werte = werte
        End Sub

        ''' <summary>
        ''' The cells as a 1-based array, rows first.
        ''' </summary>
        Public ReadOnly Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                Return Werte
            End Get
        End Property
    End Class

End Namespace
