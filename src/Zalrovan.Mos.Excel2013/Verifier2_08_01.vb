Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier.SheetIndexType
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' Checks the merged heading row: the exact merge, the named heading style, alignment matching the
''' answer, and standard style kept in the neighbouring cells.
''' </summary>
Public Class Verifier2_08_01
    Inherits AbstractSpreadsheetVerifier

    Private Const 見出しStyleName As String = "見出し 1"
    Private Const TargetSheetName As String = "売上記録"

    Protected Overrides Function VerifyInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Is set same cellstyles?
        Dim resultSet1 As Boolean = IsValidCellStyle(1, "A", 1, "H")
        If resultSet1 = False Then Return False
        ' Is set same cell styles?
        Dim resultSet2 As Boolean = WorkDocument.IsStandardCellStyle(worksheetIndex1, 2, "A")
        ' A2 and the column right after the merge must keep the standard style, so a heading style
        ' spread past the merged range fails.
        If resultSet2 = False Then Return False
        ' Is set same cell styles?
        Dim resultSet3 As Boolean = WorkDocument.IsStandardCellStyle(worksheetIndex1, 1, "I")
        If resultSet3 = False Then Return False

        Return True
    End Function

    ''' <summary> 
    ''' 実務問題用の検証を実施します
    ''' </summary> 
    Protected Overrides Function VerifyRealInner() As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Is set same cellstyles?
        Dim resultSet1 As Boolean = IsValidCellStyle(1, "A", 1, "J")
        ' The real-exam merge runs to J, so the neighbour checked below is K rather than I.
        If resultSet1 = False Then Return False
        ' Is set same cell styles?
        Dim resultSet2 As Boolean = WorkDocument.IsStandardCellStyle(worksheetIndex1, 2, "A")
        If resultSet2 = False Then Return False
        ' Is set same cell styles?
        Dim resultSet3 As Boolean = WorkDocument.IsStandardCellStyle(worksheetIndex1, 1, "K")
        If resultSet3 = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Fails unless the address given is exactly one merged range. Each column in the range is then
    ''' checked on row 1 for style name and alignment.
    ''' </summary>
    Private Function IsValidCellStyle(ByVal row As Integer, ByVal colLetter As String, ByVal row2 As Integer, ByVal colLetter2 As String) As Boolean
        Dim worksheetIndex1 As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim worksheetIndex2 As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' Is merged?
        Dim mergedCell As MergeCell = WorkDocument.GetMergeCell(worksheetIndex1, String.Format("{0}{1}:{2}{3}", colLetter, row, colLetter2, row2))
        ' The merge must match the address exactly, e.g. "A1:H1". A wider or narrower merge is not
        ' found and fails.
        If mergedCell Is Nothing Then Return False

        Dim beginColNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(colLetter)
        Dim endColNo As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(colLetter2)
        For colNo As Integer = beginColNo To endColNo
            Dim cellstyle As CellStyle = WorkDocument.GetCellStyle(worksheetIndex1, 1, colNo)
            ' A missing style record, a missing name, or any name other than 見出しStyleName fails.
            If cellstyle Is Nothing OrElse cellstyle.Name Is Nothing OrElse cellstyle.Name.HasValue = False OrElse cellstyle.Name.Value.Equals(見出しStyleName) = False Then Return False

            ' Do you have any problems with cell styles?
            ' Do you have any problems with horizontal or vertical alignment??
            If Me.IsSameCellAlignment_NoApplyAlignment(worksheetIndex1, 1, colNo, worksheetIndex2) = False Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Compares alignment with the answer. When only one side has a cell format, this passes only
    ''' if the other side does not apply alignment.
    ''' </summary>
    Private Function IsSameCellAlignment_NoApplyAlignment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' -1 means the sheet name was not found in that workbook.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False

        Dim target As CellFormat = WorkDocument.GetCellFormat(sheetIndex, row, col)
        Dim answer As CellFormat = AnswerDocument.GetCellFormat(answerSheetIndex, row, col)

        ' With no cell format on either side, both use the default alignment.
        If target Is Nothing AndAlso answer Is Nothing Then Return True

        If IsExistEither(target, answer) Then
            If target Is Nothing AndAlso (answer.ApplyAlignment Is Nothing OrElse answer.ApplyAlignment.Value = False) Then
                Return True
            ElseIf answer Is Nothing AndAlso (target.ApplyAlignment Is Nothing OrElse target.ApplyAlignment.Value = False) Then
                Return True
            Else
                Return False
            End If
        End If

        If IsSameAlignment(target.Alignment, answer.Alignment) = False Then Return False

        Return True
    End Function
End Class
