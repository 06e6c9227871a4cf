' Stand-in for Jp.Co.Sbs.OpenXmlLibrary (the maker's office-document library, which can't be had).
Namespace Jp.Co.Sbs.OpenXmlLibrary.Excel

    ''' <summary>
    ''' A worksheet of an XLWorkbook.
    ''' </summary>
    Public Interface IXLWorksheet
        ''' <summary>
        ''' The sheet name.
        ''' </summary>
        ReadOnly Property Name As String
        ''' <summary>
        ''' The 1-based position among all sheets.
        ''' </summary>
        ReadOnly Property Position As Integer
        ''' <summary>
        ''' The cells that hold a value or a format.
        ''' </summary>
        Function CellsUsed() As IEnumerable(Of IXLCell)
    End Interface

    ''' <summary>
    ''' A worksheet of an XLWorkbook, over a ClosedXML worksheet.
    ''' </summary>
    Public Class Worksheet
        Implements IXLWorksheet

        Private ReadOnly _workbook As XLWorkbook
        Private ReadOnly _worksheet As ClosedXML.Excel.IXLWorksheet

        Friend Sub New(ByVal workbook As XLWorkbook, ByVal worksheet As ClosedXML.Excel.IXLWorksheet)
            Me._workbook = workbook
            Me._worksheet = worksheet
        End Sub

        ''' <summary>
        ''' The sheet name.
        ''' </summary>
        Public ReadOnly Property Name As String Implements IXLWorksheet.Name
            Get
                Return Me._worksheet.Name
            End Get
        End Property

        ''' <summary>
        ''' The 1-based position among all sheets.
        ''' </summary>
        Public ReadOnly Property Position As Integer Implements IXLWorksheet.Position
            Get
                Return Me._worksheet.Position
            End Get
        End Property

        ''' <summary>
        ''' The page setup.
        ''' </summary>
        Public ReadOnly Property PageSetup As ClosedXML.Excel.IXLPageSetup
            Get
                Return Me._worksheet.PageSetup
            End Get
        End Property

        ''' <summary>
        ''' The cell at row and column (1-based).
        ''' </summary>
        Public Function Cell(ByVal row As Integer, ByVal column As Integer) As Cell
            Return New Cell(Me._workbook, Me._worksheet.Cell(row, column))
        End Function

        ''' <summary>
        ''' The cell at row and column letter.
        ''' </summary>
        Public Function Cell(ByVal row As Integer, ByVal columnLetter As String) As Cell
            Return New Cell(Me._workbook, Me._worksheet.Cell(row, columnLetter))
        End Function

        ''' <summary>
        ''' The cell at an address.
        ''' </summary>
        Public Function Cell(ByVal address As ClosedXML.Excel.IXLAddress) As IXLCell
            Return New Cell(Me._workbook, Me._worksheet.Cell(address))
        End Function

        ''' <summary>
        ''' The cells that hold a value or a format.
        ''' </summary>
        Public Function CellsUsed() As IEnumerable(Of IXLCell) Implements IXLWorksheet.CellsUsed
            Return Me._worksheet.CellsUsed().Select(Function(c) CType(New Cell(Me._workbook, c), IXLCell))
        End Function

        ''' <summary>
        ''' The column with a letter.
        ''' </summary>
        Public Function Column(ByVal columnLetter As String) As IXLColumn
            Return New XLColumn(Me._worksheet.Column(columnLetter))
        End Function

        ''' <summary>
        ''' The column with a 1-based number.
        ''' </summary>
        Public Function Column(ByVal columnNumber As Integer) As IXLColumn
            Return New XLColumn(Me._worksheet.Column(columnNumber))
        End Function

        ''' <summary>
        ''' The table at a 0-based index.
        ''' </summary>
        Public Function Table(ByVal index As Integer) As IXLTable
            Return New XLTable(Me._worksheet.Table(index))
        End Function

        ''' <summary>
        ''' The tables of the sheet.
        ''' </summary>
        Public ReadOnly Property Tables As IEnumerable(Of IXLTable)
            Get
                Return Me._worksheet.Tables.Select(Function(t) CType(New XLTable(t), IXLTable)).ToList()
            End Get
        End Property

    End Class

End Namespace
