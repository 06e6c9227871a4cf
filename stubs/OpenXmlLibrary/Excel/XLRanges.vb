' Stand-in for Jp.Co.Sbs.OpenXmlLibrary (the maker's office-document library, which can't be had).
Namespace Jp.Co.Sbs.OpenXmlLibrary.Excel

    ''' <summary>
    ''' A range address; ToString gives "A1:B2".
    ''' </summary>
    Public Interface IXLRangeAddress
    End Interface

    ''' <summary>
    ''' A column of a worksheet.
    ''' </summary>
    Public Interface IXLColumn
        ''' <summary>
        ''' The column width.
        ''' </summary>
        ReadOnly Property Width As Double
    End Interface

    ''' <summary>
    ''' A table of a worksheet.
    ''' </summary>
    Public Interface IXLTable
        ''' <summary>
        ''' The table name.
        ''' </summary>
        ReadOnly Property Name As String
        ''' <summary>
        ''' The range the table covers.
        ''' </summary>
        ReadOnly Property RangeAddress As IXLRangeAddress
        ''' <summary>
        ''' The table style.
        ''' </summary>
        ReadOnly Property Theme As ClosedXML.Excel.XLTableTheme
    End Interface

    Friend Class XLRangeAddress
        Implements IXLRangeAddress

        Private ReadOnly _address As ClosedXML.Excel.IXLRangeAddress

        Friend Sub New(ByVal address As ClosedXML.Excel.IXLRangeAddress)
            Me._address = address
        End Sub

        Public Overrides Function ToString() As String
            Return CObj(Me._address).ToString()
        End Function
    End Class

    Friend Class XLColumn
        Implements IXLColumn

        Private ReadOnly _column As ClosedXML.Excel.IXLColumn

        Friend Sub New(ByVal column As ClosedXML.Excel.IXLColumn)
            Me._column = column
        End Sub

        Public ReadOnly Property Width As Double Implements IXLColumn.Width
            Get
                Return Me._column.Width
            End Get
        End Property
    End Class

    Friend Class XLTable
        Implements IXLTable

        Private ReadOnly _table As ClosedXML.Excel.IXLTable

        Friend Sub New(ByVal table As ClosedXML.Excel.IXLTable)
            Me._table = table
        End Sub

        Public ReadOnly Property Name As String Implements IXLTable.Name
            Get
                Return Me._table.Name
            End Get
        End Property

        Public ReadOnly Property RangeAddress As IXLRangeAddress Implements IXLTable.RangeAddress
            Get
                Return New XLRangeAddress(Me._table.RangeAddress)
            End Get
        End Property

        Public ReadOnly Property Theme As ClosedXML.Excel.XLTableTheme Implements IXLTable.Theme
            Get
                Return Me._table.Theme
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return CObj(Me._table).ToString()
        End Function
    End Class

    ''' <summary>
    ''' Column letter helpers.
    ''' </summary>
    Public NotInheritable Class XLHelper
        ''' <summary>
        ''' "A" gives 1, "AA" gives 27.
        ''' </summary>
        Public Shared Function GetColumnNumberFromLetter(ByVal columnLetter As String) As Integer
            Return ClosedXML.Excel.XLHelper.GetColumnNumberFromLetter(columnLetter)
        End Function
    End Class

End Namespace
