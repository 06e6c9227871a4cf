' Compares a worked spreadsheet against an answer spreadsheet part by part: pivot table location,
' fields, row, column, page and data fields, revision cell changes, chart boolean properties, X14
' colors, border properties and number formats. Each function takes a work object and an answer
' object, counts both missing as a match, and otherwise returns False at the first attribute that
' differs, through the shared IsSameVal_OpenXmlSimpleType and IsExistEither helpers. Each pivot
' function starts from a whole PivotTableDefinition, so a caller can run whichever subset it needs
' in any order. They share no state beyond WorkDocument and AnswerDocument, which resolve number
' format ids and cell formats. Pivot field collections are paired by position once their Count
' attributes agree.
Imports Zalrovan.Mos.Common
Imports DocumentFormat.OpenXml.Spreadsheet
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml
Imports System.Xml.XPath

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' ピボットテーブルの表示位置設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_Location(
           ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition) As Boolean

        'null同士は一致
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then Return True

        ' Past the both-null case, a True from IsExistEither ends the check as a mismatch. The
        ' property reads that follow depend on both definitions being present once it returns
        ' False.
        If (IsExistEither(Of PivotTableDefinition)(workPivotTableDefinition, answerPivotTableDefinition)) Then Return False

        ' Location is the child element holding where the pivot sits on the sheet. Its absence on
        ' both sides counts as a match, just as for the definitions.
        Dim work As Location = workPivotTableDefinition.Location
        Dim answer As Location = answerPivotTableDefinition.Location

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of Location)(work, answer)) Then Return False

        ' Compares the page layout counts and the offsets of the first header row, data row and
        ' data column inside the pivot. Any single differing attribute fails the whole location.
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.ColumnsPerPage, answer.ColumnsPerPage) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.FirstDataColumn, answer.FirstDataColumn) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.FirstDataRow, answer.FirstDataRow) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.FirstHeaderRow, answer.FirstHeaderRow) Then Return False
        ' Reference is the cell range text the pivot occupies, so a pivot moved to a different
        ' range fails here even when every offset agrees.
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.StringValue)(work.Reference, answer.Reference) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.RowPageCount, answer.RowPageCount) Then Return False

        Return True

    End Function

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' ピボットテーブルのフィールド設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_PivotFields(
           ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition,
           Optional isIgnoreFieldItemOrder As Boolean = True) As Boolean

        'null同士は一致
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then Return True

        If (IsExistEither(Of PivotTableDefinition)(workPivotTableDefinition, answerPivotTableDefinition)) Then Return False

        Dim work As PivotFields = workPivotTableDefinition.PivotFields
        Dim answer As PivotFields = answerPivotTableDefinition.PivotFields

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of PivotFields)(work, answer)) Then Return False

        ' The Count attribute is compared, not the number of child elements; the loop below relies
        ' on it to pair fields by position.
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.Count, answer.Count) Then Return False

        Dim workPivotFields As IEnumerable(Of PivotField) = work.Elements(Of PivotField)()
        Dim answerPivotFields As IEnumerable(Of PivotField) = answer.Elements(Of PivotField)()

        ' Pairs work element i with answer element i. Indexing an IEnumerable in Visual Basic goes
        ' through ElementAtOrDefault, so an answer element that does not exist arrives as Nothing
        ' and meets the per-field null checks.
        For i As Integer = 0 To workPivotFields.Count - 1
            ' isIgnoreFieldItemOrder is passed through unchanged, so the choice applies to the
            ' items of every field.
            If Not IsSamePivotTableDefinition_PivotField(workPivotFields(i), answerPivotFields(i), isIgnoreFieldItemOrder) Then Return False
        Next

        Return True

    End Function

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' 各ピボットテーブルの設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_PivotField(
           ByVal work As PivotField, ByVal answer As PivotField, ByVal isIgnoreFieldItemOrder As Boolean) As Boolean

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of PivotField)(work, answer)) Then Return False

        ' ShowAll, Axis and the multiple-selection flag decide whether and where the field
        ' appears. Axis tells row, column, page and data placement apart, so a field moved from
        ' rows to columns fails here.
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.BooleanValue)(work.ShowAll, answer.ShowAll) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.EnumValue(Of PivotTableAxisValues))(work.Axis, answer.Axis) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.BooleanValue)(work.MultipleItemSelectionAllowed, answer.MultipleItemSelectionAllowed) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.NumberFormatId, answer.NumberFormatId) Then Return False
        ' Only when the answer names a format are both ids resolved, each through its own
        ' document's number formats. Equal ids that map to different format codes therefore still
        ' fail in IsSameNumberingFormat.
        If answer.NumberFormatId IsNot Nothing Then
            Dim workNumberingFormat As NumberingFormat = Me.WorkDocument.GetNumberingFormat(work.NumberFormatId.Value)
            Dim answerNumberingFormat As NumberingFormat = Me.AnswerDocument.GetNumberingFormat(answer.NumberFormatId.Value)
            If Not IsSameNumberingFormat(workNumberingFormat, answerNumberingFormat) Then Return False
        End If

        ' Items are compared only when the answer field lists them; work items with no items
        ' element in the answer are not inspected.
        If answer.Items IsNot Nothing Then

            If work.Items Is Nothing Then Return False
            ' Again the Count attribute is compared rather than the element count; the loop below
            ' pairs items by position after sorting.
            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.Items.Count, answer.Items.Count) Then Return False

            Dim workItems As IEnumerable(Of Item) = work.Items.Elements(Of Item)()
            Dim answerItems As IEnumerable(Of Item) = answer.Items.Elements(Of Item)()

            ' Both modes sort by Index and differ only in where items without an Index go. Here
            ' such items get -1 and move to the front, and the stable OrderBy keeps their document
            ' order. Indexes 2, none, 0 become none, 0, 2. CInt throws OverflowException for an
            ' Index above Integer.MaxValue.
            If isIgnoreFieldItemOrder Then
                workItems = workItems.OrderBy(Function(item) If(item.Index IsNot Nothing, CInt(item.Index.Value), -1))
                answerItems = answerItems.OrderBy(Function(item) If(item.Index IsNot Nothing, CInt(item.Index.Value), -1))

            Else
                '順序が一致していない場合はNGにする為、順序が無い場合は対象外の項目が優先で後ろに並ぶようにする
                Dim itemOrderKey As Func(Of Item, Integer) = Function(item) If(item.Index IsNot Nothing, CInt(item.Index.Value), Integer.MaxValue)
                ' Here index-less items get Integer.MaxValue and go to the end, so 2, none, 0
                ' becomes 0, 2, none.
                workItems = workItems.OrderBy(Function(item) itemOrderKey(item))
                answerItems = answerItems.OrderBy(Function(item) itemOrderKey(item))
            End If

            ' After sorting, pairs are compared on hidden state, index and item type. An item
            ' hidden in one file but visible in the other fails at Hidden.
            For i As Integer = 0 To workItems.Count - 1

                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.BooleanValue)(workItems(i).Hidden, answerItems(i).Hidden) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(workItems(i).Index, answerItems(i).Index) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.EnumValue(Of ItemValues))(workItems(i).ItemType, answerItems(i).ItemType) Then Return False

            Next

        End If

        Return True

    End Function

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' ピボットテーブルの行設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_RowFields(
           ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition) As Boolean

        'null同士は一致
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then Return True

        If (IsExistEither(Of PivotTableDefinition)(workPivotTableDefinition, answerPivotTableDefinition)) Then Return False

        Dim work As RowFields = workPivotTableDefinition.RowFields
        Dim answer As RowFields = answerPivotTableDefinition.RowFields

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of RowFields)(work, answer)) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.Count, answer.Count) Then Return False

        Dim workRowFields As IEnumerable(Of Field) = work.Elements(Of Field)()
        Dim answerRowFields As IEnumerable(Of Field) = answer.Elements(Of Field)()

        ' Each Field's Index points at a pivot field by position. Row order matters, so two row
        ' fields swapped between the files fail here.
        For i As Integer = 0 To workRowFields.Count - 1

            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.Int32Value)(workRowFields(i).Index, answerRowFields(i).Index) Then Return False

        Next

        Return True

    End Function

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' ピボットテーブルの列設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_ColumnFields(
           ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition) As Boolean

        'null同士は一致
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then Return True

        If (IsExistEither(Of PivotTableDefinition)(workPivotTableDefinition, answerPivotTableDefinition)) Then Return False

        Dim work As ColumnFields = workPivotTableDefinition.ColumnFields
        Dim answer As ColumnFields = answerPivotTableDefinition.ColumnFields

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of ColumnFields)(work, answer)) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.Count, answer.Count) Then Return False

        Dim workColumnFields As IEnumerable(Of Field) = work.Elements(Of Field)()
        Dim answerColumnFields As IEnumerable(Of Field) = answer.Elements(Of Field)()

        ' Same positional comparison as for row fields; column order is significant.
        For i As Integer = 0 To workColumnFields.Count - 1

            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.Int32Value)(workColumnFields(i).Index, answerColumnFields(i).Index) Then Return False

        Next

        Return True

    End Function

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' ピボットテーブルの定義済みページフィールドの設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_PageFields(
           ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition,
           Optional ByVal isIgnorePageFieldFilter As Boolean = True) As Boolean

        'null同士は一致
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then Return True

        If (IsExistEither(Of PivotTableDefinition)(workPivotTableDefinition, answerPivotTableDefinition)) Then Return False

        Dim work As PageFields = workPivotTableDefinition.PageFields
        Dim answer As PageFields = answerPivotTableDefinition.PageFields

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of PageFields)(work, answer)) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.Count, answer.Count) Then Return False

        Dim workPageFields As IEnumerable(Of PageField) = work.Elements(Of PageField)()
        Dim answerPageFields As IEnumerable(Of PageField) = answer.Elements(Of PageField)()

        ' Field and Hierarchy are compared on every pass. Item, the selected page entry, is
        ' compared only when the caller passes False, since the default is True.
        For i As Integer = 0 To workPageFields.Count - 1
            '定義済みページフィールド項目（データ）が、フィルター中の可能性があるので検証しない
            If Not isIgnorePageFieldFilter Then
                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(workPageFields(i).Item, answerPageFields(i).Item) Then Return False
            End If
            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.Int32Value)(workPageFields(i).Field, answerPageFields(i).Field) Then Return False
            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.Int32Value)(workPageFields(i).Hierarchy, answerPageFields(i).Hierarchy) Then Return False
        Next

        Return True

    End Function

    '''----------------------------------------------------------------------
    ''' <summary>
    ''' ピボットテーブルのデータフィールド設定が同じか
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSamePivotTableDefinition_DataFields(
           ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition) As Boolean

        'null同士は一致
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then Return True

        If (IsExistEither(Of PivotTableDefinition)(workPivotTableDefinition, answerPivotTableDefinition)) Then Return False

        Dim work As DataFields = workPivotTableDefinition.DataFields
        Dim answer As DataFields = answerPivotTableDefinition.DataFields

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of DataFields)(work, answer)) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(work.Count, answer.Count) Then Return False

        Dim workDataFields As IEnumerable(Of DataField) = work.Elements(Of DataField)()
        Dim answerDataFields As IEnumerable(Of DataField) = answer.Elements(Of DataField)()

        ' Each data field pair is delegated to IsSameDataField in document order, so reordered
        ' data fields fail.
        For i As Integer = 0 To workDataFields.Count - 1

            If Not IsSameDataField(workDataFields(i), answerDataFields(i)) Then Return False

        Next

        Return True

    End Function

    ''' <summary>
    ''' Compares the cell changes of two revision logs in order. For each change only the sheet id
    ''' and the old and new cells are checked.
    ''' </summary>
    Protected Function IsSameRevisions(ByVal work As Revisions, ByVal answer As Revisions) As Boolean
        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of Revisions)(work, answer)) Then Return False

        ' Only RevisionCellChange children are collected; other revision kinds under Revisions
        ' take no part in the comparison.
        Dim workRevisionCellChanges As IEnumerable(Of RevisionCellChange) = work.Elements(Of RevisionCellChange)()
        Dim answerRevisionCellChanges As IEnumerable(Of RevisionCellChange) = answer.Elements(Of RevisionCellChange)()

        ' Unlike the pivot checks, this compares the actual element counts, so the positional loop
        ' below pairs sequences of equal length.
        If workRevisionCellChanges.Count <> answerRevisionCellChanges.Count Then Return False

        For i As Integer = 0 To workRevisionCellChanges.Count - 1
            Dim workRevisionCellChange As RevisionCellChange = workRevisionCellChanges(i)
            Dim answerRevisionCellChange As RevisionCellChange = answerRevisionCellChanges(i)

            'シートid
            If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(workRevisionCellChange.SheetId, answerRevisionCellChange.SheetId) Then Return False

            ' The old cell is checked only when the answer records one. A work change carrying an
            ' OldCell while the answer has none still passes this step.
            If answerRevisionCellChange.OldCell IsNot Nothing Then
                If workRevisionCellChange.OldCell Is Nothing Then Return False

                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.StringValue)(workRevisionCellChange.OldCell.CellReference, answerRevisionCellChange.OldCell.CellReference) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.EnumValue(Of DocumentFormat.OpenXml.Spreadsheet.CellValues))(workRevisionCellChange.OldCell.DataType, answerRevisionCellChange.OldCell.DataType) Then Return False

                ' A missing DataType falls back to Number, the cell default, so only inline
                ' strings have their text compared. For other types only the reference and type
                ' are checked. Two old cells with t="inlineStr" and texts "A" and "B" fail, while
                ' two numeric old cells pass whatever their values.
                Select Case If(workRevisionCellChange.OldCell.DataType?.Value, CellValues.Number)
                    '** DataType="inlineStr"の場合 **
                    Case CellValues.InlineString
                        If Not workRevisionCellChange.OldCell.InlineString.Text.Text.Equals(answerRevisionCellChange.OldCell.InlineString.Text.Text) Then Return False

                End Select

            End If

            ' Same checks for the cell as it stands after the change.
            If answerRevisionCellChange.NewCell IsNot Nothing Then
                If workRevisionCellChange.NewCell Is Nothing Then Return False

                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.StringValue)(workRevisionCellChange.NewCell.CellReference, answerRevisionCellChange.NewCell.CellReference) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.EnumValue(Of DocumentFormat.OpenXml.Spreadsheet.CellValues))(workRevisionCellChange.NewCell.DataType, answerRevisionCellChange.NewCell.DataType) Then Return False

                Select Case If(workRevisionCellChange.NewCell.DataType?.Value, CellValues.Number)
                    '** DataType="inlineStr"の場合 **
                    Case CellValues.InlineString
                        If Not workRevisionCellChange.NewCell.InlineString.Text.Text.Equals(answerRevisionCellChange.NewCell.InlineString.Text.Text) Then Return False

                End Select

            End If

        Next

        Return True
    End Function


    '''----------------------------------------------------------------------
    ''' <summary>
    ''' チェック対象のAttribute型（TypeName="CT_BooleanProperty"）のValの値が一致するかチェック
    ''' </summary>
    '''----------------------------------------------------------------------
    Protected Function IsSameBooleanTypeVal(Of T As DocumentFormat.OpenXml.Drawing.Charts.BooleanType)(ByVal arg0 As T, ByVal arg1 As T) As Boolean

        'null同士は一致
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing OrElse arg1 Is Nothing Then Return True

        ' DirectCast drops the generic type so that the private BooleanType overload below is
        ' chosen; T can be any chart element derived from BooleanType.
        Return IsSameVal(DirectCast(arg0, DocumentFormat.OpenXml.Drawing.Charts.BooleanType), DirectCast(arg1, DocumentFormat.OpenXml.Drawing.Charts.BooleanType))

    End Function

    ''' <summary>
    ''' Compares the Val attributes after the null checks; Val is a BooleanValue, so Value yields
    ''' the plain Boolean being compared.
    ''' </summary>
    Private Function IsSameVal(ByVal arg0 As DocumentFormat.OpenXml.Drawing.Charts.BooleanType, ByVal arg1 As DocumentFormat.OpenXml.Drawing.Charts.BooleanType) As Boolean

        'null同士は一致
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then Return True
        If arg0 Is Nothing OrElse arg1 Is Nothing Then Return True
        'null同士は一致
        If arg0.Val Is Nothing AndAlso arg1.Val Is Nothing Then Return True
        If arg0.Val Is Nothing OrElse arg1.Val Is Nothing Then Return True

        'Attributeのvalue値が一致する
        Return arg0.Val.Value = arg1.Val.Value

    End Function

