Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports X14 = DocumentFormat.OpenXml.Office2010.Excel
Imports XDR = DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports C = DocumentFormat.OpenXml.Drawing.Charts

''' <summary>
''' 読み取り専用で開いたワークブック (SpreadsheetML) です。
''' シートのインデックスは workbook.xml の sheets 内の位置 (0 から、グラフシートを含む) です。
''' </summary>
Public Class SpreadsheetDocument
    Inherits OpenXmlDocument

#Region "Constructor"
    ''' <summary>
    ''' ファイルを読み取り専用で開きます。
    ''' </summary>
    ''' <param name="file">ワークブックのファイル</param>
    Public Sub New(ByVal file As FileInfo)
        ' Reads a workbook opened read-only through the Open XML SDK and answers queries on its
        ' sheets, cells, styles, conditional formats, tables, printing, links, comments and
        ' drawings. Most queries turn a sheet index into a position in GetSheets, then use
        ' GetPartById to reach that sheet's part. They return Nothing or an empty list when a link
        ' in that chain is missing. Cell formatting goes from StyleIndex into cellXfs, then by ids
        ' into fonts, fills, borders and cellStyles. The package opened here is closed by the base
        ' Dispose, so queries only work between the two.
        Me.Package = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(file.FullName, False)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' ワークブックのパートを取得します。
    ''' </summary>
    Private ReadOnly Property WorkbookPart() As WorkbookPart
        Get
            ' After Dispose sets Package to Nothing, reading WorkbookPart fails, so every query
            ' needs the document to still be open.
            Return DirectCast(Me.Package, DocumentFormat.OpenXml.Packaging.SpreadsheetDocument).WorkbookPart
        End Get
    End Property

    ''' <summary>
    ''' スタイルシートを取得します。
    ''' </summary>
    Private ReadOnly Property Stylesheet() As Stylesheet
        Get
            ' The ?. gives Nothing for a workbook with no styles part, and every format query
            ' below passes that Nothing on.
            Return Me.WorkbookPart.WorkbookStylesPart?.Stylesheet
        End Get
    End Property
#End Region

#Region "列番号"
    ''' <summary>
    ''' 列の文字から列番号を取得します ("A" → 1)。
    ''' </summary>
    Public Shared Function GetColumnNumberFromLetter(ByVal columnLetter As String) As Integer
        ' Bijective base 26: each letter adds its 1-based value after the running total is
        ' multiplied by 26, so "AB" gives 1 * 26 + 2 = 28, and lowercase letters work the same.
        Dim number As Integer = 0
        For Each letter As Char In columnLetter.ToUpperInvariant()
            number = number * 26 + (AscW(letter) - AscW("A"c) + 1)
        Next
        Return number
    End Function

    ''' <summary>
    ''' 列番号から列の文字を取得します (1 → "A")。
    ''' </summary>
    Public Shared Function GetColumnLetterFromNumber(ByVal columnNumber As Integer) As String
        Dim letters As String = String.Empty
        Do While columnNumber > 0
            ' Subtracting 1 before Mod and \ makes the digits run from 1 to 26 instead of 0 to 25.
            ' For 28, 27 Mod 26 = 1 gives "B", then 27 \ 26 = 1 and 0 Mod 26 gives "A", so the
            ' result is "AB". Zero or a negative number returns an empty string.
            Dim remainder As Integer = (columnNumber - 1) Mod 26
            letters = ChrW(AscW("A"c) + remainder) & letters
            columnNumber = (columnNumber - 1) \ 26
        Loop
        Return letters
    End Function
#End Region

