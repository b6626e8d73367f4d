' Stand-in for SpreadsheetGear, written for LORVAVEX from its callers (004 eBOOK/frmExcelImportCommon*,
' CLS_EXCEL_SUPPORT). Factory.GetWorkbook(file) reads the whole file through ExcelDataReader and throws
' when it cannot; GetDataSet gives one DataTable per sheet in sheet order, the first row giving the
' column names and the rows after it the data. With GetDataFlags.FormattedText every cell is the text
' it shows: dates as month/day/year, numbers through their cell format, empty cells as "". Other bits
' of the flags are ignored.
Imports System.Data
Imports System.Globalization
Imports System.IO
Imports ExcelDataReader
Imports SpreadsheetGear.Data

Namespace SpreadsheetGear.Data
    <Flags>
    Public Enum GetDataFlags
        None = 0
        FormattedText = 1
    End Enum
End Namespace

Namespace SpreadsheetGear
    Public Interface IWorkbookSet
    End Interface

    Public Interface ISheet
        ReadOnly Property Name As String
    End Interface

    Public Interface ISheets
        ReadOnly Property Count As Integer
        Default ReadOnly Property Item(ByVal index As Integer) As ISheet
    End Interface

    Public Interface IWorkbook
        ReadOnly Property Sheets As ISheets
        Function GetDataSet(ByVal flags As GetDataFlags) As DataSet
    End Interface

    Public Class Factory
        Public Shared Function GetWorkbookSet() As IWorkbookSet
            Return New WorkbookSet
        End Function

        ''' <summary>A new workbook without sheets.</summary>
        Public Shared Function GetWorkbook() As IWorkbook
            Return New Workbook
        End Function

        Public Shared Function GetWorkbook(ByVal filename As String) As IWorkbook
            Dim book As New Workbook
            Using stream = File.Open(filename, FileMode.Open, FileAccess.Read, FileShare.ReadWrite),
                  reader = ExcelReaderFactory.CreateReader(stream)
                Do
                    Dim sheet As New Sheet With {.Name = reader.Name}
                    While reader.Read()
                        Dim values(reader.FieldCount - 1) As Object, formats(reader.FieldCount - 1) As String
                        For i = 0 To reader.FieldCount - 1
                            values(i) = reader.GetValue(i)
                            formats(i) = reader.GetNumberFormatString(i)
                        Next
                        sheet.Values.Add(values)
                        sheet.Formats.Add(formats)
                    End While
                    book.Items.Add(sheet)
                Loop While reader.NextResult()
            End Using
            Return book
        End Function
    End Class

    Friend Class WorkbookSet
        Implements IWorkbookSet
    End Class

    Friend Class Sheet
        Implements ISheet
        Public Property Name As String Implements ISheet.Name
        Public ReadOnly Values As New List(Of Object())
        Public ReadOnly Formats As New List(Of String())

        Public Function Cell(ByVal row As Integer, ByVal col As Integer, ByVal formatted As Boolean) As Object
            Dim v = If(col < Values(row).Length, Values(row)(col), Nothing)
            If Not formatted Then Return If(v, DBNull.Value)
            Dim fmt As String = If(col < Values(row).Length, Formats(row)(col), Nothing)
            Return Shown(v, If(fmt, "General"))
        End Function

        ''' <summary>The text a cell shows for its value and Excel number format.</summary>
        Private Shared Function Shown(ByVal v As Object, ByVal fmt As String) As String
            Dim inv = CultureInfo.InvariantCulture
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            If TypeOf v Is DateTime Then
                Dim d = CDate(v), f = fmt.ToLowerInvariant()
                Dim hasTime = f.Contains("h"), hasDate = f.Contains("d") OrElse f.Contains("y") OrElse Not hasTime
                ' A date cell's number format only decides whether the date, the time or both are
                ' shown, and the text always uses the M/d/yyyy and H:mm patterns, whereas
                ' SpreadsheetGear renders the cell's own date format.
                Return Trim(If(hasDate, d.ToString("M/d/yyyy", inv), "") & If(hasTime, " " & d.ToString("H:mm", inv), ""))
            End If
            If TypeOf v Is Double Then
                Dim n = CDbl(v)
                ' The first section of the format, without colours/conditions, padding (_x) and fill (*x).
                Dim f = Text.RegularExpressions.Regex.Replace(fmt.Split(";"c)(0), "\[[^\]]*\]|_.|\*.", "").Replace("?", "#")
                If f = "" OrElse f.Equals("General", StringComparison.OrdinalIgnoreCase) OrElse f = "@" Then Return n.ToString(inv)
                Try
                    ' The Excel format section goes to .NET custom numeric formatting. That reads
                    ' digit, grouping and percent patterns much as Excel does, but not every Excel
                    ' code. A format .NET rejects falls back to plain invariant text, where
                    ' SpreadsheetGear applies the Excel format itself.
                    Return n.ToString(f, inv)
                Catch ex As FormatException
                    Return n.ToString(inv)
                End Try
            End If
            Return Convert.ToString(v, inv)
        End Function
    End Class

    Friend Class Workbook
        Implements IWorkbook, ISheets
        Public ReadOnly Items As New List(Of Sheet)

        Public ReadOnly Property Sheets As ISheets Implements IWorkbook.Sheets
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements ISheets.Count
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ISheet Implements ISheets.Item
            Get
                Return Items(index)
            End Get
        End Property

        Public Function GetDataSet(ByVal flags As GetDataFlags) As DataSet Implements IWorkbook.GetDataSet
            Dim formatted = (flags And GetDataFlags.FormattedText) <> 0
            Dim ds As New DataSet
            For Each sheet In Items
                Dim t As New DataTable(sheet.Name)
                Dim width = 0
                For Each r In sheet.Values
                    width = Math.Max(width, r.Length)
                Next
                ' Trailing rows with no value are left out.
                Dim last = sheet.Values.Count - 1
                While last >= 0 AndAlso Array.TrueForAll(sheet.Values(last), Function(x) x Is Nothing OrElse TypeOf x Is DBNull OrElse x.Equals(""))
                    last -= 1
                End While
                For c = 0 To width - 1
                    Dim head = If(last >= 0, Convert.ToString(sheet.Cell(0, c, True)).Trim(), "")
                    If head = "" Then head = "Column" & (c + 1)
                    Dim name = head, k = 1
                    While t.Columns.Contains(name)
                        k += 1
                        name = head & k
                    End While
                    t.Columns.Add(name, If(formatted, GetType(String), GetType(Object)))
                Next
                For r = 1 To last
                    Dim row = t.NewRow()
                    For c = 0 To width - 1
                        row(c) = sheet.Cell(r, c, formatted)
                    Next
                    t.Rows.Add(row)
                Next
                ds.Tables.Add(t)
            Next
            Return ds
        End Function
    End Class
End Namespace