#Region "X14系"

    Private Function IsSameX14ColorType(ByVal work As DocumentFormat.OpenXml.Office2010.Excel.ColorType, ByVal answer As DocumentFormat.OpenXml.Office2010.Excel.ColorType) As Boolean

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If IsExistEither(Of DocumentFormat.OpenXml.Office2010.Excel.ColorType)(work, answer) Then Return False

        ' Every color source must agree: auto, indexed palette, RGB, theme and tint. A theme color
        ' with the same theme but a different tint fails at Tint.
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.BooleanValue)(answer.[Auto], work.[Auto]) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(answer.Indexed, work.Indexed) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.HexBinaryValue)(answer.Rgb, work.Rgb) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.UInt32Value)(answer.Theme, work.Theme) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.DoubleValue)(answer.Tint, work.Tint) Then Return False

        Return True

    End Function

#End Region

#Region "BorderPropertiesTypeの検証"

    ''' <summary>
    ''' Compares the line style and whether a Color element is present on each side; both missing
    ''' counts as a match.
    ''' </summary>
    Private Function IsSameBorderPropertiesType(ByVal work As BorderPropertiesType, ByVal answer As BorderPropertiesType) As Boolean

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If IsExistEither(Of BorderPropertiesType)(work, answer) Then Return False

        '線種
        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.EnumValue(Of BorderStyleValues))(answer.Style, work.Style) Then Return False

        '色
        If IsExistEither(Of DocumentFormat.OpenXml.Spreadsheet.Color)(work.Color, answer.Color) Then Return False

        If answer.Color IsNot Nothing Then
        End If

        Return True

    End Function

