' Stand-in for Microsoft Excel's automation server (ProgId Excel.Application), which CreateObject finds by
' its ProgId under Mono. It is a stand-in, not Excel: workbooks are cell values in memory (no formats,
' formulas or macros), read from .xlsx/.xlsm, .csv, delimited text and XML data, and saved as .xlsx.
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml.Linq

Namespace Global.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        ''' <summary>12 and above makes the program choose .xlsx, the format this stand-in writes.</summary>
        Public ReadOnly Version As String = "16.0"
        ''' <summary>
        ''' In this stub these four are plain fields that nothing reads. DisplayAlerts does not stop
        ''' Save from replacing an existing file, and ScreenUpdating changes nothing. In Excel they
        ''' govern prompts and screen redraw.
        ''' </summary>
        Public DisplayAlerts, ScreenUpdating, AskToUpdateLinks, UserControl As Boolean
        Public ReadOnly Workbooks As New Workbooks(Me)
        Public ActiveWorkbook As Workbook
        Private _visible As Boolean

        ''' <summary>
        ''' Shown, Excel would show the active workbook: the stand-in opens it in the desktop's viewer,
        ''' saving an unsaved one first as a .xlsx file in the temp folder.
        ''' </summary>
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value AndAlso ActiveWorkbook IsNot Nothing Then
                    If ActiveWorkbook.FullName.Length = 0 Then ActiveWorkbook.SaveAs(Path.Combine(Path.GetTempPath(), ActiveWorkbook.Worksheets(1).Name & "_" & Date.Now.ToString("HHmmss") & ".xlsx"))
                    Process.Start(ActiveWorkbook.FullName)
                End If
            End Set
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly _app As Application
        Private ReadOnly _books As New List(Of Workbook)

        Friend Sub New(app As Application)
            _app = app
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As Workbook
            Get
                ' Only a 1-based number is accepted here, while Excel's Workbooks(...) also takes
                ' a workbook name.
                Return _books(index - 1)
            End Get
        End Property

        ''' <summary>A new workbook with one empty sheet "Sheet1".</summary>
        Public Function Add() As Workbook
            Dim book As New Workbook(Me, "")
            book.Worksheets.Add("Sheet1")
            Return Opened(book)
        End Function

        ''' <summary>Opens an .xlsx/.xlsm workbook, or a .csv file as one sheet named after the file.</summary>
        Public Function Open(Filename As String, Optional [ReadOnly] As Object = Nothing) As Workbook
            ' ReadOnly is ignored in this stub, whereas Excel opens the file read-only when it is
            ' True. Any extension other than .csv is read as an .xlsx package, while Excel also
            ' opens .xls and text files.
            Dim book As New Workbook(Me, Filename)
            If Path.GetExtension(Filename).ToLower = ".csv" Then
                book.ReadText(Filename, {","}, True)
            Else
                book.ReadXlsx()
            End If
            Return Opened(book)
        End Function

        ''' <summary>Imports XML data as a list: one row per child of the root, one column per element name.</summary>
        Public Function OpenXML(Filename As String, Optional LoadOption As Object = Nothing) As Workbook
            Dim book As New Workbook(Me, Filename)
            Dim sheet As Worksheet = book.Worksheets.Add(Path.GetFileNameWithoutExtension(Filename))
            Dim columns As New List(Of String)
            Dim row As Integer = 1
            For Each rec As XElement In XDocument.Load(Filename).Root.Elements.Where(Function(e) e.HasElements)
                row += 1
                For Each fld As XElement In rec.Elements
                    Dim name As String = Xml.XmlConvert.DecodeName(fld.Name.LocalName)
                    If Not columns.Contains(name) Then columns.Add(name) : sheet.SetCell(1, columns.Count, name)
                    sheet.SetCell(row, columns.IndexOf(name) + 1, fld.Value)
                Next
            Next
            Return Opened(book)
        End Function

        ''' <summary>
        ''' Imports delimited text as one sheet named after the file. TextQualifier -4142 (none) keeps
        ''' quotes as text; 1 (the default) reads double-quoted fields.
        ''' </summary>
        Public Sub OpenText(Filename As String, Optional DataType As Object = Nothing, Optional TextQualifier As Integer = 1,
                            Optional ConsecutiveDelimiter As Boolean = False, Optional Tab As Boolean = False,
                            Optional Semicolon As Boolean = False, Optional Comma As Boolean = False,
                            Optional Space As Boolean = False, Optional Other As Boolean = False, Optional OtherChar As String = "")
            ' DataType and ConsecutiveDelimiter are ignored here. In Excel, ConsecutiveDelimiter
            ' True treats a run of delimiters as one, but in this stub "a,,b" still gives three
            ' fields with an empty middle one. TextQualifier 2, a single quote in Excel, means no
            ' qualifier here.
            Dim delims As New List(Of String)
            If Tab Then delims.Add(vbTab)
            If Semicolon Then delims.Add(";")
            If Comma Then delims.Add(",")
            If Space Then delims.Add(" ")
            If Other AndAlso OtherChar.Length > 0 Then delims.Add(OtherChar.Substring(0, 1))
            Dim book As New Workbook(Me, Filename)
            book.ReadText(Filename, delims.ToArray, TextQualifier = 1)
            Opened(book)
        End Sub

        ''' <summary>Closes every workbook without saving.</summary>
        Public Sub Close()
            _books.Clear()
            _app.ActiveWorkbook = Nothing
        End Sub

        Private Function Opened(book As Workbook) As Workbook
            _books.Add(book)
            _app.ActiveWorkbook = book
            Return book
        End Function

        Friend Sub Closed(book As Workbook)
            _books.Remove(book)
            If _app.ActiveWorkbook Is book Then _app.ActiveWorkbook = _books.LastOrDefault
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly _books As Workbooks
        Public FullName As String
        Public ReadOnly Worksheets As New Sheets

        Friend Sub New(books As Workbooks, fileName As String)
            _books = books
            FullName = fileName
        End Sub

        ''' <summary>
        ''' With SaveChanges omitted, Excel asks the user when there are unsaved changes, while this
        ''' stub closes the workbook silently without saving.
        ''' </summary>
        Public Sub Close(Optional SaveChanges As Boolean = False)
            If SaveChanges Then Save()
            _books.Closed(Me)
        End Sub

        ''' <summary>
        ''' FileFormat and CreateBackup are ignored, so the file is always written as .xlsx, even
        ''' under a name ending in .csv. Excel writes the format that FileFormat names.
        ''' </summary>
        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = 51, Optional CreateBackup As Object = Nothing)
            FullName = Filename
            Save()
        End Sub

        ''' <summary>
        ''' Writes the workbook as .xlsx (FileFormat 51): one part per sheet, numbers as numbers and all
        ''' other values as inline strings.
        ''' </summary>
        Public Sub Save()
            Dim ns As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Dim rel As XNamespace = "http://schemas.openxmlformats.org/package/2006/relationships"
            Dim docRel As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
            Dim types As XNamespace = "http://schemas.openxmlformats.org/package/2006/content-types"
            Dim contentTypes As New XElement(types + "Types",
                New XElement(types + "Default", New XAttribute("Extension", "rels"), New XAttribute("ContentType", "application/vnd.openxmlformats-package.relationships+xml")),
                New XElement(types + "Default", New XAttribute("Extension", "xml"), New XAttribute("ContentType", "application/xml")),
                New XElement(types + "Override", New XAttribute("PartName", "/xl/workbook.xml"), New XAttribute("ContentType", "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml")))
            Dim bookRels As New XElement(rel + "Relationships")
            Dim sheets As New XElement(ns + "sheets")
            If File.Exists(FullName) Then File.Delete(FullName)
            Using zip As ZipArchive = ZipFile.Open(FullName, ZipArchiveMode.Create)
                For n As Integer = 1 To Worksheets.Count
                    Dim part As String = "worksheets/sheet" & n & ".xml"
                    contentTypes.Add(New XElement(types + "Override", New XAttribute("PartName", "/xl/" & part), New XAttribute("ContentType", "application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml")))
                    bookRels.Add(New XElement(rel + "Relationship", New XAttribute("Id", "rId" & n), New XAttribute("Type", docRel & "/worksheet"), New XAttribute("Target", part)))
                    sheets.Add(New XElement(ns + "sheet", New XAttribute("name", Worksheets(n).Name), New XAttribute("sheetId", n), New XAttribute(XNamespace.Get(docRel) + "id", "rId" & n)))
                    Dim rows As New XElement(ns + "sheetData")
                    For Each rowCells In Worksheets(n).CellValues.OrderBy(Function(c) c.Key.Y).ThenBy(Function(c) c.Key.X).GroupBy(Function(c) c.Key.Y)
                        Dim row As New XElement(ns + "row", New XAttribute("r", rowCells.Key))
                        For Each cell In rowCells
                            Dim ref As New XAttribute("r", ColumnName(cell.Key.X) & cell.Key.Y)
                            Dim code As TypeCode = Type.GetTypeCode(cell.Value.GetType)
                            If code >= TypeCode.SByte AndAlso code <= TypeCode.Decimal Then
                                row.Add(New XElement(ns + "c", ref, New XElement(ns + "v", Convert.ToDouble(cell.Value).ToString("R", Globalization.CultureInfo.InvariantCulture))))
                            Else
                                row.Add(New XElement(ns + "c", ref, New XAttribute("t", "inlineStr"), New XElement(ns + "is", New XElement(ns + "t", New XAttribute(XNamespace.Xml + "space", "preserve"), cell.Value.ToString))))
                            End If
                        Next
                        rows.Add(row)
                    Next
                    WritePart(zip, "xl/" & part, New XElement(ns + "worksheet", rows))
                Next
                WritePart(zip, "[Content_Types].xml", contentTypes)
                WritePart(zip, "_rels/.rels", New XElement(rel + "Relationships", New XElement(rel + "Relationship", New XAttribute("Id", "rId1"), New XAttribute("Type", docRel & "/officeDocument"), New XAttribute("Target", "xl/workbook.xml"))))
                WritePart(zip, "xl/_rels/workbook.xml.rels", bookRels)
                WritePart(zip, "xl/workbook.xml", New XElement(ns + "workbook", New XAttribute(XNamespace.Xmlns + "r", docRel), sheets))
            End Using
        End Sub

        Private Shared Sub WritePart(zip As ZipArchive, partName As String, xml As XElement)
            Using stream As Stream = zip.CreateEntry(partName).Open()
                xml.Save(stream, SaveOptions.DisableFormatting)
            End Using
        End Sub

        ''' <summary>Reads every sheet of an .xlsx/.xlsm file: shared and inline strings, booleans and numbers (as Double).</summary>
        Friend Sub ReadXlsx()
            Dim ns As XNamespace = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
            Using zip As ZipArchive = ZipFile.OpenRead(FullName)
                Dim readPart As Func(Of String, XDocument) = Function(name) XDocument.Load(zip.GetEntry(name).Open())
                Dim sharedStrings As New List(Of String)
                If zip.GetEntry("xl/sharedStrings.xml") IsNot Nothing Then
                    sharedStrings.AddRange(readPart("xl/sharedStrings.xml").Root.Elements(ns + "si").Select(Function(si) String.Concat(si.Descendants(ns + "t").Select(Function(t) t.Value))))
                End If
                Dim targets As Dictionary(Of String, String) = readPart("xl/_rels/workbook.xml.rels").Root.Elements.ToDictionary(Function(r) r.Attribute("Id").Value, Function(r) r.Attribute("Target").Value)
                For Each sheetInfo As XElement In readPart("xl/workbook.xml").Root.Descendants(ns + "sheet")
                    Dim sheet As Worksheet = Worksheets.Add(sheetInfo.Attribute("name").Value)
                    Dim target As String = targets(sheetInfo.Attributes.First(Function(a) a.Name.LocalName = "id").Value)
                    target = If(target.StartsWith("/"), target.Substring(1), "xl/" & target)
                    For Each cell As XElement In readPart(target).Descendants(ns + "c")
                        Dim v As String = CStr(cell.Element(ns + "v"))
                        Dim value As Object
                        Select Case CStr(cell.Attribute("t"))
                            Case "s" : value = sharedStrings(CInt(v))
                            Case "inlineStr" : value = String.Concat(cell.Descendants(ns + "t").Select(Function(t) t.Value))
                            Case "b" : value = (v = "1")
                            Case "str", "e" : value = v
                            Case Else : value = If(v Is Nothing, Nothing, CObj(Double.Parse(v, Globalization.CultureInfo.InvariantCulture)))
                        End Select
                        Dim ref As Point = ParseCell(cell.Attribute("r").Value)
                        sheet.SetCell(ref.Y, ref.X, value)
                    Next
                Next
            End Using
        End Sub

        ''' <summary>Reads a text file into one sheet named after the file, one row per line.</summary>
        Friend Sub ReadText(fileName As String, delimiters As String(), quotedFields As Boolean)
            Dim sheet As Worksheet = Worksheets.Add(Path.GetFileNameWithoutExtension(fileName))
            Using parser As New FileIO.TextFieldParser(fileName)
                parser.SetDelimiters(If(delimiters.Length > 0, delimiters, {vbNullChar}))
                parser.HasFieldsEnclosedInQuotes = quotedFields
                Dim row As Integer = 0
                Do Until parser.EndOfData
                    row += 1
                    Dim fields As String() = parser.ReadFields()
                    For col As Integer = 1 To fields.Length
                        sheet.SetCell(row, col, fields(col - 1))
                    Next
                Loop
            End Using
        End Sub

        ''' <summary>"B5" or "$B$5" as Point(column 2, row 5).</summary>
        Friend Shared Function ParseCell(ref As String) As Point
            Dim letters As String = New String(ref.Where(Function(ch) Char.IsLetter(ch)).ToArray).ToUpper
            Dim col As Integer = 0
            For Each ch As Char In letters
                col = col * 26 + AscW(ch) - 64
            Next
            Return New Point(col, CInt(New String(ref.Where(Function(ch) Char.IsDigit(ch)).ToArray)))
        End Function

        Friend Shared Function ColumnName(col As Integer) As String
            Dim name As String = ""
            Do While col > 0
                name = ChrW(65 + (col - 1) Mod 26) & name
                col = (col - 1) \ 26
            Loop
            Return name
        End Function
    End Class

    Public Class Sheets
        Private ReadOnly _sheets As New List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return _sheets.Count
            End Get
        End Property

        ''' <summary>A sheet by its 1-based position or its name (any case); Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                If TypeOf index Is String Then Return _sheets.Find(Function(s) String.Equals(s.Name, CStr(index), StringComparison.OrdinalIgnoreCase))
                ' A number outside 1 to Count gives Nothing in this stub, unlike Excel, which
                ' raises a subscript-out-of-range error.
                Return If(index >= 1 AndAlso index <= _sheets.Count, _sheets(index - 1), Nothing)
            End Get
        End Property

        Friend Function Add(name As String) As Worksheet
            Dim sheet As New Worksheet With {.Name = name}
            _sheets.Add(sheet)
            Return sheet
        End Function
    End Class

    Public Class Worksheet
        Public Name As String
        ''' <summary>Cell values by Point(column, row); an empty cell has no entry.</summary>
        Friend ReadOnly CellValues As New Dictionary(Of Point, Object)

        Friend Function GetCell(row As Integer, col As Integer) As Object
            Dim value As Object = Nothing
            CellValues.TryGetValue(New Point(col, row), value)
            Return value
        End Function

        Friend Sub SetCell(row As Integer, col As Integer, value As Object)
            If value Is Nothing OrElse value Is DBNull.Value OrElse value.Equals("") Then
                CellValues.Remove(New Point(col, row))
            Else
                CellValues(New Point(col, row)) = value
            End If
        End Sub

        ''' <summary>Cells(row, column) is one cell; Cells without arguments is the whole sheet.</summary>
        Public Property Cells(Optional row As Object = Nothing, Optional column As Object = Nothing) As Object
            Get
                If row Is Nothing Then Return New Range(Me, 1, 1, 1048576, 16384)
                Return New Range(Me, CInt(row), CInt(column), CInt(row), CInt(column))
            End Get
            Set(value As Object)
                Cells(row, column).Value = value
            End Set
        End Property

        ''' <summary>An address such as "A1" or "A2:E4".</summary>
        Public Property Range(address As Object) As Object
            Get
                Dim corners As String() = CStr(address).Split(":"c)
                Dim first As Point = Workbook.ParseCell(corners(0))
                Dim last As Point = Workbook.ParseCell(corners(corners.Length - 1))
                Return New Range(Me, first.Y, first.X, last.Y, last.X)
            End Get
            Set(value As Object)
                Range(address).Value = value
            End Set
        End Property

        ''' <summary>From A1 to the last row and column that hold a value.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                ' The range here always starts at A1, while Excel's UsedRange starts at the top
                ' left used cell. A sheet whose data begins at C3 therefore gives a larger range
                ' here than in Excel.
                Return New Range(Me, 1, 1, Math.Max(1, CellValues.Keys.Select(Function(p) p.Y).DefaultIfEmpty.Max), Math.Max(1, CellValues.Keys.Select(Function(p) p.X).DefaultIfEmpty.Max))
            End Get
        End Property
    End Class

    Public Class Range
        Private ReadOnly _sheet As Worksheet
        Private ReadOnly _row1, _col1, _row2, _col2 As Integer
        ''' <summary>The stand-in keeps no formats, so every cell is General and none is locked.</summary>
        Public ReadOnly NumberFormat As String = "General"
        Public ReadOnly AllowEdit As Boolean = True

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            _sheet = sheet
            _row1 = row1
            _col1 = col1
            _row2 = row2
            _col2 = col2
        End Sub

        ''' <summary>
        ''' One cell gives its value; more cells give a 1-based two-dimensional array. Setting an array
        ''' fills the range from it (any lower bounds); setting a single value fills every cell.
        ''' </summary>
        Public Property Value(Optional rangeValueDataType As Object = Nothing) As Object
            Get
                If _row1 = _row2 AndAlso _col1 = _col2 Then Return _sheet.GetCell(_row1, _col1)
                Dim values As Array = Array.CreateInstance(GetType(Object), {_row2 - _row1 + 1, _col2 - _col1 + 1}, {1, 1})
                For r As Integer = _row1 To _row2
                    For c As Integer = _col1 To _col2
                        values.SetValue(_sheet.GetCell(r, c), r - _row1 + 1, c - _col1 + 1)
                    Next
                Next
                Return values
            End Get
            Set(newValue As Object)
                ' An array smaller than the range leaves the extra cells as they were in this
                ' stub, where Excel fills them with #N/A.
                Dim values As Array = TryCast(newValue, Array)
                For r As Integer = _row1 To _row2
                    For c As Integer = _col1 To _col2
                        If values Is Nothing Then
                            _sheet.SetCell(r, c, newValue)
                        ElseIf r - _row1 < values.GetLength(0) AndAlso c - _col1 < values.GetLength(1) Then
                            _sheet.SetCell(r, c, values.GetValue(values.GetLowerBound(0) + r - _row1, values.GetLowerBound(1) + c - _col1))
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>Cells(row, column) counts from the range's top left cell.</summary>
        Public ReadOnly Property Cells(Optional row As Object = Nothing, Optional column As Object = Nothing) As Range
            Get
                If row Is Nothing Then Return Me
                Return New Range(_sheet, _row1 + row - 1, _col1 + column - 1, _row1 + row - 1, _col1 + column - 1)
            End Get
        End Property

        ''' <summary>The first row of the range: its Count is the number of columns.</summary>
        Public ReadOnly Property Columns As Range
            Get
                Return New Range(_sheet, _row1, _col1, _row1, _col2)
            End Get
        End Property

        ''' <summary>The first column of the range: its Count is the number of rows.</summary>
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(_sheet, _row1, _col1, _row2, _col1)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return (_row2 - _row1 + 1) * (_col2 - _col1 + 1)
            End Get
        End Property

        Public Function Resize(rowSize As Integer, columnSize As Integer) As Range
            Return New Range(_sheet, _row1, _col1, _row1 + rowSize - 1, _col1 + columnSize - 1)
        End Function

        Public Sub ClearContents()
            Value = Nothing
        End Sub
    End Class

End Namespace
