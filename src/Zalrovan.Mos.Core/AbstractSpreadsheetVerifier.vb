' Compares a spreadsheet answer file against a model answer, cell by cell and setting by setting,
' as the spreadsheet layer of a verifier. Each file is reached two ways: as the project's
' SpreadsheetDocument, built in OpenOpenXmlDocument, and as an XLWorkbook wrapper, built in
' OpenOfficeDocument. The Shadows properties return both forms with these narrower types. Cell
' text and formula checks read through the XLWorkbook wrappers, while the auto-filter, table and
' style checks walk the Open XML elements directly. The helpers return False at the first
' difference and True only when every compared part agrees, and several of them treat a sheet
' index of -1 as a sheet that was not found.
Option Strict On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet


Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

    ''' <summary>
    ''' ワークブックを作業用OfficeDocumentとして開きます。
    ''' </summary>
    ''' <param name="file">解答用ファイル</param>
    ''' <returns>ワークシート</returns>
    ''' <remarks></remarks>
    Protected Overrides Function OpenOpenXmlDocument(file As System.IO.FileInfo) As OpenXmlDocument
        ' Builds the project's SpreadsheetDocument from the file; GetSheetIndex, GetWorkSheet and
        ' GetColumnNumberFromLetter, used throughout below, belong to that type.
        Return New SpreadsheetDocument(file)
    End Function

    ''' <summary>
    ''' ワークブックをAnswerOfficeDocumentとして開きます。
    ''' </summary>
    ''' <param name="file">解答ファイル</param>
    ''' <returns>ワークシート</returns>
    ''' <remarks></remarks>
    Protected Overrides Function OpenOfficeDocument(file As System.IO.FileInfo) As Jp.Co.Sbs.OpenXmlLibrary.OfficeDocument
        ' Starts as Nothing so that a Nothing file yields a Nothing workbook instead of an
        ' exception; callers must expect that result.
        Dim result As Jp.Co.Sbs.OpenXmlLibrary.OfficeDocument = Nothing
        If file IsNot Nothing Then
            ' The wrapper is opened from the full path string, not from the FileInfo itself.
            result = New Jp.Co.Sbs.OpenXmlLibrary.Excel.XLWorkbook(file.FullName)
        End If
        Return result
    End Function

    ''' <summary>
    ''' 操作対象のドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property WorkDocument() As SpreadsheetDocument
        Get
            ' DirectCast raises InvalidCastException if the stored document is of another type,
            ' while a Nothing field is returned as Nothing.
            Return DirectCast(_workDocument, SpreadsheetDocument)
        End Get
    End Property

    ''' <summary>
    ''' 操作対象のドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property WorkOfficeDocument() As Jp.Co.Sbs.OpenXmlLibrary.Excel.XLWorkbook
        Get
            ' Same cast rule as WorkDocument, applied to the wrapper form of the work file that
            ' the cell text and formula checks read.
            Return DirectCast(_workOfficeDocument, Jp.Co.Sbs.OpenXmlLibrary.Excel.XLWorkbook)
        End Get
    End Property

    ''' <summary>
    ''' 解答のドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property AnswerDocument() As SpreadsheetDocument
        Get
            ' Narrows the answer document so that the auto-filter checks can call GetSheetIndex
            ' and GetWorkSheet on it.
            Return DirectCast(_answerDocument, SpreadsheetDocument)
        End Get
    End Property

    ''' <summary>
    ''' 模範解答のドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property AnswerDocumentForPractice() As SpreadsheetDocument
        Get
            ' Reads the base property instead of a field, so any logic in the base getter still
            ' runs before the cast.
            Return DirectCast(MyBase.AnswerDocumentForPractice, SpreadsheetDocument)
        End Get
    End Property

    ''' <summary>
    ''' 操作対象のワークシート
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property WorkOfficeManager() As Excel15Manager
        Get
            ' Reads the base property and narrows it; a value of another type makes the cast
            ' throw.
            Return DirectCast(MyBase.WorkOfficeManager, Excel15Manager)
        End Get
    End Property

    ''' <summary>
    ''' 解答のOfficeドキュメント
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shadows ReadOnly Property AnswerOfficeDocument() As Jp.Co.Sbs.OpenXmlLibrary.Excel.XLWorkbook
        Get
            ' The wrapper form of the model answer, paired with WorkOfficeDocument in every
            ' cell-level comparison.
            Return DirectCast(_answerOfficeDocument, Jp.Co.Sbs.OpenXmlLibrary.Excel.XLWorkbook)
        End Get
    End Property