#End Region

    ''' <summary>
    ''' Looks up the cell format at the same row and column in both documents while letting the
    ''' sheet index differ, for example work sheet 0 against answer sheet 1. Each cell format is
    ''' then resolved to its number format, so the cells are compared by format code.
    ''' </summary>
    Protected Function IsSameNumberingFormat(ByVal workSheetIndex As Integer, ByVal row As Integer, ByVal column As Integer, ByVal answerSheetIndex As Integer) As Boolean

        Dim workCellFormat As CellFormat = Me.WorkDocument.GetCellFormat(workSheetIndex, row, column)
        Dim answerCellFormat As CellFormat = Me.AnswerDocument.GetCellFormat(answerSheetIndex, row, column)

        'null同士は一致
        If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then Return True

        If (IsExistEither(Of CellFormat)(workCellFormat, answerCellFormat)) Then Return False

        ' Each workbook keeps its own list of custom number formats, so each cell format is
        ' resolved against its own document.
        Dim workNumberingFormat As NumberingFormat = Me.WorkDocument.GetNumberingFormat(workCellFormat)
        Dim answerNumberingFormat As NumberingFormat = Me.AnswerDocument.GetNumberingFormat(answerCellFormat)

        Return Me.IsSameNumberingFormat(workNumberingFormat, answerNumberingFormat)

    End Function

    ''' <summary>
    ''' Only FormatCode is compared, not NumberFormatId, so the same code stored under different ids
    ''' in the two workbooks still matches.
    ''' </summary>
    Protected Function IsSameNumberingFormat(ByVal work As NumberingFormat, ByVal answer As NumberingFormat) As Boolean

        'null同士は一致
        If work Is Nothing AndAlso answer Is Nothing Then Return True

        If (IsExistEither(Of NumberingFormat)(work, answer)) Then Return False

        If Not IsSameVal_OpenXmlSimpleType(Of DocumentFormat.OpenXml.StringValue)(work.FormatCode, answer.FormatCode) Then Return False

        Return True

    End Function

End Class
