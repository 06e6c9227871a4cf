' Compares the spreadsheet settings in a worked file with those in an answer file: table sort
' state, table alternative text and the priorities of conditional-formatting rules. Each check
' returns False at the first mismatch and True only when every compared attribute matches. The
' table checks take Table elements directly. The conditional-formatting checks read from
' WorkDocument and AnswerDocument by sheet index, and they sort both sides the same way before
' comparing them in pairs. Single attribute values are compared through
' IsSameVal_OpenXmlSimpleType.
Option Strict On
Option Explicit On

Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "表の比較"

    ''' <summary>
    ''' 表の並び替え設定の一致を確認する
    ''' </summary>
    ''' <param name="workTable">設定対象の表</param>
    ''' <param name="answerTable">正答設定</param>
    ''' <returns>True-一致、False-不一致</returns>
    Protected Function IsSameTableSortState(ByVal workTable As Table, ByVal answerTable As Table) As Boolean

        ' Only the work table is checked for Nothing, so the answer table must always be supplied.
        If workTable Is Nothing Then Return False

        Dim workSortState As SortState = workTable.SortState
        Dim answerSortState As SortState = answerTable.SortState

        ' If neither table is sorted, they match. If only one is sorted, they do not. After this
        ' block both sort states are non-null.
        If workSortState Is Nothing AndAlso answerSortState Is Nothing Then
            Return True
        ElseIf workSortState Is Nothing AndAlso answerSortState IsNot Nothing Then
            Return False
        ElseIf workSortState IsNot Nothing AndAlso answerSortState Is Nothing Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workSortState.Reference, answerSortState.Reference) Then Return False

        Dim workSortConditionList = workSortState.Elements(Of SortCondition)()
        Dim answerSortConditionList = answerSortState.Elements(Of SortCondition)()

        ' Conditions are compared by position, so order matters. For example, work sorting by B
        ' then A against an answer sorting by A then B fails at index 0.
        If workSortConditionList.Count <> answerSortConditionList.Count Then Return False

        For i As Integer = 0 To workSortConditionList.Count - 1

            Dim workSortCondition = workSortConditionList(i)
            Dim answerSortCondition = answerSortConditionList(i)

            ' Each condition must agree on its range, what it sorts by, its format id and its
            ' direction.
            If Not IsSameVal_OpenXmlSimpleType(workSortCondition.Reference, answerSortCondition.Reference) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workSortCondition.SortBy, answerSortCondition.SortBy) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workSortCondition.FormatId, answerSortCondition.FormatId) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(workSortCondition.Descending, answerSortCondition.Descending) Then Return False

        Next

        Return True

    End Function

    ''' <summary>
    ''' 表の代替テキストの設定の一致を確認する
    ''' </summary>
    ''' <param name="workTable">設定対象の表</param>
    ''' <param name="answerTable">正答設定</param>
    ''' <returns>True-一致、False-不一致</returns>
    Protected Function IsSameTableAltText(ByVal workTable As Table,
                                          ByVal answerTable As Table) As Boolean

        ' The work table must carry exactly one extension element. The answer table's extension
        ' list is read without a check, so it must exist.
        If workTable Is Nothing Then Return False
        If workTable.TableExtensionList Is Nothing Then Return False
        If workTable.TableExtensionList.ChildElements.Count <> 1 Then Return False

        Dim workTableExtension As TableExtension = workTable.TableExtensionList.GetFirstChild(Of TableExtension)
        Dim answerTableExtension As TableExtension = answerTable.TableExtensionList.GetFirstChild(Of TableExtension)
        ' The alternative text is kept in the Office 2010 table element inside the first
        ' TableExtension, not on the main Table.
        Dim workOfficeExcelTable As Office2010.Excel.Table = workTableExtension.GetFirstChild(Of Office2010.Excel.Table)
        Dim answerOfficeExcelTable As Office2010.Excel.Table = answerTableExtension.GetFirstChild(Of Office2010.Excel.Table)

        If workOfficeExcelTable Is Nothing Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workOfficeExcelTable.AltText, answerOfficeExcelTable.AltText) Then Return False

        Return True

    End Function

#End Region

#Region "入力規則"

#Region "条件付き書式"

    ''' <summary>
    ''' 複数の条件付き書式の優先順位の一致を確認する
    ''' </summary>
    ''' <param name="sheetIndex">ワークシートのインデックス番号</param>
    ''' <param name="answerSheetIndex">回答ワークシートのインデックス番号</param>
    ''' <returns>True-一致、False-不一致</returns>
    Protected Function IsSameConditionalFormattingPriority(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean

        ' Sorting by the sqref text pairs blocks by the range they cover instead of by document
        ' order. For example, blocks for "C1:C5" and "A1:A5" in either order both come out as
        ' A1:A5 then C1:C5.
        Dim _workConditionalFormattings =
            WorkDocument.GetConditionalFormattings(sheetIndex).
            OrderBy(Function(cf) cf.SequenceOfReferences.InnerText)
        Dim _answerConditionalFormattings =
            AnswerDocument.GetConditionalFormattings(answerSheetIndex).
            OrderBy(Function(cf) cf.SequenceOfReferences.InnerText)

        If _workConditionalFormattings.Count <> _answerConditionalFormattings.Count Then Return False

        For i As Integer = 0 To _workConditionalFormattings.Count - 1

            Dim _workCf As ConditionalFormatting = _workConditionalFormattings(i)
            Dim _ansCf As ConditionalFormatting = _answerConditionalFormattings(i)

            ' After sorting, a different range at the same position means one side has a block the
            ' other lacks.
            If Not _workCf.SequenceOfReferences.InnerText.Equals(_ansCf.SequenceOfReferences.InnerText) Then Return False

            ' Rules inside each block are ordered by Priority. This needs every rule to have a
            ' Priority value.
            Dim _workCfRules = _workCf.Elements(Of ConditionalFormattingRule).
                         OrderBy(Function(cfr) cfr.Priority.Value)
            Dim _answerCfRules = _ansCf.Elements(Of ConditionalFormattingRule).
                                 OrderBy(Function(cfr) cfr.Priority.Value)

            If _workCfRules.Count <> _answerCfRules.Count Then Return False

            For j As Integer = 0 To _workCfRules.Count - 1

                Dim _workRule As ConditionalFormattingRule = _workCfRules(j)
                Dim _ansRule As ConditionalFormattingRule = _answerCfRules(j)

                ' Only priority and rule type are compared here. Formulas and formats are not
                ' checked by this method.
                If Not IsSameVal_OpenXmlSimpleType(_workRule.Priority, _ansRule.Priority) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(_workRule.Type, _ansRule.Type) Then Return False

            Next

        Next

        Return True

    End Function

    ''' <summary>
    ''' 条件付き書式の一致を確認する
    ''' </summary>
    ''' <param name="sheetIndex">ワークシートのインデックス番号</param>
    ''' <param name="address">基準セル</param>
    ''' <param name="expectedExpressionList">期待する数式のリスト</param>
    ''' <returns>True-一致、False-不一致</returns>
    Protected Function IsSameConditionalFormatting(ByVal sheetIndex As Integer,
                                                        ByVal address As String,
                                                        Optional ByVal expectedExpressionList As List(Of String) = Nothing) As Boolean

        ' The answer sheet index passed to the overload is the same sheet index used for the work
        ' document.
        Return IsSameConditionalFormatting(sheetIndex, address, sheetIndex, expectedExpressionList)

    End Function

#End Region

#End Region

End Class