#Region "シート"
    ''' <summary>
    ''' すべてのシートを順に取得します。
    ''' </summary>
    Public Function GetSheets() As List(Of Sheet)
        ' The list is rebuilt from the workbook's sheets element on each call, in document order.
        ' That order defines every sheetIndex in this class, and chart sheets are included.
        Return Me.WorkbookPart.Workbook.Sheets.Elements(Of Sheet)().ToList()
    End Function

    ''' <summary>
    ''' すべてのシート名を順に取得します。
    ''' </summary>
    Public Function GetSheetNames() As List(Of String)
        ' Positions match GetSheets, so a position in this list is a sheet index.
        Return Me.GetSheets().Select(Function(sheet) sheet.Name.Value).ToList()
    End Function

    ''' <summary>
    ''' シート名からシートのインデックスを取得します。見つからなければ -1 です。
    ''' </summary>
    Public Function GetSheetIndex(ByVal name As String) As Integer
        ' List.IndexOf compares with ordinal, case-sensitive equality, so "sheet1" does not find
        ' "Sheet1".
        Return Me.GetSheetNames().IndexOf(name)
    End Function

    ''' <summary>
    ''' インデックスのシートを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetSheet(ByVal sheetIndex As Integer) As Sheet
        ' A negative index, such as the -1 that GetSheetIndex returns for an unknown name, returns
        ' Nothing before the sheet list is built.
        If sheetIndex < 0 Then
            Return Nothing
        End If
        Return Me.GetSheets().ElementAtOrDefault(sheetIndex)
    End Function

    ''' <summary>
    ''' シート名のシートを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetSheet(ByVal name As String) As Sheet
        ' The first sheet whose name equals the argument under VB's string = is returned.
        Return Me.GetSheets().FirstOrDefault(Function(sheet) sheet.Name.Value = name)
    End Function

    ''' <summary>
    ''' 最初のグラフシートを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetGraphSheet() As Sheet
        ' Each sheet's relationship id is resolved to its part, and the first part that is a chart
        ' sheet wins. Worksheets that only hold embedded charts do not count.
        Return Me.GetSheets().FirstOrDefault(Function(sheet) TypeOf Me.WorkbookPart.GetPartById(sheet.Id.Value) Is ChartsheetPart)
    End Function

    ''' <summary>
    ''' シートが表示されていれば True を返します。
    ''' </summary>
    Public Function IsVisibleSheet(ByVal sheetIndex As Integer) As Boolean
        Dim sheet As Sheet = Me.GetSheet(sheetIndex)
        If sheet Is Nothing Then
            Return False
        End If
        ' A missing state attribute means the sheet is visible; both hidden and veryHidden return
        ' False.
        Return sheet.State Is Nothing OrElse sheet.State.Value = SheetStateValues.Visible
    End Function

    ''' <summary>
    ''' インデックスのシートのパートを取得します。なければ Nothing です。
    ''' </summary>
    Private Function GetSheetPart(ByVal sheetIndex As Integer) As OpenXmlPart
        Dim sheet As Sheet = Me.GetSheet(sheetIndex)
        If sheet Is Nothing Then
            Return Nothing
        End If
        ' The sheet's r:id names a relationship of the workbook part, so the part returned may be
        ' a WorksheetPart or a ChartsheetPart.
        Return Me.WorkbookPart.GetPartById(sheet.Id.Value)
    End Function

    ''' <summary>
    ''' インデックスのワークシートのパートを取得します。グラフシートやなければ Nothing です。
    ''' </summary>
    Public Function GetWorkSheetPart(ByVal sheetIndex As Integer) As WorksheetPart
        ' TryCast turns a chart sheet's part into Nothing, which the worksheet-only queries rely
        ' on to return Nothing or empty results.
        Return TryCast(Me.GetSheetPart(sheetIndex), WorksheetPart)
    End Function

    ''' <summary>
    ''' インデックスのワークシートを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetWorkSheet(ByVal sheetIndex As Integer) As Worksheet
        Return Me.GetWorkSheetPart(sheetIndex)?.Worksheet
    End Function

    ''' <summary>
    ''' シート名のワークシートを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetWorkSheet(ByVal name As String) As Worksheet
        ' An unknown name becomes index -1, which flows down to Nothing.
        Return Me.GetWorkSheet(Me.GetSheetIndex(name))
    End Function

    ''' <summary>
    ''' シート (ワークシートかグラフシート) の描画パートを取得します。なければ Nothing です。
    ''' </summary>
    Private Function GetDrawingsPart(ByVal sheetIndex As Integer) As DrawingsPart
        Dim part As OpenXmlPart = Me.GetSheetPart(sheetIndex)
        ' Both kinds of sheet can own a drawing, so each part type is checked; any other result
        ' yields Nothing.
        If TypeOf part Is WorksheetPart Then
            Return DirectCast(part, WorksheetPart).DrawingsPart
        ElseIf TypeOf part Is ChartsheetPart Then
            Return DirectCast(part, ChartsheetPart).DrawingsPart
        End If
        Return Nothing
    End Function
#End Region

#Region "行・列・セル"
    ''' <summary>
    ''' 行を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetRow(ByVal sheetIndex As Integer, ByVal row As Integer) As Row
        Dim worksheet As Worksheet = Me.GetWorkSheet(sheetIndex)
        If worksheet Is Nothing Then
            Return Nothing
        End If
        ' Rows are matched by their r attribute, not by position, because sheetData can leave rows
        ' out. A row without r is never matched, and row numbers start at 1.
        Return worksheet.GetFirstChild(Of SheetData)()?.Elements(Of Row)().FirstOrDefault(Function(r) r.RowIndex IsNot Nothing AndAlso r.RowIndex.Value = row)
    End Function

    ''' <summary>
    ''' 行が非表示なら True を返します。
    ''' </summary>
    Public Function IsHiddenRow(ByVal sheetIndex As Integer, ByVal row As Integer) As Boolean
        Dim rowElement As Row = Me.GetRow(sheetIndex, row)
        ' A row not stored in sheetData counts as shown, and so does a row with no hidden
        ' attribute.
        Return rowElement?.Hidden IsNot Nothing AndAlso rowElement.Hidden.Value
    End Function

    ''' <summary>
    ''' セルを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetCell(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Cell
        Dim rowElement As Row = Me.GetRow(sheetIndex, row)
        If rowElement Is Nothing Then
            Return Nothing
        End If
        ' The cell is found by its A1 reference, so column 3 of row 5 becomes "C5"; a cell with no
        ' r attribute is never matched.
        Dim reference As String = GetColumnLetterFromNumber(column) & row
        Return rowElement.Elements(Of Cell)().FirstOrDefault(Function(cell) cell.CellReference IsNot Nothing AndAlso cell.CellReference.Value = reference)
    End Function

    ''' <summary>
    ''' 行のセルを取得します。行がなければ Nothing です。
    ''' </summary>
    Public Function GetCells(ByVal sheetIndex As Integer, ByVal row As Integer) As IEnumerable(Of Cell)
        ' Only the cells stored in the row come back, so columns between them are skipped rather
        ' than filled with blanks.
        Return Me.GetRow(sheetIndex, row)?.Elements(Of Cell)()
    End Function

    ''' <summary>
    ''' 範囲内にあるセルを取得します。
    ''' </summary>
    Public Function GetCells(ByVal sheetIndex As Integer, ByVal fromRow As Integer, ByVal fromColumn As Integer, ByVal toRow As Integer, ByVal toColumn As Integer) As IEnumerable(Of Cell)
        Dim cells As New List(Of Cell)
        ' Both bounds are inclusive and are walked row by row, and a reversed range gives an empty
        ' list. Each GetCell call looks up the sheet and row again, so the cost grows with the
        ' size of the range.
        For row As Integer = fromRow To toRow
            For column As Integer = fromColumn To toColumn
                Dim cell As Cell = Me.GetCell(sheetIndex, row, column)
                If cell IsNot Nothing Then
                    cells.Add(cell)
                End If
            Next
        Next
        Return cells
    End Function

    ''' <summary>
    ''' セルに保存されている値を取得します (共有文字列は文字列にします)。セルがなければ Nothing です。
    ''' </summary>
    Public Function GetCellValue(ByVal cell As Cell) As String
        If cell Is Nothing Then
            Return Nothing
        End If
        ' For a shared string, the stored value is a position in the shared string table, so "3"
        ' selects the fourth si item.
        If cell.DataType IsNot Nothing AndAlso cell.DataType.Value = CellValues.SharedString Then
            Dim sharedStringTable As SharedStringTable = Me.WorkbookPart.SharedStringTablePart?.SharedStringTable
            ' A position past the end of the table, or a workbook with no shared string part,
            ' gives Nothing.
            Dim item As SharedStringItem = sharedStringTable?.Elements(Of SharedStringItem)().ElementAtOrDefault(Integer.Parse(cell.CellValue.Text))
            ' 文字列そのもの (t と各 r の t) です。ふりがな (rPh) は含めません。
            Return If(item Is Nothing, Nothing, String.Concat(item.Descendants(Of Text)().Where(Function(t) TypeOf t.Parent IsNot PhoneticRun).Select(Function(t) t.Text)))
        ElseIf cell.DataType IsNot Nothing AndAlso cell.DataType.Value = CellValues.InlineString Then
            ' InnerText joins every text node under the cell's is element.
            Return cell.InlineString?.InnerText
        End If
        ' Numbers, booleans, errors and formula results come back as the raw stored text, for
        ' example "1" for TRUE. A cell with no v element gives Nothing.
        Return cell.CellValue?.Text
    End Function

    ''' <summary>
    ''' セルに保存されている値を取得します。
    ''' </summary>
    Public Function GetCellValue(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As String
        ' The letters are converted to a number first, so "c" and "C" address the same column.
        Return Me.GetCellValue(sheetIndex, row, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' セルに保存されている値を取得します。
    ''' </summary>
    Public Function GetCellValue(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As String
        Return Me.GetCellValue(Me.GetCell(sheetIndex, row, column))
    End Function

    ''' <summary>
    ''' 列を含む列設定 (col) を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetColumn(ByVal sheetIndex As Integer, ByVal columnLetter As String) As Column
        Return Me.GetColumn(sheetIndex, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' 列を含む列設定 (col) を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetColumn(ByVal sheetIndex As Integer, ByVal column As Integer) As Column
        Dim worksheet As Worksheet = Me.GetWorkSheet(sheetIndex)
        If worksheet Is Nothing Then
            Return Nothing
        End If
        ' A col element covers the range from min to max, so column 4 matches a col with min 2 and
        ' max 5. Only the first matching entry across all cols blocks is returned.
        Return worksheet.Elements(Of Columns)().SelectMany(Function(columns) columns.Elements(Of Column)()).FirstOrDefault(Function(col) col.Min.Value <= column AndAlso column <= col.Max.Value)
    End Function

    ''' <summary>
    ''' 列が表示されていれば True を返します。
    ''' </summary>
    Public Function IsVisibleColumn(ByVal sheetIndex As Integer, ByVal columnLetter As String) As Boolean
        Dim column As Column = Me.GetColumn(sheetIndex, columnLetter)
        ' A column with no col entry, or with no hidden attribute, counts as visible.
        Return column?.Hidden Is Nothing OrElse Not column.Hidden.Value
    End Function

    ''' <summary>
    ''' 列幅が自動調整されていれば True を返します。
    ''' </summary>
    Public Function IsBestFitColumn(ByVal sheetIndex As Integer, ByVal columnLetter As String) As Boolean
        Return Me.IsBestFitColumn(sheetIndex, GetColumnNumberFromLetter(columnLetter))
    End Function

    ''' <summary>
    ''' 列幅が自動調整されていれば True を返します。
    ''' </summary>
    Public Function IsBestFitColumn(ByVal sheetIndex As Integer, ByVal column As Integer) As Boolean
        Dim col As Column = Me.GetColumn(sheetIndex, column)
        ' True only when bestFit is present and set.
        Return col?.BestFit IsNot Nothing AndAlso col.BestFit.Value
    End Function

    ''' <summary>
    ''' 範囲 (例 "A1:I1") の結合セルを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetMergeCell(ByVal sheetIndex As Integer, ByVal reference As String) As MergeCell
        ' References are compared as plain text, so "A1:I1" must be written exactly as stored.
        Return Me.GetWorkSheet(sheetIndex)?.Descendants(Of MergeCell)().FirstOrDefault(Function(mergeCell) mergeCell.Reference?.Value = reference)
    End Function
#End Region

#Region "書式"
    ''' <summary>
    ''' セルの書式 (cellXfs) を取得します。セルがないか標準書式なら Nothing です。
    ''' </summary>
    Public Function GetCellFormat(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As CellFormat
        Dim cell As Cell = Me.GetCell(sheetIndex, row, column)
        ' StyleIndex 0 is the first cellXfs entry, the workbook default, so it is reported as
        ' Nothing just like a missing cell.
        If cell?.StyleIndex Is Nothing OrElse cell.StyleIndex.Value = 0 Then
            Return Nothing
        End If
        ' cellXfs is indexed by position, so StyleIndex 3 picks the fourth xf; an index past the
        ' end gives Nothing.
        Return Me.Stylesheet?.CellFormats?.Elements(Of CellFormat)().ElementAtOrDefault(CInt(cell.StyleIndex.Value))
    End Function

    ''' <summary>
    ''' セルのセルスタイル (cellStyles) を取得します。セルがないか標準書式なら Nothing です。
    ''' </summary>
    Public Function GetCellStyle(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As CellStyle
        Dim cellFormat As CellFormat = Me.GetCellFormat(sheetIndex, row, column)
        If cellFormat Is Nothing Then
            Return Nothing
        End If
        ' xfId points into cellStyleXfs, and the named style is the cellStyle with the same xfId.
        ' A missing xfId is treated as 0.
        Return Me.GetCellStyleByFormatId(If(cellFormat.FormatId Is Nothing, 0UI, cellFormat.FormatId.Value))
    End Function

    ''' <summary>
    ''' セルのセルスタイル名を取得します。標準書式のセルは標準スタイルの名前です。
    ''' </summary>
    Public Function GetCellStyleName(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As String
        Dim cellStyle As CellStyle = Me.GetCellStyle(sheetIndex, row, column)
        If cellStyle Is Nothing Then
            ' A cell with the default format falls back to the style whose xfId is 0.
            cellStyle = Me.GetCellStyleByFormatId(0UI)
        End If
        ' Returns an empty string instead of Nothing when no style or name is found.
        Return If(cellStyle?.Name?.Value, String.Empty)
    End Function

    ''' <summary>
    ''' 書式 ID (xfId) のセルスタイルを取得します。
    ''' </summary>
    Private Function GetCellStyleByFormatId(ByVal formatId As UInteger) As CellStyle
        ' Styles are matched by their xfId value rather than their position, and a style without
        ' xfId is never matched.
        Return Me.Stylesheet?.CellStyles?.Elements(Of CellStyle)().FirstOrDefault(Function(style) style.FormatId IsNot Nothing AndAlso style.FormatId.Value = formatId)
    End Function

    ''' <summary>
    ''' セルスタイルの書式 (cellStyleXfs) を取得します。
    ''' </summary>
    Public Function GetCellStyleFormat(ByVal formatId As Integer) As CellFormat
        ' This is a position in cellStyleXfs; an index out of range, or a missing stylesheet,
        ' gives Nothing.
        Return Me.Stylesheet?.CellStyleFormats?.Elements(Of CellFormat)().ElementAtOrDefault(formatId)
    End Function

    ''' <summary>
    ''' セルが標準スタイルのままで、直接の書式もなければ True を返します。
    ''' </summary>
    Public Function IsStandardCellStyle(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Boolean
        Dim cellFormat As CellFormat = Me.GetCellFormat(sheetIndex, row, GetColumnNumberFromLetter(columnLetter))
        If cellFormat Is Nothing Then
            Return True
        End If
        ' The first cellXfs entry serves as the standard format. First throws when cellXfs has no
        ' entries.
        Dim standard As CellFormat = Me.Stylesheet.CellFormats.Elements(Of CellFormat)().First()
        ' The cell counts as standard only if it has no alignment or protection and every id
        ' matches the first entry. For example, fontId 2 against 0 returns False.
        Return cellFormat.Alignment Is Nothing AndAlso cellFormat.Protection Is Nothing _
            AndAlso IsSameId(cellFormat.FormatId, standard.FormatId) _
            AndAlso IsSameId(cellFormat.NumberFormatId, standard.NumberFormatId) _
            AndAlso IsSameId(cellFormat.FontId, standard.FontId) _
            AndAlso IsSameId(cellFormat.FillId, standard.FillId) _
            AndAlso IsSameId(cellFormat.BorderId, standard.BorderId)
    End Function

    ''' <summary>
    ''' 書式の ID が同じなら True を返します (省略は 0 です)。
    ''' </summary>
    Private Shared Function IsSameId(ByVal arg0 As UInt32Value, ByVal arg1 As UInt32Value) As Boolean
        ' A missing id counts as 0, so an omitted fillId equals fillId 0.
        Return If(arg0 Is Nothing, 0UI, arg0.Value) = If(arg1 Is Nothing, 0UI, arg1.Value)
    End Function

    ''' <summary>
    ''' 書式のユーザー定義の表示形式を取得します。組み込みの表示形式なら Nothing です。
    ''' </summary>
    Public Function GetNumberingFormat(ByVal cellFormat As CellFormat) As NumberingFormat
        ' A format without numFmtId has nothing to look up.
        If cellFormat?.NumberFormatId Is Nothing Then
            Return Nothing
        End If
        Return Me.GetNumberingFormat(cellFormat.NumberFormatId.Value)
    End Function

    ''' <summary>
    ''' ID のユーザー定義の表示形式を取得します。組み込みの表示形式なら Nothing です。
    ''' </summary>
    Public Function GetNumberingFormat(ByVal numberFormatId As UInt32) As NumberingFormat
        ' Only formats listed in numFmts are found; a built-in id has no entry there and gives
        ' Nothing.
        Return Me.Stylesheet?.NumberingFormats?.Elements(Of NumberingFormat)().FirstOrDefault(Function(format) format.NumberFormatId IsNot Nothing AndAlso format.NumberFormatId.Value = numberFormatId)
    End Function

    ''' <summary>
    ''' 書式のフォントを取得します。
    ''' </summary>
    Public Function GetFont(ByVal cellFormat As CellFormat) As Font
        If cellFormat Is Nothing Then
            Return Nothing
        End If
        ' fontId is a position in fonts, and a missing fontId selects the first font.
        Return Me.Stylesheet?.Fonts?.Elements(Of Font)().ElementAtOrDefault(CInt(If(cellFormat.FontId Is Nothing, 0UI, cellFormat.FontId.Value)))
    End Function

    ''' <summary>
    ''' 書式の塗りつぶしを取得します。
    ''' </summary>
    Public Function GetFill(ByVal cellFormat As CellFormat) As Fill
        If cellFormat Is Nothing Then
            Return Nothing
        End If
        ' fillId is a position in fills, and a missing fillId selects the first fill.
        Return Me.Stylesheet?.Fills?.Elements(Of Fill)().ElementAtOrDefault(CInt(If(cellFormat.FillId Is Nothing, 0UI, cellFormat.FillId.Value)))
    End Function

    ''' <summary>
    ''' 書式の罫線を取得します。
    ''' </summary>
    Public Function GetBorder(ByVal cellFormat As CellFormat) As Border
        If cellFormat Is Nothing Then
            Return Nothing
        End If
        ' borderId is a position in borders, and a missing borderId selects the first border.
        Return Me.Stylesheet?.Borders?.Elements(Of Border)().ElementAtOrDefault(CInt(If(cellFormat.BorderId Is Nothing, 0UI, cellFormat.BorderId.Value)))
    End Function

    ''' <summary>
    ''' 書式の配置を取得します。
    ''' </summary>
    Public Function GetAlignment(ByVal cellFormat As CellFormat) As Alignment
        ' Alignment is a child of the xf itself, so no stylesheet lookup is needed.
        Return cellFormat?.Alignment
    End Function

    ''' <summary>
    ''' セルのフォントを取得します。標準書式なら Nothing です。
    ''' </summary>
    Public Function GetCellFont(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Font
        ' Because GetCellFormat returns Nothing for StyleIndex 0, a cell with the default format
        ' yields Nothing here, not the default font.
        Return Me.GetFont(Me.GetCellFormat(sheetIndex, row, column))
    End Function

    ''' <summary>
    ''' セルの塗りつぶしを取得します。標準書式なら Nothing です。
    ''' </summary>
    Public Function GetFill(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Fill
        Return Me.GetFill(Me.GetCellFormat(sheetIndex, row, column))
    End Function

    ''' <summary>
    ''' セルの罫線を取得します。標準書式なら Nothing です。
    ''' </summary>
    Public Function GetCellBorder(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Border
        Return Me.GetBorder(Me.GetCellFormat(sheetIndex, row, column))
    End Function

    ''' <summary>
    ''' セルの配置を取得します。標準書式なら Nothing です。
    ''' </summary>
    Public Function GetCellAlignment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Alignment
        Return Me.GetAlignment(Me.GetCellFormat(sheetIndex, row, column))
    End Function

    ''' <summary>
    ''' 差分書式 (dxfs) を取得します。
    ''' </summary>
    Public Function GetDifferentialFormat(ByVal index As Integer) As DifferentialFormat
        ' dxfs are referenced by position, so a dxfId of 0 is the first entry; an index out of
        ' range gives Nothing.
        Return Me.Stylesheet?.DifferentialFormats?.Elements(Of DifferentialFormat)().ElementAtOrDefault(index)
    End Function
#End Region

#Region "条件付き書式・入力規則・スパークライン"
    ''' <summary>
    ''' 範囲 (例 "E2:E5") の条件付き書式を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetConditionalFormatting(ByVal sheetIndex As Integer, ByVal address As String) As ConditionalFormatting
        ' sqref is compared as text, so a rule on "E2:E5 G2:G5" does not match "E2:E5".
        Return Me.GetConditionalFormattings(sheetIndex).FirstOrDefault(Function(formatting) formatting.SequenceOfReferences?.InnerText = address)
    End Function

    ''' <summary>
    ''' シートのすべての条件付き書式を取得します。
    ''' </summary>
    Public Function GetConditionalFormattings(ByVal sheetIndex As Integer) As IEnumerable(Of ConditionalFormatting)
        Dim worksheet As Worksheet = Me.GetWorkSheet(sheetIndex)
        If worksheet Is Nothing Then
            ' Returns an empty list when the index is a chart sheet or does not exist, so callers
            ' can enumerate without a null check.
            Return New List(Of ConditionalFormatting)
        End If
        ' Only direct children of the worksheet are read; Excel 2010 formats stored in extLst are
        ' found by GetX14ConditionalFormatting.
        Return worksheet.Elements(Of ConditionalFormatting)()
    End Function

    ''' <summary>
    ''' 範囲の Excel 2010 の条件付き書式 (extLst 内) を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetX14ConditionalFormatting(ByVal sheetIndex As Integer, ByVal address As String) As X14.ConditionalFormatting
        ' The descendant search reaches formats nested in extLst, and the xm:sqref text must equal
        ' the address exactly.
        Return Me.GetWorkSheet(sheetIndex)?.Descendants(Of X14.ConditionalFormatting)().FirstOrDefault(Function(formatting) formatting.GetFirstChild(Of DocumentFormat.OpenXml.Office.Excel.ReferenceSequence)()?.Text = address)
    End Function

    ''' <summary>
    ''' 範囲の Excel 2010 の入力規則 (extLst 内) を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetX14DataValidation(ByVal sheetIndex As Integer, ByVal address As String) As X14.DataValidation
        ' Like the conditional formats above, these validations sit in extLst and are matched on
        ' their exact xm:sqref text.
        Return Me.GetWorkSheet(sheetIndex)?.Descendants(Of X14.DataValidation)().FirstOrDefault(Function(validation) validation.GetFirstChild(Of DocumentFormat.OpenXml.Office.Excel.ReferenceSequence)()?.Text = address)
    End Function

    ''' <summary>
    ''' シートの最初のスパークライン グループを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetX14SparkLineGroup(ByVal sheetIndex As Integer) As X14.SparklineGroup
        ' Only the first group is returned, even when the sheet holds several.
        Return Me.GetWorkSheet(sheetIndex)?.Descendants(Of X14.SparklineGroup)().FirstOrDefault()
    End Function
#End Region

#Region "テーブル・名前・並べ替え・シナリオ"
    ''' <summary>
    ''' シートのテーブルを取得します。なければ空のリストです。
    ''' </summary>
    Public Function GetTables(ByVal sheetIndex As Integer) As List(Of Table)
        Dim worksheetPart As WorksheetPart = Me.GetWorkSheetPart(sheetIndex)
        If worksheetPart Is Nothing Then
            Return New List(Of Table)
        End If
        ' Each table lives in its own part related to the worksheet part, and each part's table
        ' element is collected.
        Return worksheetPart.TableDefinitionParts.Select(Function(part) part.Table).ToList()
    End Function

    ''' <summary>
    ''' テーブル名のテーブルを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetTable(ByVal sheetIndex As Integer, ByVal name As String) As Table
        ' The match is on the table's name attribute, compared with VB's string =.
        Return Me.GetTables(sheetIndex).FirstOrDefault(Function(table) table.Name?.Value = name)
    End Function

    ''' <summary>
    ''' ブック全体の名前と、シートに限られた名前 (印刷範囲など) を取得します。
    ''' </summary>
    Public Function GetDefinedNames(ByVal sheetIndex As Integer) As IEnumerable(Of DefinedName)
        Dim definedNames As DefinedNames = Me.WorkbookPart.Workbook.DefinedNames
        If definedNames Is Nothing Then
            Return New List(Of DefinedName)
        End If
        ' localSheetId counts positions in sheets the same way sheetIndex does. A name scoped to
        ' localSheetId 1 is kept only for index 1, and workbook-wide names are always kept.
        Return definedNames.Elements(Of DefinedName)().Where(Function(name) name.LocalSheetId Is Nothing OrElse name.LocalSheetId.Value = sheetIndex).ToList()
    End Function

    ''' <summary>
    ''' 範囲 (例 "A9:J62") の並べ替えの状態を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetSortState(ByVal sheetIndex As Integer, ByVal reference As String) As SortState
        ' The descendant search finds sortState both at worksheet level and inside autoFilter, and
        ' ref must match exactly.
        Return Me.GetWorkSheet(sheetIndex)?.Descendants(Of SortState)().FirstOrDefault(Function(state) state.Reference?.Value = reference)
    End Function

    ''' <summary>
    ''' シートのシナリオを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetScenarios(ByVal sheetIndex As Integer) As Scenarios
        Return Me.GetWorkSheet(sheetIndex)?.GetFirstChild(Of Scenarios)()
    End Function
#End Region

#Region "印刷"
    ''' <summary>
    ''' シートのページ設定を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetPageSetup(ByVal sheetIndex As Integer) As PageSetup
        Return Me.GetWorkSheet(sheetIndex)?.GetFirstChild(Of PageSetup)()
    End Function

    ''' <summary>
    ''' シートの余白を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetPageMargins(ByVal sheetIndex As Integer) As PageMargins
        Return Me.GetWorkSheet(sheetIndex)?.GetFirstChild(Of PageMargins)()
    End Function

    ''' <summary>
    ''' シートの印刷オプションを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetPrintOptions(ByVal sheetIndex As Integer) As PrintOptions
        Return Me.GetWorkSheet(sheetIndex)?.GetFirstChild(Of PrintOptions)()
    End Function

    ''' <summary>
    ''' シートの列の改ページを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetColumnBreaks(ByVal sheetIndex As Integer) As ColumnBreaks
        Return Me.GetWorkSheet(sheetIndex)?.GetFirstChild(Of ColumnBreaks)()
    End Function

    ''' <summary>
    ''' 1 ページに収めて印刷する設定なら True を返します。
    ''' </summary>
    Public Function IsFitToPage(ByVal sheetIndex As Integer) As Boolean
        Dim pageSetupProperties As PageSetupProperties = Me.GetWorkSheet(sheetIndex)?.SheetProperties?.PageSetupProperties
        ' fitToPage is read from sheetPr's pageSetUpPr; when it is absent the result is False.
        Return pageSetupProperties?.FitToPage IsNot Nothing AndAlso pageSetupProperties.FitToPage.Value
    End Function
#End Region

#Region "ハイパーリンク・コメント・ブック"
    ''' <summary>
    ''' セルのハイパーリンクを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetCellHyperLink(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Hyperlink
        ' The column number is turned into letters first, so column 3 of row 7 looks up "C7".
        Return Me.GetCellHyperLink(sheetIndex, row, GetColumnLetterFromNumber(column))
    End Function

    ''' <summary>
    ''' セルのハイパーリンクを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetCellHyperLink(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Hyperlink
        Dim reference As String = columnLetter & row
        ' The link's ref is compared as text, so a link covering a range such as "A1:B2" is not
        ' found by a single cell.
        Return Me.GetWorkSheet(sheetIndex)?.Descendants(Of Hyperlink)().FirstOrDefault(Function(link) link.Reference?.Value = reference)
    End Function

    ''' <summary>
    ''' セルのハイパーリンクの外部リンク先を取得します。ブック内のリンクやなければ Nothing です。
    ''' </summary>
    Public Function GetCellHyperLinkUri(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal column As Integer) As Uri
        Dim link As Hyperlink = Me.GetCellHyperLink(sheetIndex, row, column)
        ' A link inside the workbook uses location and has no r:id, so it stops here.
        If link?.Id Is Nothing Then
            Return Nothing
        End If
        ' The r:id names an external hyperlink relationship of the worksheet part, and the
        ' relationship's Uri is the target.
        Return Me.GetWorkSheetPart(sheetIndex).HyperlinkRelationships.FirstOrDefault(Function(relationship) relationship.Id = link.Id.Value)?.Uri
    End Function

    ''' <summary>
    ''' セルのコメントを取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetComment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Comment
        Dim reference As String = columnLetter & row
        ' Comments live in a separate part of the worksheet, and a sheet without that part gives
        ' Nothing through ?..
        Return Me.GetWorkSheetPart(sheetIndex)?.WorksheetCommentsPart?.Comments.Descendants(Of Comment)().FirstOrDefault(Function(comment) comment.Reference?.Value = reference)
    End Function

    ''' <summary>
    ''' シートのコメントの作成者一覧からコメントの作成者を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetAuthorOfComment(ByVal sheetIndex As Integer, ByVal comment As Comment) As Author
        If comment?.AuthorId Is Nothing Then
            Return Nothing
        End If
        ' authorId is a position in the authors list, so 0 is the first author; a position past
        ' the end gives Nothing.
        Return Me.GetWorkSheetPart(sheetIndex)?.WorksheetCommentsPart?.Comments.Authors?.Elements(Of Author)().ElementAtOrDefault(CInt(comment.AuthorId.Value))
    End Function

    ''' <summary>
    ''' ブックのプロパティ (workbookPr) を取得します。
    ''' </summary>
    Public Function GetWorkbookProperties() As WorkbookProperties
        ' Nothing when the workbook has no workbookPr element.
        Return Me.WorkbookPart.Workbook.WorkbookProperties
    End Function

    ''' <summary>
    ''' ブックのテーマを取得します。
    ''' </summary>
    Public Function GetWorkBookTheme() As DocumentFormat.OpenXml.Drawing.Theme
        Return Me.WorkbookPart.ThemePart?.Theme
    End Function

    ''' <summary>
    ''' ハイパーリンクの基点 (docProps/app.xml) を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetHyperlinkBase() As String
        ' A missing extended properties part, properties element or HyperlinkBase element each
        ' yields Nothing.
        Return DirectCast(Me.Package, DocumentFormat.OpenXml.Packaging.SpreadsheetDocument).ExtendedFilePropertiesPart?.Properties?.HyperlinkBase?.Text
    End Function
#End Region

#Region "図・グラフ"
    ''' <summary>
    ''' シートの描画 (図とグラフ) のアンカーを描画順に取得します。描画がなければ Nothing です。
    ''' </summary>
    ''' <param name="flag">呼び出し元はすべて False を渡します。</param>
    Public Function GetTwoCellAncor(ByVal sheetIndex As Integer, ByVal flag As Boolean) As IEnumerable(Of XDR.TwoCellAnchor)
        ' Chart sheets are covered as well, because GetDrawingsPart handles both kinds of sheet.
        Dim drawingsPart As DrawingsPart = Me.GetDrawingsPart(sheetIndex)
        If drawingsPart?.WorksheetDrawing Is Nothing Then
            Return Nothing
        End If
        ' Only two-cell anchors are returned; one-cell and absolute anchors are left out.
        Return drawingsPart.WorksheetDrawing.Elements(Of XDR.TwoCellAnchor)().ToList()
    End Function

    ''' <summary>
    ''' シートの図を取得します。
    ''' </summary>
    Public Function GetPictures(ByVal sheetIndex As Integer) As List(Of XDR.Picture)
        ' Nothing from GetTwoCellAncor becomes an empty list here.
        Dim anchors As IEnumerable(Of XDR.TwoCellAnchor) = Me.GetTwoCellAncor(sheetIndex, False)
        If anchors Is Nothing Then
            Return New List(Of XDR.Picture)
        End If
        ' Only pictures directly under an anchor are collected, so pictures inside a group shape
        ' are not reached.
        Return anchors.SelectMany(Function(anchor) anchor.Elements(Of XDR.Picture)()).ToList()
    End Function

    ''' <summary>
    ''' シートのグラフィック フレーム (グラフなど) を取得します。
    ''' </summary>
    Public Function GetGraphicFrames(ByVal sheetIndex As Integer) As IEnumerable(Of XDR.GraphicFrame)
        Dim anchors As IEnumerable(Of XDR.TwoCellAnchor) = Me.GetTwoCellAncor(sheetIndex, False)
        If anchors Is Nothing Then
            Return New List(Of XDR.GraphicFrame)
        End If
        ' As with pictures, only frames directly under an anchor are collected.
        Return anchors.SelectMany(Function(anchor) anchor.Elements(Of XDR.GraphicFrame)()).ToList()
    End Function

    ''' <summary>
    ''' 図のイメージのプロパティ (a14:imgProps) を取得します。なければ Nothing です。
    ''' </summary>
    Public Function GetImageProperties(ByVal picture As XDR.Picture) As DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties
        ' imgProps sits in an extension list under the blip, so a descendant search is needed to
        ' reach it.
        Return picture?.Descendants(Of DocumentFormat.OpenXml.Office2010.Drawing.ImageProperties)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' シートの SmartArt のデータ パートを取得します。
    ''' </summary>
    Public Function GetDiagramDataParts(ByVal sheetIndex As Integer) As List(Of DiagramDataPart)
        Dim drawingsPart As DrawingsPart = Me.GetDrawingsPart(sheetIndex)
        If drawingsPart Is Nothing Then
            Return New List(Of DiagramDataPart)
        End If
        ' SmartArt data parts are taken from the drawing part's relationships, whatever anchor
        ' places them.
        Return drawingsPart.DiagramDataParts.ToList()
    End Function

    ''' <summary>
    ''' シート (ワークシートかグラフシート) のグラフのパートを描画順に取得します。
    ''' </summary>
    Public Function GetChartParts(ByVal sheetIndex As Integer) As IEnumerable(Of ChartPart)
        Dim drawingsPart As DrawingsPart = Me.GetDrawingsPart(sheetIndex)
        If drawingsPart?.WorksheetDrawing Is Nothing Then
            Return New List(Of ChartPart)
        End If
        ' Each c:chart reference in the drawing carries an r:id into the drawing part's
        ' relationships. References that do not resolve to a ChartPart are dropped, and drawing
        ' order is kept.
        Return drawingsPart.WorksheetDrawing.Descendants(Of C.ChartReference)().Select(Function(reference) TryCast(drawingsPart.GetPartById(reference.Id.Value), ChartPart)).Where(Function(part) part IsNot Nothing).ToList()
    End Function

    ''' <summary>
    ''' シートのグラフを取得します。
    ''' </summary>
    Public Function GetCharts(ByVal sheetIndex As Integer) As IEnumerable(Of C.Chart)
        ' A chart part whose chartSpace has no chart element is skipped, so positions here may no
        ' longer line up with GetChartParts.
        Return Me.GetChartParts(sheetIndex).Select(Function(part) part.ChartSpace?.GetFirstChild(Of C.Chart)()).Where(Function(chart) chart IsNot Nothing).ToList()
    End Function

    ''' <summary>
    ''' シートのグラフのプロット エリアを取得します。
    ''' </summary>
    Public Function GetPlotAreas(ByVal sheetIndex As Integer) As IEnumerable(Of C.PlotArea)
        ' Charts without a plotArea are dropped.
        Return Me.GetCharts(sheetIndex).Select(Function(chart) chart.PlotArea).Where(Function(plotArea) plotArea IsNot Nothing).ToList()
    End Function

    ''' <summary>
    ''' シートのグラフの凡例をグラフの順に取得します。凡例のないグラフは Nothing です。
    ''' </summary>
    Public Function GetLegends(ByVal sheetIndex As Integer) As IEnumerable(Of C.Legend)
        ' Unlike the neighbouring queries, Nothing entries are kept, so entry i is the legend of
        ' chart i.
        Return Me.GetCharts(sheetIndex).Select(Function(chart) chart.Legend).ToList()
    End Function

    ''' <summary>
    ''' シートのグラフの棒グラフを取得します。
    ''' </summary>
    Public Function GetBarCharts(ByVal sheetIndex As Integer) As IEnumerable(Of C.BarChart)
        ' Bar charts from every chart on the sheet are flattened into one list, and a plot area
        ' with several barChart elements adds each of them.
        Return Me.GetPlotAreas(sheetIndex).SelectMany(Function(plotArea) plotArea.Elements(Of C.BarChart)()).ToList()
    End Function

    ''' <summary>
    ''' シートのグラフの項目軸を取得します。
    ''' </summary>
    Public Function GetCategoryAxises(ByVal sheetIndex As Integer) As IEnumerable(Of C.CategoryAxis)
        ' Category axes from every chart on the sheet are merged into one list, and a chart with
        ' more than one category axis adds each of them.
        Return Me.GetPlotAreas(sheetIndex).SelectMany(Function(plotArea) plotArea.Elements(Of C.CategoryAxis)()).ToList()
    End Function
#End Region

End Class
