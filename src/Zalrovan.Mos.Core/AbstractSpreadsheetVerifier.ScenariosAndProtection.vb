' Compares pivot data fields, pivot field groups, worksheet scenarios and sheet protection between
' a work spreadsheet and an answer spreadsheet. Every comparison uses the same pattern: both
' absent is a match, a true IsExistEither after that gives False, and then attributes are checked
' one at a time with IsSameVal_OpenXmlSimpleType, returning False at the first difference.
' IsSameScenarios loads each sheet's scenarios from WorkDocument and AnswerDocument by sheet
' index. It hands matched pairs to IsSameScenario, which hands input cells on to IsSameInputCells.
' Number formats are looked up in each document's own styles rather than compared by id.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports System.IO.Compression
Imports DocumentFormat.OpenXml.Packaging

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "OpenXML id の参照先を管理するためにSheet index の種類列挙"
    Public Enum SheetIndexType
        OfficeDocument = 0
        Document = 1
    End Enum
#End Region 'OpenXML id の参照先を管理するためにSheet index の種類列挙

#Region "メソッド"

#Region "ワークシート チェック用"
#Region "データ形式"
    ''' <summary>
    ''' A data field must match on name and source field index. Its number format id is then
    ''' resolved through each document before comparing, so a work id of 164 and an answer id of 170
    ''' still pass when both lead to equal format definitions.
    ''' </summary>
    Protected Function IsSameDataField(ByVal work As DataField, ByVal answer As DataField) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(work, answer) Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Name, answer.Name) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Field, answer.Field) = False Then
            Return False
        ElseIf Me.IsExistEither(work.NumberFormatId, answer.NumberFormatId) Then
            Return False
        Else
            ' Resolution runs only when the answer has an id. A mismatch in whether an id is
            ' present was already turned into False by the IsExistEither check above.
            If answer.NumberFormatId IsNot Nothing Then
                Dim workNumberFmt As NumberingFormat = Me.WorkDocument.GetNumberingFormat(work.NumberFormatId.Value)
                Dim answerNumberFmt As NumberingFormat = Me.AnswerDocument.GetNumberingFormat(answer.NumberFormatId.Value)
                If Me.IsSameNumberingFormat(workNumberFmt, answerNumberFmt) = False Then
                    Return False
                End If
            End If

            Return True
        End If
    End Function
#End Region 'データ形式

#Region "フィールド グループ"
    ''' <summary>
    ''' A field group must match on parent id, both in presence and in value. After that, range
    ''' grouping and discrete group items are each compared only when the answer element contains
    ''' them.
    ''' </summary>
    Protected Function IsSameFieldGroup(ByVal work As FieldGroup, ByVal answer As FieldGroup) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(work, answer) Then
            Return False
        ElseIf Me.IsExistEither(work.ParentId, answer.ParentId) Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.ParentId, answer.ParentId) = False Then
            Return False
        Else
            ' Whether the answer has a RangeProperties child decides if range grouping is checked
            ' at all. When it is, the grouping unit, interval, auto start/end flags and the date
            ' and number bounds are compared attribute by attribute.
            If answer.GetFirstChild(Of RangeProperties)() IsNot Nothing Then
                Dim work_rangeProp As RangeProperties = work.GetFirstChild(Of RangeProperties)()
                Dim answer_rangeProp As RangeProperties = answer.GetFirstChild(Of RangeProperties)()

                If Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.GroupBy, answer_rangeProp.GroupBy) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.GroupInterval, answer_rangeProp.GroupInterval) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.AutoStart, answer_rangeProp.AutoStart) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.AutoEnd, answer_rangeProp.AutoEnd) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.StartDate, answer_rangeProp.StartDate) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.EndDate, answer_rangeProp.EndDate) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.StartNumber, answer_rangeProp.StartNumber) = False Then
                    Return False
                ElseIf Me.IsSameVal_OpenXmlSimpleType(work_rangeProp.EndNum, answer_rangeProp.EndNum) = False Then
                    Return False
                End If
            End If

            If answer.GetFirstChild(Of GroupItems)() IsNot Nothing Then
                Dim work_groupItems As GroupItems = work.GetFirstChild(Of GroupItems)()
                Dim answer_groupItems As GroupItems = answer.GetFirstChild(Of GroupItems)()

                ' The declared count attribute is compared first. Then the actual string items are
                ' compared pairwise in document order, so the same items in a different order give
                ' False.
                If Me.IsSameVal_OpenXmlSimpleType(work_groupItems.Count, answer_groupItems.Count) = False Then
                    Return False
                Else
                    Dim workStringItems As IEnumerable(Of StringItem) = work_groupItems.Elements(Of StringItem)()
                    Dim answerStringItems As IEnumerable(Of StringItem) = answer_groupItems.Elements(Of StringItem)()

                    ' Unequal item totals end the check before the index loop, so
                    ' ElementAtOrDefault always finds an element on both sides inside it.
                    If workStringItems.Count <> answerStringItems.Count Then
                        Return False
                    Else
                        For i As Integer = 0 To answerStringItems.Count - 1
                            If Me.IsSameVal_OpenXmlSimpleType(workStringItems.ElementAtOrDefault(i).Val, answerStringItems.ElementAtOrDefault(i).Val) = False Then
                                Return False
                            End If
                        Next
                    End If

                    ' The answer's declared count must also equal the number of its StringItem
                    ' children. For count="3" with three string items this passes; children of
                    ' other item types are not counted here.
                    If answer_groupItems.Count.Value <> answerStringItems.Count Then
                        Return False
                    End If
                End If
            End If

            Return True
        End If
    End Function
