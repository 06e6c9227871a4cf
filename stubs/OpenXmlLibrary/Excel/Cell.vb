' Stand-in for Jp.Co.Sbs.OpenXmlLibrary (the maker's office-document library, which can't be had).
Imports System.Globalization
Imports System.Reflection

Namespace Jp.Co.Sbs.OpenXmlLibrary.Excel

    ''' <summary>
    ''' A cell of a worksheet.
    ''' </summary>
    Public Interface IXLCell
        ''' <summary>
        ''' The cell address.
        ''' </summary>
        ReadOnly Property Address As ClosedXML.Excel.IXLAddress
        ''' <summary>
        ''' The text the cell shows ("" for an empty cell).
        ''' </summary>
        Function GetText() As String
    End Interface

    ''' <summary>
    ''' A cell of a worksheet, over a ClosedXML cell.
    ''' </summary>
    Public Class Cell
        Implements IXLCell

        Private ReadOnly _workbook As XLWorkbook
        Private ReadOnly _cell As ClosedXML.Excel.IXLCell

        Friend Sub New(ByVal workbook As XLWorkbook, ByVal cell As ClosedXML.Excel.IXLCell)
            Me._workbook = workbook
            Me._cell = cell
        End Sub

        ''' <summary>
        ''' The cell address.
        ''' </summary>
        Public ReadOnly Property Address As ClosedXML.Excel.IXLAddress Implements IXLCell.Address
            Get
                Return Me._cell.Address
            End Get
        End Property

        ''' <summary>
        ''' The text the cell shows ("" for an empty cell).
        ''' </summary>
        Public Function GetText() As String Implements IXLCell.GetText
            ' ClosedXML 0.95.4 formats through an ExcelNumberFormat method that the served 1.1.0 no
            ' longer has, so its GetFormattedString returns the bare value. The number format is
            ' applied here the way GetFormattedString applies it.
            Dim format As String = Me._cell.Style.NumberFormat.Format
            If String.IsNullOrWhiteSpace(format) AndAlso Not BuiltInFormatCodes.TryGetValue(Me._cell.Style.NumberFormat.NumberFormatId, format) Then
                format = String.Empty
            End If
            Dim value As Object
            Try
                value = Me._cell.Value
            Catch ex As Exception
                value = Me._cell.CachedValue
            End Try
            Dim numberFormat As New ExcelNumberFormat.NumberFormat(format)
            If Not numberFormat.IsValid Then
                Return Me._cell.GetString()
            End If
            Return numberFormat.Format(value, CultureInfo.InvariantCulture, False)
        End Function

        ''' <summary>
        ''' The codes of the built-in number formats (ClosedXML keeps its table internal).
        ''' </summary>
        Private Shared ReadOnly BuiltInFormatCodes As IDictionary(Of Integer, String) =
            CType(GetType(ClosedXML.Excel.XLPredefinedFormat).GetProperty("FormatCodes", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), IDictionary(Of Integer, String))

        ''' <summary>
        ''' The formula without the leading "=" ("" when the cell has none).
        ''' </summary>
        Public ReadOnly Property FormulaA1 As String
            Get
                Return Me._cell.FormulaA1
            End Get
        End Property

        ''' <summary>
        ''' The range of the array formula the cell belongs to (Nothing when none).
        ''' </summary>
        Public ReadOnly Property FormulaReference As IXLRangeAddress
            Get
                If Me._cell.FormulaReference Is Nothing Then
                    Return Nothing
                End If
                Return New XLRangeAddress(Me._cell.FormulaReference)
            End Get
        End Property

        ''' <summary>
        ''' The cell style the cell uses.
        ''' </summary>
        Public ReadOnly Property Style As XLCellStyle
            Get
                Return New XLCellStyle(Me._workbook.GetCellStyleName(Me._cell.Worksheet.Name, Me._cell.Address.ToStringRelative()))
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The named cell style of a cell.
    ''' </summary>
    Public Class XLCellStyle
        ''' <summary>
        ''' The style name ("" when the workbook names none).
        ''' </summary>
        Public ReadOnly Property Name As String

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

End Namespace
