' Verifies that the member table on 注文数分析 is filtered on the 注文がなかった回数 column. VerifyInner first
' accepts an exact match with the answer's AutoFilter. Failing that, it tries three hand-built
' custom filter sets in turn through IsSameTableAutoCustomFilters and returns True at the first
' one that matches. That helper compares the filter range, the target column's filter entry and
' its operator/value pairs. VerifyRealInner separately compares the cell text in column A with the
' answer sheet.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System

''' <summary>
''' 会員別注文数分析__注文がなかった回数が0または5であるレコードが抽出されていることを検証します
''' </summary>
''' <remarks></remarks>
Public Class Verifier7_23_01
    Inherits AbstractSpreadsheetVerifier

    Private Const WorkSheetName As String = "注文数分析"
    Private Const TableName As String = "会員別注文数分析"
    Private Const FilterColumnName As String = "注文がなかった回数"

    Protected Overrides Function VerifyInner() As Boolean
        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)
        Dim workTable = Me.WorkDocument.GetTables(workSheetIndex).FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables(answerSheetIndex).FirstOrDefault

        '標準のAutoFilterの検証
        If Me.IsSameTableAutoFilter(workTable, answerTable, Nothing) Then Return True

        '期待値が単一のfilterColumnValueの組み合わせか検証します
        Dim customFilters As New CustomFilters
        ' Both filters compare against the string "0": customFilter1 is NotEqual 0 and
        ' customFilter2 is GreaterThan 0. The candidates accept either condition alone or both
        ' together.
        Dim customFilter1 As New CustomFilter
        Dim customFilter2 As New CustomFilter

        customFilter1.Operator = FilterOperatorValues.NotEqual
        customFilter1.Val = "0"
        customFilter2.Operator = FilterOperatorValues.GreaterThan
        customFilter2.Val = "0"

        '期待値その１:　○と等しくないかつ○より大きいを指定した場合
        customFilters.RemoveAllChildren()
        ' Clearing the container first detaches the filter objects. The Open XML SDK refuses to
        ' append an element that already has a parent, so the same two instances can be reused for
        ' each candidate only after this.
        customFilters.AppendChild(Of CustomFilter)(customFilter1)
        customFilters.AppendChild(Of CustomFilter)(customFilter2)
        ' Candidate one: the work column must hold exactly two custom filters, NotEqual 0 and
        ' GreaterThan 0, in either order.
        If IsSameTableAutoCustomFilters(workTable, answerTable, FilterColumnName, customFilters) Then
            Return True
        End If
        '期待値その２:　○と等しくないを指定した場合
        customFilters.RemoveAllChildren()
        customFilters.AppendChild(Of CustomFilter)(customFilter1)
        ' Candidate two: a single NotEqual 0 filter.
        If IsSameTableAutoCustomFilters(workTable, answerTable, FilterColumnName, customFilters) Then
            Return True
        End If
        '期待値その３:　○より大きいを指定した場合
        customFilters.RemoveAllChildren()
        customFilters.AppendChild(Of CustomFilter)(customFilter2)
        ' The last candidate decides the result: a single GreaterThan 0 filter, or the check
        ' fails.
        If IsSameTableAutoCustomFilters(workTable, answerTable, FilterColumnName, customFilters) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same cell check as Verifier7_22_01: column A, row indexes 9 through 20, against the answer
    ''' sheet.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean

        Const StartRow As Integer = 9
        Const EndRow As Integer = 20
        Const ColumnName As String = "A"

        Dim workSheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        If workSheetIndex < 0 Then Return False

        For rowIndex As Integer = StartRow To EndRow
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, rowIndex, ColumnName, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then Return False
        Next

        Return True
    End Function


    ''' <summary>
    ''' ワークシート上のテーブルにオートフィルタのフィルタリングが設定されているかチェックする.
    ''' </summary>
    ''' <param name="workTable">ワークシートのTable</param>
    ''' <param name="answerTable">解答用ファイルのTable</param>
    ''' <param name="columnName">オートフィルタ設定したフィールド名</param>
    ''' <param name="expectedCustomFilters">　期待値。　</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameTableAutoCustomFilters(ByVal workTable As Spreadsheet.Table,
                                                          ByVal answerTable As Spreadsheet.Table,
                                                          ByVal columnName As String,
                                                          ByVal expectedCustomFilters As CustomFilters) As Boolean

        ' A missing work table fails at once; answerTable gets no such test and is expected to be
        ' present.
        If workTable Is Nothing Then Return False
        Dim workAutofilter = workTable.AutoFilter
        Dim answerAutoFilter = answerTable.AutoFilter

        '一方だけフィルターが実行されている場合、FALSEを返します
        If Me.IsExistEither(workAutofilter, answerAutoFilter) Then Return False
        '範囲を検証します
        If Not Me.IsSameVal_OpenXmlSimpleType(workAutofilter.Reference, answerAutoFilter.Reference) Then Return False

        'ContiotionCustomFiltersのカラムid値を特定します。
        Dim workColumns As IEnumerable(Of Spreadsheet.TableColumn) = workTable.TableColumns.Elements(Of TableColumn)
        Dim answerColumns As IEnumerable(Of Spreadsheet.TableColumn) = answerTable.TableColumns.Elements(Of TableColumn)
        ' The target column is the first table column whose header equals columnName exactly,
        ' using case-sensitive String.Equals.
        Dim workTargetColumn = workColumns.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName))
        Dim answerTargetColumn = answerColumns.FirstOrDefault(Function(c) c.Name.Value.Equals(columnName))

        If Me.IsExistEither(workTargetColumn, answerTargetColumn) Then Return False

        ' In an AutoFilter, ColumnId is the zero-based offset of the column within the filter
        ' range. The filter entry is therefore matched on the position IndexOf gives for the
        ' target column; for example, the third table column must carry ColumnId 2.
        Dim workFilterColumn = workAutofilter.Elements(Of Spreadsheet.FilterColumn).FirstOrDefault(Function(fc) fc.ColumnId.Value = workColumns.IndexOf(workTargetColumn))
        Dim answerFilterColumn = answerAutoFilter.Elements(Of FilterColumn).FirstOrDefault(Function(fc) fc.ColumnId.Value = answerColumns.IndexOf(answerTargetColumn))

        If Me.IsExistEither(workFilterColumn, answerFilterColumn) Then Return False

        '値フィルタの検証
        Dim workCustomFilters As IEnumerable(Of CustomFilter) = workFilterColumn.CustomFilters.Elements(Of CustomFilter)
        ' From here on, only the work side's custom filters are compared with the expected set.
        ' The answer's filter column serves only to confirm, above, that both sides have one.
        Dim expectedFilters As IEnumerable(Of CustomFilter) = expectedCustomFilters.Elements(Of CustomFilter)

        'パラメータ数
        If Not workCustomFilters.Count = expectedFilters.Count Then Return False

        'パラメータ数が一致している場合、それぞれの値とカラムをチェックします
        For Each icf In workCustomFilters
            ' flag records whether this work filter found an expected filter with the same
            ' Operator and Val. The search ignores order, so [GreaterThan 0, NotEqual 0] satisfies
            ' candidate one.
            Dim flag As Boolean = False
            'マッチするパラメタがあるかどうか確認します。
            For Each ecf As CustomFilter In expectedCustomFilters
                ' Once a match is found, the next pass leaves the inner loop without examining the
                ' remaining expected filters.
                If flag Then Exit For

                If Not Me.IsSameVal_OpenXmlSimpleType(icf.Operator, ecf.Operator) Then Continue For
                If Not Me.IsSameVal_OpenXmlSimpleType(icf.Val, ecf.Val) Then Continue For
                flag = True
            Next
            ' A work filter with no equal expected filter fails the whole check; for example,
            ' Equal 5 set against candidate three.
            If Not flag Then Return False
        Next

        Return True

    End Function

End Class
