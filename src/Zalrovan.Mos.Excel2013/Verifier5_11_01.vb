' Compares text cells on one named sheet between the work document and the answer document, and
' each method returns False at the first cell that differs. VerifyInner covers A1, D3 to G3, A24,
' A25 and A27 to C27. VerifyInnerMistake covers the neighbouring rows that VerifyInner leaves out:
' A2 to G2, A26 to C26 and A28 to C28. Both methods look up the sheet index in each document on
' their own and pass SheetIndexType.Document to every comparison.
Imports Zalrovan.Mos.Core

''' <summary>
''' 判定クラス　大問5 1問目
''' </summary>
Public Class Verifier5_11_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Both overrides look up the sheet by this same name in the work document and in the answer
    ''' document.
    ''' </summary>
    Private Const TargetSheetName As String = "修了テスト成績"

    Protected Overrides Function VerifyInner() As Boolean

        ' The index is looked up in each document separately, so the sheet may sit at a different
        ' position in the work file than in the answer file; both indexes go together into every
        ' comparison.
        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '* セル「A1」の文字列があっていること
        If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 1, "A", AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
            Return False
        End If

        '* セル「D3」〜「G3」の文字列があっていること
        For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("D") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 3, column, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
                Return False
            End If
        Next

        '* セル「A24」の文字列があっていること
        If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 24, "A", AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
            Return False
        End If

        '* セル「A25」の文字列があっていること
        If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 25, "A", AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
            Return False
        End If

        '* セル範囲「A27」〜「C27」の文字列があっていること
        For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("C")
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 27, column, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
                Return False
            End If
        Next

        ' Reached only when every listed cell matched.
        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim workSheetIndex As Integer = WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = AnswerDocument.GetSheetIndex(TargetSheetName)

        '* セル範囲「A2」〜「G2」の文字列があっていること
        For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("G")
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 2, column, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
                Return False
            End If
        Next

        '* セル範囲「A26」〜「C26」の文字列があっていること
        '* セル範囲「A28」〜「C28」の文字列があっていること
        For column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A") To SpreadsheetDocument.GetColumnNumberFromLetter("C")
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 26, column, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
                Return False
            End If
            If Not Me.IsSameString(workSheetIndex, answerSheetIndex, 28, column, AbstractSpreadsheetVerifier.SheetIndexType.Document) Then
                Return False
            End If
        Next

        Return True

    End Function

    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return True
        End Get
    End Property

End Class