#End Region 'フィールド グループ

#Region "シナリオ"
    ''' <summary>
    ''' Each document gets its own sheet index, so the compared sheet can sit at different positions
    ''' in the work and answer workbooks.
    ''' </summary>
    Protected Function IsSameScenarios(ByVal workSheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        Dim work_scenarios As Scenarios = Me.WorkDocument.GetScenarios(workSheetIndex)
        Dim answer_scenarios As Scenarios = Me.AnswerDocument.GetScenarios(answerSheetIndex)

        If work_scenarios Is Nothing AndAlso answer_scenarios Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(work_scenarios, answer_scenarios) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(work_scenarios.Current, answer_scenarios.Current) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(work_scenarios.Show, answer_scenarios.Show) Then
            Return False
        Else
            Dim workScenarios As IEnumerable(Of Scenario) = work_scenarios.Elements(Of Scenario)()
            Dim answerScenarios As IEnumerable(Of Scenario) = answer_scenarios.Elements(Of Scenario)()

            If workScenarios.Count <> answerScenarios.Count Then
                Return False
            Else
                ' Sorting by name, with a missing name treated as an empty string, makes file
                ' order irrelevant. Work [B, A] and answer [A, B] both become [A, B] and are
                ' compared pairwise, so each pair must then match by name in IsSameScenario.
                workScenarios = workScenarios.OrderBy(Function(s) If(s.Name Is Nothing, String.Empty, s.Name.Value))
                answerScenarios = answerScenarios.OrderBy(Function(s) If(s.Name Is Nothing, String.Empty, s.Name.Value))

                ' Counts are equal at this point, so every index finds a scenario on both sides.
                For i As Integer = 0 To workScenarios.Count - 1
                    Dim work_scenario As Scenario = workScenarios.ElementAtOrDefault(i)
                    Dim answer_scenario As Scenario = answerScenarios.ElementAtOrDefault(i)
                    If IsSameScenario(work_scenario, answer_scenario) = False Then
                        Return False
                    End If
                Next

                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' A single scenario must match on its count, locked and name attributes. Its input cells are
    ''' then compared in order.
    ''' </summary>
    Protected Function IsSameScenario(ByVal work As Scenario, ByVal answer As Scenario) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(work, answer) Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Count, answer.Count) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Locked, answer.Locked) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Name, answer.Name) = False Then
            Return False
        Else
            Dim workInputCellsList As IEnumerable(Of InputCells) = work.Elements(Of InputCells)()
            Dim answerInputCellsList As IEnumerable(Of InputCells) = answer.Elements(Of InputCells)()

            If workInputCellsList.Count <> answerInputCellsList.Count Then
                Return False
            Else
                ' Unlike scenarios, input cells are not sorted. The same cells listed in another
                ' order give False.
                For i As Integer = 0 To workInputCellsList.Count - 1
                    Dim work_inputCells As InputCells = workInputCellsList.ElementAtOrDefault(i)
                    Dim answer_inputCells As InputCells = answerInputCellsList.ElementAtOrDefault(i)
                    If Me.IsSameInputCells(work_inputCells, answer_inputCells) = False Then
                        Return False
                    End If
                Next
            End If

            Return True
        End If
    End Function
#End Region 'シナリオ

#Region "入力値"
    ''' <summary>
    ''' An input cell matches only when its cell reference, undone flag and stored value all match.
    ''' </summary>
    Protected Function IsSameInputCells(ByVal work As InputCells, ByVal answer As InputCells) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(work, answer) Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.CellReference, answer.CellReference) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Undone, answer.Undone) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Val, answer.Val) = False Then
            Return False
        Else
            Return True
        End If
    End Function
#End Region '入力値
#End Region 'ワークシート チェック用

#Region "シート保護"
    ''' <summary>
    ''' Sheet protection is compared on the sheet flag and eleven permission flags covering
    ''' formatting, inserting, deleting, sorting, filtering and pivot tables. Attributes not listed
    ''' here, such as password hashes or SelectLockedCells, have no effect on the result.
    ''' </summary>
    Protected Function IsSameSheetProtection(ByVal work As SheetProtection, ByVal answer As SheetProtection) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(work, answer) Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Sheet, answer.Sheet) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.FormatCells, answer.FormatCells) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.FormatColumns, answer.FormatColumns) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.FormatRows, answer.FormatRows) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.InsertColumns, answer.InsertColumns) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.InsertRows, answer.InsertRows) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.InsertHyperlinks, answer.InsertHyperlinks) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.DeleteColumns, answer.DeleteColumns) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.DeleteRows, answer.DeleteRows) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.Sort, answer.Sort) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.AutoFilter, answer.AutoFilter) = False Then
            Return False
        ElseIf Me.IsSameVal_OpenXmlSimpleType(work.PivotTables, answer.PivotTables) = False Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region 'シート保護

#End Region

End Class