#Region "IsSameString"

    ''' <summary>
    ''' ２つのセルの値が一致するかチェックします。
    ''' </summary>
    ''' <param name="sheetName">シート名</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="column">列インデックス</param>
    ''' <returns>比較結果</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString( _
                             ByVal sheetName As String, _
                             ByVal row As Integer, _
                             ByVal column As Integer _
                             ) As Boolean

        'シートインデックスを取得する
        Dim work As Integer = WorkDocument.GetSheetIndex(sheetName)
        ' The name is looked up separately in each file, so the same sheet name may sit at
        ' different positions in the two workbooks.
        Dim answer As Integer = AnswerDocument.GetSheetIndex(sheetName)
        ' A -1 from either lookup means the sheet is absent; returning here keeps -1 from being
        ' used as a worksheet position.
        If work = -1 OrElse answer = -1 Then
            '見つからなかった場合
            Return False
        End If

        ' Resolves to the overload that takes separate work and answer indexes, using the Document
        ' index base.
        Return IsSameString(work, answer, row, column, SheetIndexType.Document)
    End Function


    ''' <summary>
    ''' ２つのセルの値が一致するかチェックします。
    ''' </summary>
    ''' <param name="sheetName">シート名</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="columnLetter">列名</param>
    ''' <returns>比較結果</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString( _
                             ByVal sheetName As String, _
                             ByVal row As Integer, _
                             ByVal columnLetter As String _
                             ) As Boolean

        ' Converts the letter to a column number so that both forms reach the same comparison.
        Return IsSameString(sheetName, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter))

    End Function

    ''' <summary>
    '''２つのセル範囲が一致するかチェックします。
    ''' </summary>
    ''' <returns>True：一致、False：不一致</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(sheetIndex As Integer, _
                                     row0 As Integer, columnLetter0 As String, _
                                     row1 As Integer, columnLetter1 As String, _
                                     Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        ' Both bounds are inclusive. When row0 is greater than row1 the body never runs and the
        ' range counts as matching. Example: rows 2 to 4 across two columns make six single-cell
        ' checks, taken row by row.
        For row As Integer = row0 To row1
            ' VB evaluates For bounds once when the loop starts, so each letter is converted once
            ' per row, not once per cell.
            For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0) To SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)

                ' Each cell uses the same sheet index in both files; the first mismatch ends the
                ' scan.
                If Not IsSameString(sheetIndex, row, column, sheetIndexType) Then

                    Return False

                End If

            Next

        Next

        ' Reached only when every cell matched, which includes an empty range.
        Return True

    End Function

    ''' <summary>
    ''' 解答ファイルのセル範囲と、模範解答の指定セルを起点とする同じ大きさのセル範囲が一致するかチェックします。
    ''' </summary>
    ''' <param name="workSheetIndex">解答ファイルのワークシートインデックス</param>
    ''' <param name="row0">解答ファイルのセル範囲の行インデックス(開始)</param>
    ''' <param name="columnLetter0">解答ファイルのセル範囲の列名(開始)</param>
    ''' <param name="row1">解答ファイルのセル範囲の行インデックス(終了)</param>
    ''' <param name="columnLetter1">解答ファイルのセル範囲の列名(終了)</param>
    ''' <param name="answerSheetIndex">模範解答のワークシートインデックス</param>
    ''' <param name="answerRow">模範解答のセル範囲の行インデックス(開始)</param>
    ''' <param name="answerColumnLetter">模範解答のセル範囲の列名(開始)</param>
    ''' <returns>True：一致、False：不一致</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(workSheetIndex As Integer, _
                                     row0 As Integer, columnLetter0 As String, _
                                     row1 As Integer, columnLetter1 As String, _
                                     answerSheetIndex As Integer, _
                                     answerRow As Integer, answerColumnLetter As String, _
                                     Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        ' The answer range has no end of its own; its size is taken from the work range and it
        ' grows from this starting cell.
        Dim currentAnswerRow As Integer = answerRow
        ' Set here and again at the start of each row below.
        Dim currentAnswerColumn As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(answerColumnLetter)

        For row As Integer = row0 To row1
            ' Reset for each row; without it the answer column would keep counting up from the end
            ' of the previous row and drift right.
            currentAnswerColumn = SpreadsheetDocument.GetColumnNumberFromLetter(answerColumnLetter)
            ' Example: work rows 2 to 3 and columns 2 to 3, with answer start row 10 and column 5,
            ' pair (2,2)↔(10,5), (2,3)↔(10,6), (3,2)↔(11,5) and (3,3)↔(11,6).
            For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0) To SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)

                '値を取得
                Dim workCellText As String = WorkOfficeDocument.Worksheet(workSheetIndex + sheetIndexType).Cell(row, column).GetText()
                ' Each sheet index gets the numeric value of sheetIndexType added as the offset
                ' into the wrapper's worksheet numbering.
                Dim answerCellText As String = AnswerOfficeDocument.Worksheet(answerSheetIndex + sheetIndexType).Cell(currentAnswerRow, currentAnswerColumn).GetText()

                ' String.Equals on strings is ordinal and case-sensitive, so "abc" and "ABC" count
                ' as different.
                If Not workCellText.Equals(answerCellText) Then
                    Return False
                End If

                ' Advances the answer column in step with the work column.
                currentAnswerColumn += 1
            Next
            ' Advances the answer row in step with the work row.
            currentAnswerRow += 1
        Next

        ' Reached only when every paired cell matched, or when the work range was empty.
        Return True

    End Function

    ''' <summary>
    ''' 同じシートインデックスの２つのセルの値が一致するかチェックします。
    ''' </summary>
    ''' <param name="sheetIndex">ワークシートインデックス</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="column">列インデックス</param>
    ''' <returns>比較結果</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(sheetIndex As Integer, row As Integer, column As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        ' Passes the one index as both the work and the answer index.
        Return IsSameString(sheetIndex, sheetIndex, row, column, sheetIndexType)
    End Function

    ''' <summary>
    ''' 同じシートインデックスの２つのセルの値が一致するかチェックします。
    ''' </summary>
    ''' <param name="sheetIndex">ワークシートインデックス</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="columnLetter">列名</param>
    ''' <returns>比較結果</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(sheetIndex As Integer, row As Integer, columnLetter As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        ' Converts the letter and forwards, keeping the caller's index base.
        Return IsSameString(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), sheetIndexType)
    End Function

    ''' <summary>
    ''' ２つのセルの値が一致するかチェックします。
    ''' </summary>
    ''' <param name="workSheetIndex">ワークシートインデックス</param>
    ''' <param name="answerSheetIndex">模範解答のワークシートインデックス</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="column">列インデックス</param>
    ''' <returns>比較結果</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(workSheetIndex As Integer, answerSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean

        ' Either index at -1 means the sheet was not found, and the cell counts as different
        ' instead of being read.
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            '見つからなかった場合
            Return False
        End If

        '比較するシートを取得
        Dim workWorksheet As Jp.Co.Sbs.OpenXmlLibrary.Excel.Worksheet = WorkOfficeDocument.Worksheet(workSheetIndex + sheetIndexType)
        ' The numeric value of sheetIndexType is added to each index, as in the range overload
        ' that takes an answer start cell.
        Dim answerWorksheet As Jp.Co.Sbs.OpenXmlLibrary.Excel.Worksheet = AnswerOfficeDocument.Worksheet(answerSheetIndex + sheetIndexType)

        'セルを取得
        Dim workCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = workWorksheet.Cell(row, column)
        ' The same row and column are read in both sheets; only the sheet positions may differ.
        Dim answerCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = answerWorksheet.Cell(row, column)

        '値を取得
        Dim workCellText As String = workCell.GetText()
        ' The text of each cell, as GetText returns it, is what gets compared, not its raw value
        ' or format.
        Dim answerCellText As String = answerCell.GetText()

        ' Ordinal, case-sensitive comparison of the two texts.
        Return (workCellText.Equals(answerCellText))
    End Function

    ''' <summary>
    ''' ２つのセルの値が一致するかチェックします。
    ''' </summary>
    ''' <param name="workSheetIndex">ワークシートインデックス</param>
    ''' <param name="answerSheetIndex">模範解答のワークシートインデックス</param>
    ''' <param name="row">行インデックス</param>
    ''' <param name="columnLetter">列名</param>
    ''' <returns>比較結果</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(workSheetIndex As Integer, answerSheetIndex As Integer, row As Integer, columnLetter As String, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        Return IsSameString(workSheetIndex, answerSheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), sheetIndexType)
    End Function

    ''' <summary>
    '''２つのセル範囲が一致するかチェックします。
    ''' </summary>
    ''' <returns>True：一致、False：不一致</returns>
    ''' <remarks></remarks>
    Protected Function IsSameString(workSheetIndex As Integer, answerSheetIndex As Integer, _
                                     row0 As Integer, columnLetter0 As String, _
                                     row1 As Integer, columnLetter1 As String, _
                                     Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        For row As Integer = row0 To row1
            For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter0) To SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter1)

                If Not IsSameString(workSheetIndex, answerSheetIndex, row, column, sheetIndexType) Then

                    Return False

                End If

            Next

        Next

        Return True

    End Function

#End Region


#Region "IsSameFormulaReference"

    ''' <summary>
    ''' 指定されたワークシートの指定されたセルの計算式参照が一致しているか確認する。
    ''' </summary>
    ''' <param name="worksheetIndex">解答ファイル内の判定するワークシートインデックス。</param>
    ''' <param name="row">判定するセルの行インデックス。</param>
    ''' <param name="column">判定するセルの列インデックス。</param>
    ''' <param name="answerSheetIndex">模範解答ファイル内の判定するワークシートインデックス。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameFormulaReference(ByVal worksheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' ワークシートインデックスの確認
        If worksheetIndex = -1 OrElse answerSheetIndex = -1 Then
            ' 見つからなかった場合
            Return False
        End If

        ' 解答ファイルのセルを取得
        Dim workCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = WorkOfficeDocument.Worksheet(worksheetIndex + 1).Cell(row, column)

        ' 模範解答ファイルのセルを取得
        Dim answerCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Cell(row, column)

        ' セルの関数参照を比較
        Dim workFormula As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLRangeAddress = workCell.FormulaReference
        ' Unlike the IsSameString overloads, the sheet indexes above are always offset by a fixed
        ' 1 instead of by a SheetIndexType value.
        Dim answerFormula As Jp.Co.Sbs.OpenXmlLibrary.Excel.IXLRangeAddress = answerCell.FormulaReference

        ' A missing formula reference on either side fails the check, so two cells that both lack
        ' one are reported as different.
        If workFormula Is Nothing OrElse answerFormula Is Nothing Then
            Return False
        End If

        ' The two references are compared through their string forms, ordinally.
        Return String.Equals(workFormula.ToString(), answerFormula.ToString())
    End Function

#End Region


#Region "IsSameFormulaA1"

    ''' <summary>
    ''' 指定されたワークシートの指定されたセルの計算式が一致しているか確認する。
    ''' </summary>
    ''' <param name="documentSheetIndex">解答ファイルと模範解答、どちらかのWordprocessing.Documentのシートインデックス</param>
    ''' <param name="row">判定するセルの行インデックス。</param>
    ''' <param name="column">判定するセルの列インデックス。</param>
    ''' <param name="expectedFormulaA1List">[任意] 想定される計算式の一覧。</param>
    ''' <param name="sheetIndexType">[任意] 指定されたシートインデックスの起点指定。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameFormulaA1(ByVal documentSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, Optional ByVal expectedFormulaA1List As List(Of String) = Nothing, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean

        ' One index serves both workbooks here, unlike the overload below that takes separate work
        ' and answer indexes.
        Dim Index As Integer = documentSheetIndex
        ' Only the Document base shifts the index by one; any other SheetIndexType value uses the
        ' index as given. Example: index 0 with Document reads worksheet 1.
        If sheetIndexType = SheetIndexType.Document Then
            Index += 1
        End If

        ' 解答ファイルのセルを取得
        Dim workCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = WorkOfficeDocument.Worksheet(Index).Cell(row, column)

        ' 模範解答ファイルのセルを取得
        Dim answerCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = AnswerOfficeDocument.Worksheet(Index).Cell(row, column)

        ' セルの計算式を比較
        ' 計算式内部の半角スペースは削除する。これを行わないと関数内部のスペース有無で一致に失敗する
        Dim workFormulaA1 As String = workCell.FormulaA1.Replace(Strings.Space(1), String.Empty)

        ' Only the ordinary space character is removed, so "SUM(A1, B1)" and "SUM(A1,B1)" compare
        ' equal, while tabs and other whitespace still count.
        Dim answerFormulaA1 As String = answerCell.FormulaA1.Replace(Strings.Space(1), String.Empty)

        If workFormulaA1 Is Nothing OrElse answerFormulaA1 Is Nothing Then
            Return False
        End If

        ' Without a list, only an exact match with the model answer's formula passes.
        If expectedFormulaA1List Is Nothing Then
            Return workFormulaA1.Equals(answerFormulaA1)
        Else
            ' Alternatives are matched against the space-stripped work formula with ordinal,
            ' case-sensitive equality, so list entries must be written without spaces to match.
            Return workFormulaA1.Equals(answerFormulaA1) OrElse _
                   expectedFormulaA1List.Contains(workFormulaA1)
        End If
    End Function

    ''' <summary>
    ''' 指定されたワークシートの指定されたセルの計算式が一致しているか確認する。
    ''' </summary>
    ''' <param name="workSheetIndex">解答ファイル内の判定するワークシートインデックス。</param>
    ''' <param name="row">判定するセルの行インデックス。</param>
    ''' <param name="column">判定するセルの列インデックス。</param>
    ''' <param name="answerSheetIndex">模範解答ファイル内の判定するワークシートインデックス。</param>
    ''' <param name="expectedFormulaA1List">[任意]解答に想定される計算式の一覧。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameFormulaA1(ByVal workSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, ByVal answerSheetIndex As Integer, Optional ByVal expectedFormulaA1List As List(Of String) = Nothing) As Boolean
        ' ワークシートインデックスの確認
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            ' 見つからなかった場合
            Return False
        End If

        ' 解答ファイルのセルを取得
        Dim workCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = WorkOfficeDocument.Worksheet(workSheetIndex + 1).Cell(row, column)

        ' 模範解答ファイルのセルを取得
        Dim answerCell As Jp.Co.Sbs.OpenXmlLibrary.Excel.Cell = AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Cell(row, column)

        ' セルの関数を比較
        ' 関数内部の半角スペースは削除する。これを行わないと関数内部のスペース有無で一致に失敗する
        Dim workFormulaA1 As String = workCell.FormulaA1.Replace(Strings.Space(1), String.Empty)
        ' Same space removal as the overload above, but this overload takes separate work and
        ' answer indexes, checks them for -1 and always adds 1.
        Dim answerFormulaA1 As String = answerCell.FormulaA1.Replace(Strings.Space(1), String.Empty)

        If workFormulaA1 Is Nothing OrElse answerFormulaA1 Is Nothing Then
            Return False
        End If

        ' With no list, only equality with the model answer counts.
        If expectedFormulaA1List Is Nothing Then
            Return workFormulaA1.Equals(answerFormulaA1)
        Else
            ' A listed alternative is accepted even when it differs from the model answer; list
            ' entries must be written without spaces.
            Return workFormulaA1.Equals(answerFormulaA1) OrElse _
                   expectedFormulaA1List.Contains(workFormulaA1)
        End If

    End Function

    ''' <summary>
    ''' 指定されたワークシートの指定されたセルの計算式が一致しているか確認する。
    ''' </summary>
    ''' <param name="workSheetIndex">解答ファイル内の判定するワークシートインデックス。</param>
    ''' <param name="row">判定するセルの行インデックス。</param>
    ''' <param name="columnLetter">判定するセルの列名。</param>
    ''' <param name="answerSheetIndex">模範解答ファイル内の判定するワークシートインデックス。</param>
    ''' <param name="expectedFormulaA1List">[任意]解答に想定される計算式の一覧。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameFormulaA1(ByVal workSheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer, Optional ByVal expectedFormulaA1List As List(Of String) = Nothing) As Boolean
        ' The letter is converted once, then every rule of the numeric-column overload applies.
        Dim columnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Return IsSameFormulaA1(workSheetIndex, row, columnNumber, answerSheetIndex, expectedFormulaA1List)
    End Function

#End Region

#Region "IsSameTableReference"

    ''' <summary>
    ''' 指定されたテーブルの参照範囲が一致しているか確認する。
    ''' </summary>
    ''' <param name="workTable">解答ファイル内の判定するTableオブジェクト。</param>
    ''' <param name="answerTable">模範解答ファイル内の判定するTableオブジェクト。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameTableReference(workTable As Table, answerTable As Table) As Boolean
        ' Tableオブジェクトの確認。
        If workTable Is Nothing OrElse answerTable Is Nothing Then
            ' Either table being Nothing counts as different, even when both are Nothing.
            Return False
        End If

        ' Tableオブジェクトの参照範囲を比較。
        Return IsSameVal_OpenXmlSimpleType(workTable.Reference, answerTable.Reference)
    End Function

#End Region

#Region "IsSameAutoFilter"

    ''' <summary>
    ''' 解答ファイルと模範解答の指定されたオートフィルター条件が一致しているか確認する。
    ''' </summary>
    ''' <param name="workSheetIndex">判定対象となる解答ファイルのシートインデックス。</param>
    ''' <param name="answerSheetIndex">判定対象となる模範解答ファイルのシートインデックス。</param>
    ''' <param name="filterColumn">比較する列のインデックス。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameAutoFilter(workSheetIndex As Integer, answerSheetIndex As Integer, filterColumn As Integer) As Boolean
        ' Each file resolves its own index, so the two sheets may sit at different positions.
        Dim workWorksheet As Worksheet = WorkDocument.GetWorkSheet(workSheetIndex)
        Dim answerWorksheet As Worksheet = AnswerDocument.GetWorkSheet(answerSheetIndex)

        ' 両ファイルにWorksheetオブジェクトがある事を確認
        If workWorksheet Is Nothing AndAlso answerWorksheet Is Nothing Then
            ' Two missing worksheets count as equal, unlike the table checks, where two missing
            ' tables fail.
            Return True
        ElseIf workWorksheet Is Nothing OrElse answerWorksheet Is Nothing Then
            Return False
        End If

        ' AutoFilter要素を取得
        Dim workAutoFilter As AutoFilter = workWorksheet.Elements(Of AutoFilter).FirstOrDefault()
        ' Only the first AutoFilter element of each worksheet is compared.
        Dim answerAutoFilter As AutoFilter = answerWorksheet.Elements(Of AutoFilter).FirstOrDefault()

        ' AutoFilter要素の取得を確認
        If workAutoFilter Is Nothing AndAlso answerAutoFilter Is Nothing Then
            Return True
        ElseIf workAutoFilter Is Nothing OrElse answerAutoFilter Is Nothing Then
            Return False
        End If

        ' AutoFilter要素からFilterColumnを取得
        Dim workFilterColumnsEnumerable As IEnumerable(Of FilterColumn) = workAutoFilter.Elements(Of FilterColumn)()
        ' Each file's FilterColumn children are used both for the count check and for the lookup
        ' by ColumnId.
        Dim answerFilterColumnsEnumerable As IEnumerable(Of FilterColumn) = answerAutoFilter.Elements(Of FilterColumn)()

        ' FilterColumnの数を確認
        If workFilterColumnsEnumerable.Count <> answerFilterColumnsEnumerable.Count Then
            ' Count enumerates the children, so a different number of filtered columns fails
            ' before any of their contents is read.
            Return False
        End If

        ' 解答ファイルと模範解答の対応FilterColumn条件を比較
        For Each workFilterColumn As FilterColumn In workFilterColumnsEnumerable
            ' 条件が設定されている指定列インデックスのFilterColumnを取得
            Dim answerFilterColumn As FilterColumn = answerFilterColumnsEnumerable.Where(Function(column) column.ColumnId.Value = workFilterColumn.ColumnId.Value).FirstOrDefault()
            ' 模範解答の同じ列にFilterColumnがない場合は、誤っていると判定。
            If answerFilterColumn Is Nothing Then
                ' Columns are paired by ColumnId, not by their order in the file, and with
                ' duplicate ids the first one wins.
                Return False
            End If

            ' Filtersを取得
            Dim workFilters As Filters = workFilterColumn.Filters
            ' Filters may be absent on a FilterColumn that holds other kinds of conditions.
            Dim answerFilters As Filters = answerFilterColumn.Filters

            ' ファイルの両方にFiltersがない場合は、デフォルト設定であり、正しいと判定。
            If workFilters Is Nothing AndAlso answerFilters Is Nothing Then
            ElseIf workFilters Is Nothing OrElse answerFilters Is Nothing Then
                ' Filters on one side only means a list filter was set in one file and not the
                ' other.
                Return False
            Else
                ' Filtersの子要素が異なる場合は、誤っていると判定。
                If workFilters.Count <> answerFilters.Count Then
                    ' Count covers every child element, so Filter and DateGroupItem children both
                    ' add to it.
                    Return False
                End If

                ' ファイルの両方にGroupItemがない場合は、デフォルト設定であり、正しいと判定。
                ' 日付のグループ化条件の設定では、children属性とGroupItem要素が必須である。
                ' 一方にchildren属性とGroupItem要素がない場合のみ、日付のグループ化条件が設定されていないと判定し、
                ' もう一方にchildren属性とGroupItem要素がある場合には、日付のグループ化条件が設定されていると判定する。
                Dim workDateGroupItem As DateGroupItem = workFilters.Elements(Of DateGroupItem).FirstOrDefault()
                ' Only the first DateGroupItem on each side is compared, and the values of the
                ' individual Filter elements are only counted here, not compared.
                Dim answerDateGroupItem As DateGroupItem = answerFilters.Elements(Of DateGroupItem).FirstOrDefault()
                ' Continue For moves on to the next FilterColumn, which has the same effect as
                ' falling through to Next.
                If workDateGroupItem Is Nothing AndAlso answerDateGroupItem Is Nothing Then
                    ' 両方のファイルのFilter要素にchildren属性とGroupItem要素が存在しない場合
                    Continue For
                ElseIf workDateGroupItem Is Nothing OrElse answerDateGroupItem Is Nothing Then
                    ' 一方のファイルのFilter要素にchildren属性とGroupItem要素が存在し、もう一方に存在しない場合
                    Return False
                Else
                    ' 解答ファイルと模範解答のGroupItem設定を比較
                    ' 日付オートフィルターのグループ化設定
                    If Not IsSameVal_OpenXmlSimpleType(workDateGroupItem.DateTimeGrouping, answerDateGroupItem.DateTimeGrouping) Then
                        ' The grouping level is compared before the year, month and day values it
                        ' qualifies.
                        Return False
                    End If

                    ' 年
                    If Not IsSameVal_OpenXmlSimpleType(workDateGroupItem.Year, answerDateGroupItem.Year) Then
                        ' Compared through IsSameVal_OpenXmlSimpleType, as are the grouping level,
                        ' month and day.
                        Return False
                    End If

                    ' 月
                    If Not IsSameVal_OpenXmlSimpleType(workDateGroupItem.Month, answerDateGroupItem.Month) Then
                        Return False
                    End If

                    ' 日
                    If Not IsSameVal_OpenXmlSimpleType(workDateGroupItem.Day, answerDateGroupItem.Day) Then
                        Return False
                    End If
                End If
            End If
        Next

        ' Reached only when every work FilterColumn found a partner with matching filters and date
        ' groups.
        Return True
    End Function


#End Region

#Region "IsSameTableStyle"

    ''' <summary>
    ''' 指定されたテーブルのスタイル・オプションの設定が一致しているか確認する。
    ''' </summary>
    ''' <param name="workTable">判定対象となる解答ファイルのTableオブジェクト。</param>
    ''' <param name="answerTable">判定対象となる模範解答のTableオブジェクト。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameTableStyle(workTable As Table, answerTable As Table) As Boolean
        ' Tableオブジェクトの存在を確認
        If workTable Is Nothing Then
            ' A missing work table fails at once.
            Return False
        End If

        ' スタイル・オプションを取得
        Dim workTableStyle As TableStyleInfo = workTable.TableStyleInfo
        ' Style info is optional on both tables, so its absence is handled just below.
        Dim answerTableStyle As TableStyleInfo = answerTable.TableStyleInfo

        ' If there are both of the files doesn't include tablestyle, I think the both of files' style names are default always,
        ' so I treat "right" always.
        If workTableStyle Is Nothing AndAlso answerTableStyle Is Nothing Then
            ' Two tables without style info count as equal.
            Return True
        ElseIf workTableStyle Is Nothing OrElse answerTableStyle Is Nothing Then
            ' Style info on only one side counts as different.
            Return False
        End If

        ' Compare StyleInfo value
        If Not (IsSameVal_OpenXmlSimpleType(answerTableStyle.Name, workTableStyle.Name)) Then
            ' Style name and the four stripe and column options must all match; the first
            ' difference returns.
            Return False
        ElseIf Not IsSameVal_OpenXmlSimpleType(answerTableStyle.ShowColumnStripes, workTableStyle.ShowColumnStripes) Then
            Return False
        ElseIf Not IsSameVal_OpenXmlSimpleType(answerTableStyle.ShowFirstColumn, workTableStyle.ShowFirstColumn) Then
            Return False
        ElseIf Not IsSameVal_OpenXmlSimpleType(answerTableStyle.ShowLastColumn, workTableStyle.ShowLastColumn) Then
            Return False
        ElseIf Not IsSameVal_OpenXmlSimpleType(answerTableStyle.ShowRowStripes, workTableStyle.ShowRowStripes) Then
            Return False
        End If

        ' 集計行の設定が一致しているか
        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowShown, workTable.TotalsRowShown) Then
            ' Whether the totals row is shown is compared separately from how many totals rows
            ' there are.
            Return False
        End If

        ' Compare total columns exist status
        If Not IsSameVal_OpenXmlSimpleType(answerTable.TotalsRowCount, workTable.TotalsRowCount) Then
            ' TotalsRowCount is compared next, after TotalsRowShown.
            Return False
        End If

        ' 集計行の項目が一致しているか
        For Each answerColumn As TableColumn In answerTable.TableColumns.Elements(Of TableColumn)()
            ' 該当する集計列を検索
            Dim workColumn As TableColumn = workTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault( _
                Function(c As TableColumn) IsSameVal_OpenXmlSimpleType(c.Id, answerColumn.Id))

            ' totalを比較。totals無設定だけど要素存在するケースの想定から要素の比較を行う
            If workColumn Is Nothing AndAlso answerColumn.TotalsRowLabel IsNot Nothing Then
                ' Columns are paired by Id. An answer column with a totals label but no work
                ' counterpart fails here.
                Return False
            ElseIf workColumn Is Nothing AndAlso answerColumn.TotalsRowFunction IsNot Nothing Then
                ' The same applies to an answer column with a totals function and no work
                ' counterpart.
                Return False
            End If

            ' Post-Compare values if null or empty
            If Not IsSameVal_OpenXmlSimpleType(answerColumn.TotalsRowLabel, workColumn?.TotalsRowLabel) Then
                ' workColumn?. yields Nothing when there is no counterpart, so the values are
                ' compared against Nothing; columns found only in the work table are never
                ' visited.
                Return False
            ElseIf Not IsSameVal_OpenXmlSimpleType(answerColumn.TotalsRowFunction, workColumn?.TotalsRowFunction) Then
                ' The totals function is compared in the same way as the label.
                Return False
            End If
        Next

        ' ヘッダー行(True/False)が一致しているか
        If Not IsSameVal_OpenXmlSimpleType(answerTable.HeaderRowCount, workTable.HeaderRowCount) Then
            ' The header row count is compared last, after all the per-column totals.
            Return False
        End If

        ' Reached only when style options, totals and header settings all agree.
        Return True
    End Function

#End Region

#Region "IsSameTableAutoFilter"

    ''' <summary>
    ''' 解答ファイルと模範解答の指定されたテーブルオートフィルター条件（日付のグループ化設定を除く）が一致しているか確認する。
    ''' </summary>
    ''' <param name="workTable">判定対象となる解答ファイルのTableオブジェクト。</param>
    ''' <param name="answerTable">判定対象となる模範解答のTableオブジェクト。</param>
    ''' <param name="checkColumnNames">比較する列名リスト。 nullの場合、全列を対象とする。</param>
    ''' <returns>一致していればTrue、それ以外はFalse。</returns>
    Protected Function IsSameTableAutoFilter(workTable As Table, answerTable As Table, Optional checkColumnNames As List(Of String) = Nothing) As Boolean
        ' Tableオブジェクトの存在を確認
        If workTable Is Nothing Then
            ' A missing work table fails before its filter is read.
            Return False
        End If

        ' オートフィルター設定の存在を確認
        Dim workAutoFilter As AutoFilter = workTable.AutoFilter
        ' The table's own AutoFilter is used here, not the worksheet-level one that
        ' IsSameAutoFilter reads.
        Dim answerAutoFilter As AutoFilter = answerTable.AutoFilter

        If workAutoFilter Is Nothing AndAlso answerAutoFilter Is Nothing Then
            ' Neither table filtered counts as equal, and the columns are not examined.
            Return True
        ElseIf workAutoFilter Is Nothing AndAlso Not answerAutoFilter Is Nothing Then
            ' A filter on the answer table only counts as different.
            Return False
        ElseIf Not workAutoFilter Is Nothing AndAlso answerAutoFilter Is Nothing Then
            ' A filter on the work table only counts as different.
            Return False
        End If

        ' テーブルの参照範囲が一致しているか。
        If Not IsSameVal_OpenXmlSimpleType(workAutoFilter.Reference, answerAutoFilter.Reference) Then
            ' The filter range must match before any column is examined.
            Return False
        End If

        ' TableColumn:val(該当列名)―FilterColumn:hiddenButton/showButtonを結び付け。
        '   この時点で解答ファイルと模範解答のtableColumn数が異なっていれば不一致
        ' FilterColumn配下のFilters/CustomFiltersで条件値が設定されているか。
        Dim workTableColumns As IEnumerable(Of TableColumn) = workTable.TableColumns.Elements(Of TableColumn)()
        ' Both enumerations are kept so that column positions can be found later with IndexOf.
        Dim answerTableColumns As IEnumerable(Of TableColumn) = answerTable.TableColumns.Elements(Of TableColumn)()

        ' テーブル列設定（workTableとanserTable）が同一であることを前提のチェックロジック
        If checkColumnNames Is Nothing Then
            ' Without a name list, the tables must have the same number of columns and every work
            ' column name must appear in the answer table.
            If workTableColumns.Count <> answerTableColumns.Count Then
                Return False
            Else
                For Each workTableColumn As TableColumn In workTableColumns
                    ' Names are compared ordinally and case-sensitively.
                    Dim answerTableColumn As TableColumn = answerTableColumns.FirstOrDefault(Function(ac As TableColumn) ac.Name.Value.Equals(workTableColumn.Name.Value))
                    If answerTableColumn Is Nothing Then
                        Return False
                    End If
                Next
            End If
        Else
            ' With a name list, only the listed columns must exist in both tables, and other
            ' columns may differ.
            For Each checkColumnName As String In checkColumnNames
                Dim workTableColumn As TableColumn = workTableColumns.FirstOrDefault(Function(c As TableColumn) c.Name IsNot Nothing AndAlso c.Name.Value.Equals(checkColumnName))
                If workTableColumn Is Nothing Then
                    Return False
                End If

                Dim answerTableColumn As TableColumn = answerTableColumns.FirstOrDefault(Function(c As TableColumn) c.Name IsNot Nothing AndAlso c.Name.Value.Equals(checkColumnName))
                If answerTableColumn Is Nothing Then
                    Return False
                End If
            Next
        End If

        ' チェック対象列名の設定がない場合は、テーブル列名の一覧を取得する。
        If checkColumnNames Is Nothing Then
            ' A supplied list is left untouched; otherwise a new list of every work column name is
            ' built, so the loop below covers all columns.
            checkColumnNames = workTableColumns.Select(Function(c As TableColumn) c.Name.Value).ToList()
        End If

        ' FilterColumn取得
        Dim workFilterColumnsEnumerable As IEnumerable(Of FilterColumn) = workAutoFilter.Elements(Of FilterColumn)()
        ' FilterColumns are found below by the ColumnId that matches each table column's position.
        Dim answerFilterColumnsEnumerable As IEnumerable(Of FilterColumn) = answerAutoFilter.Elements(Of FilterColumn)()

        ' 解答ファイルと模範解答FilterColumnの比較
        For Each checkColumnName As String In checkColumnNames
            ' The table columns are looked up again by name; a FilterColumn's ColumnId is the
            ' column's 0-based position in the table.
            Dim workTableColumn As TableColumn = workTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault(Function(c As TableColumn) c.Name IsNot Nothing AndAlso c.Name.Value.Equals(checkColumnName))
            ' The same lookup is done on the answer table, so each side keeps its own column
            ' order.
            Dim answerTableColumn As TableColumn = answerTable.TableColumns.Elements(Of TableColumn)().FirstOrDefault(Function(c As TableColumn) c.Name IsNot Nothing AndAlso c.Name.Value.Equals(checkColumnName))
            ' Tableオブジェクト内に該当列名が存在するか比較。両方のTableに存在すれば比較続行。
            Dim workFilterColumn As FilterColumn = workFilterColumnsEnumerable.FirstOrDefault(Function(fc As FilterColumn) fc.ColumnId.Value = workTableColumns.IndexOf(workTableColumn))
            ' Each side uses its own table's positions. Example: a named column at position 2 in
            ' the work table and 3 in the answer table pairs work ColumnId 2 with answer ColumnId
            ' 3.
            Dim answerFilterColumn As FilterColumn = answerFilterColumnsEnumerable.FirstOrDefault(Function(afc As FilterColumn) afc.ColumnId.Value = answerTableColumns.IndexOf(answerTableColumn))

            ' 比較結果がエラーなら形式誤り。
            ' 比較結果が正なら値比較。
            If workFilterColumn Is Nothing AndAlso answerFilterColumn Is Nothing Then
                ' どちらもオートフィルター条件が設定されていない可能性があるので、後続処理は行わない。
            ElseIf workFilterColumn Is Nothing AndAlso Not answerFilterColumn Is Nothing Then
                ' 一方に設定があり、一方に無ければ、後続処理は行わず、誤っていると判定。
                Return False
            ElseIf Not workFilterColumn Is Nothing AndAlso answerFilterColumn Is Nothing Then
                ' 一方に設定があり、一方に無ければ、後続処理は行わず、誤っていると判定。
                Return False
            Else
                ' 非表示ボタン表示設定を比較
                If Not IsSameVal_OpenXmlSimpleType(workFilterColumn.HiddenButton, answerFilterColumn.HiddenButton) Then
                    ' Both button settings are compared before any filter values.
                    Return False
                End If

                ' フィルターボタン表示設定を比較
                If Not IsSameVal_OpenXmlSimpleType(workFilterColumn.ShowButton, answerFilterColumn.ShowButton) Then
                    ' The show-button setting must match as well as the hidden-button one.
                    Return False
                End If


                ' Filtersを比較
                If IsExistEither(workFilterColumn.Filters, answerFilterColumn.Filters) Then
                    ' A True result from IsExistEither ends the check as a mismatch.
                    Return False
                ElseIf Not answerFilterColumn.Filters Is Nothing Then
                    ' This branch also reads the work side's Filters, so it needs them present
                    ' whenever the answer side has them.
                    Dim workFilters As IEnumerable(Of Filter) = workFilterColumn.Filters.Elements(Of Filter)()
                    Dim answerFilters As IEnumerable(Of Filter) = answerFilterColumn.Filters.Elements(Of Filter)()

                    ' A different number of Filter values fails before any value is compared.
                    If workFilters.Count <> answerFilters.Count Then
                        Return False
                    Else
                        ' Values are compared by position, so the same values in a different order
                        ' count as different, for example "A","B" against "B","A".
                        For filterIndex As Integer = 0 To workFilters.Count - 1
                            ' Only the Val attribute is compared for each Filter.
                            If Not IsSameVal_OpenXmlSimpleType(workFilters.ElementAtOrDefault(filterIndex).Val, answerFilters.ElementAtOrDefault(filterIndex).Val) Then
                                ' Val属性値が一致しなければ、該当要素に設定されている値が異なると判定。
                                Return False
                            End If
                        Next
                    End If
                End If


                ' CustomFiltersを比較
                If IsExistEither(workFilterColumn.CustomFilters, answerFilterColumn.CustomFilters) Then
                    ' Handled as for Filters: a True result from IsExistEither fails.
                    Return False
                ElseIf Not answerFilterColumn.CustomFilters Is Nothing Then
                    ' As with Filters, the work side is read here as well.
                    Dim workCustomFilters As IEnumerable(Of CustomFilter) = workFilterColumn.CustomFilters.Elements(Of CustomFilter)()
                    Dim answerCustomFilters As IEnumerable(Of CustomFilter) = answerFilterColumn.CustomFilters.Elements(Of CustomFilter)()

                    ' A different number of custom conditions fails at once.
                    If workCustomFilters.Count <> answerCustomFilters.Count Then
                        Return False
                    Else
                        ' Custom conditions are also paired by position.
                        For filterIndex As Integer = 0 To workCustomFilters.Count - 1
                            ' The operator is compared before the value of the same condition.
                            If Not IsSameVal_OpenXmlSimpleType(workCustomFilters.ElementAtOrDefault(filterIndex).Operator, answerCustomFilters.ElementAtOrDefault(filterIndex).Operator) Then
                                ' Operator属性値が一致しなければ、該当要素に設定されている条件が異なると判定。
                                Return False
                            End If

                            ' The value is compared only after the operator matched.
                            If Not IsSameVal_OpenXmlSimpleType(workCustomFilters.ElementAtOrDefault(filterIndex).Val, answerCustomFilters.ElementAtOrDefault(filterIndex).Val) Then
                                ' Val属性値が一致しなければ、該当要素に設定されている値が異なると判定。
                                Return False
                            End If
                        Next
                    End If
                End If
            End If
        Next

        ' Reached only when every checked column agreed on buttons, filter values and custom
        ' conditions.
        Return True
    End Function

#End Region

End Class
