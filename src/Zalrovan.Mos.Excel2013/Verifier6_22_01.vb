' Verifies a cell-merge task on one sheet in two modes that share the same sheet lookup. The
' normal check requires the four row merges D13:E13 to D16:E16 to exist, then compares cell
' borders with the answer over A13:D16. The mistake check fails as soon as either neighbouring
' row, D12:E12 or D17:E17, is found merged. A work sheet that cannot be found makes both return
' False.
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core

''' <summary>
''' Verifier_6_22_01クラス
''' </summary>
Public Class Verifier6_22_01
    Inherits AbstractSpreadsheetVerifier

    Private Const TargetSheetName As String = "優勝集計"

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' 間違った点
        '   セルの結合をしていない
        ' (注意点)
        '   作業ファイルと模範解答データをすり替えて実行され、
        '   テンプレートに結合があった場合
        '   模範解答データに対しては作業ファイルとして判断し
        '   結合がない場合は誤り課題として判断してよい

        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        ' A negative index means the sheet was not found, so GetMergeCell is never called with it.
        If WorkSheetIndex < 0 Then
            Return False
        End If

        ' 6.22_01_ｾﾙの結合の値チェック
        '  指定されていない範囲に結合されていない
        For Each RangeString As String In New String() {"D12:E12", "D17:E17"}

            If WorkDocument.GetMergeCell(WorkSheetIndex, RangeString) IsNot Nothing Then
                Return False
            End If

        Next

        Return True
    End Function
    Protected Overrides Function VerifyInner() As Boolean
        ' 正誤確認
        '   セルの結合をしている
        ' (注意点)
        '   作業ファイルと模範解答データをすり替えて実行され、
        '   テンプレートに結合があった場合
        '   模範解答データに対しては作業ファイルとして判断し
        '   結合がない場合は誤り課題として判断してよい

        Dim WorkSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim AnswerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        If WorkSheetIndex < 0 Then
            Return False
        End If

        ' 6.22_01_ｾﾙの結合の値チェック
        Dim mergedCell As MergeCell
        ' ・指定されたセルに結合されている
        For Each RangeString As String In New String() _
            {"D13:E13", _
             "D14:E14", _
             "D15:E15", _
             "D16:E16"}

            ' Every one of the four ranges must come back as a merge. One missing row is enough to
            ' fail.
            mergedCell = WorkDocument.GetMergeCell(WorkSheetIndex, RangeString)
            If mergedCell Is Nothing Then
                Return False
            End If
        Next

        ' ・罫線位置が同じである
        ' テンプレートに罫線が引かれているため、書式の値チェックを削除
        For rowNumber As Integer = 13 To 16
            ' Rows 13 to 16 across columns A to D give 16 cells. Each cell is compared with the
            ' same cell on the answer sheet, and the first difference fails.
            For columnNumber As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("D")

                If IsSameCellBorder(WorkSheetIndex, rowNumber, columnNumber, AnswerSheetIndex) = False Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function
End Class
