' Stand-in for Jp.Co.Sbs.OpenXmlLibrary (the maker's office-document library, which can't be had).
Imports System.IO
Imports DocumentFormat.OpenXml.Packaging

Namespace Jp.Co.Sbs.OpenXmlLibrary.Excel

    ''' <summary>
    ''' A workbook read through ClosedXML. The file is read into memory, so it is not kept locked.
    ''' </summary>
    Public Class XLWorkbook
        Inherits OfficeDocument

        Private ReadOnly _workbook As ClosedXML.Excel.XLWorkbook
        Private ReadOnly _package As SpreadsheetDocument
        Private ReadOnly _unsupportedSheets As New List(Of UnsupportedSheet)

        ''' <summary>
        ''' A sheet that is not a worksheet (a chart sheet).
        ''' </summary>
        Public Class UnsupportedSheet
            ''' <summary>
            ''' The sheet name.
            ''' </summary>
            Public Property Name As String
            ''' <summary>
            ''' The 1-based position among all sheets, as IXLWorksheet.Position.
            ''' </summary>
            Public Property Position As Integer
        End Class

        ''' <summary>
        ''' Opens the workbook at path.
        ''' </summary>
        Public Sub New(ByVal path As String)
            Dim bytes As Byte() = File.ReadAllBytes(path)
            Me._workbook = New ClosedXML.Excel.XLWorkbook(New MemoryStream(bytes, False))
            Me._package = SpreadsheetDocument.Open(New MemoryStream(bytes, False), False)

            Dim position As Integer = 0
            For Each sheet As DocumentFormat.OpenXml.Spreadsheet.Sheet In Me._package.WorkbookPart.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)()
                position += 1
                If Not TypeOf Me._package.WorkbookPart.GetPartById(sheet.Id.Value) Is WorksheetPart Then
                    Me._unsupportedSheets.Add(New UnsupportedSheet With {.Name = sheet.Name.Value, .Position = position})
                End If
            Next
        End Sub

        ''' <summary>
        ''' The worksheet at a 1-based position.
        ''' </summary>
        Public Function Worksheet(ByVal position As Integer) As Worksheet
            Return New Worksheet(Me, Me._workbook.Worksheet(position))
        End Function

        ''' <summary>
        ''' The worksheet with a name. Throws when there is none.
        ''' </summary>
        Public Function Worksheet(ByVal name As String) As IXLWorksheet
            Return New Worksheet(Me, Me._workbook.Worksheet(name))
        End Function

        ''' <summary>
        ''' All worksheets (chart sheets are in UnsupportedSheets).
        ''' </summary>
        Public ReadOnly Property Worksheets As IList(Of IXLWorksheet)
            Get
                Return Me._workbook.Worksheets.Select(Function(sheet) CType(New Worksheet(Me, sheet), IXLWorksheet)).ToList()
            End Get
        End Property

        ''' <summary>
        ''' The sheets that are not worksheets (chart sheets), in sheet order.
        ''' </summary>
        Public ReadOnly Property UnsupportedSheets As IList(Of UnsupportedSheet)
            Get
                Return Me._unsupportedSheets
            End Get
        End Property

        ''' <summary>
        ''' The document properties.
        ''' </summary>
        Public ReadOnly Property Properties As ClosedXML.Excel.XLWorkbookProperties
            Get
                Return Me._workbook.Properties
            End Get
        End Property

        ''' <summary>
        ''' The name of the cell style (cellStyles) a cell uses: the standard style's name for a cell
        ''' without style.
        ''' </summary>
        Friend Function GetCellStyleName(ByVal sheetName As String, ByVal cellReference As String) As String
            Dim workbookPart As WorkbookPart = Me._package.WorkbookPart
            Dim sheet = workbookPart.Workbook.Sheets.Elements(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)().FirstOrDefault(Function(s) s.Name.Value = sheetName)
            Dim styleIndex As UInteger = 0
            If sheet IsNot Nothing Then
                Dim worksheetPart = TryCast(workbookPart.GetPartById(sheet.Id.Value), WorksheetPart)
                Dim cell = worksheetPart?.Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Cell)().FirstOrDefault(Function(c) c.CellReference?.Value = cellReference)
                If cell?.StyleIndex IsNot Nothing Then
                    styleIndex = cell.StyleIndex.Value
                End If
            End If

            Dim stylesheet = workbookPart.WorkbookStylesPart?.Stylesheet
            If stylesheet?.CellFormats Is Nothing OrElse stylesheet.CellStyles Is Nothing Then
                Return String.Empty
            End If
            Dim cellFormat = stylesheet.CellFormats.Elements(Of DocumentFormat.OpenXml.Spreadsheet.CellFormat)().ElementAtOrDefault(CInt(styleIndex))
            Dim formatId As UInteger = If(cellFormat?.FormatId Is Nothing, 0UI, cellFormat.FormatId.Value)
            Dim cellStyle = stylesheet.CellStyles.Elements(Of DocumentFormat.OpenXml.Spreadsheet.CellStyle)().FirstOrDefault(Function(s) s.FormatId IsNot Nothing AndAlso s.FormatId.Value = formatId)
            Return If(cellStyle?.Name?.Value, String.Empty)
        End Function

    End Class

End Namespace
