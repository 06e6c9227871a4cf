' Checks the replaced text on sheet index 0 by delegating to the base IsSameString overloads.
' VerifyInner makes one call with rows 28 and 33 and columns C and I. VerifyRealInner passes if
' either of two calls succeeds; the second call adds a further sheet, row and column triple, 0, 27
' and D.
Imports DocumentFormat.OpenXml.Presentation
Imports DocumentFormat.OpenXml.Spreadsheet
Imports Zalrovan.Mos.Core


''' <summary>文字列を置換するVerifier</summary>
Public Class Verifier2_03_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' セルの値が適切かを検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （解答用エクセル）
    ''' ・セルの値
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        '        ==================================
        ' 正解：編集すべきセルに文字列がある.
        '        ==================================
        If Not IsSameString(0, 28, "C", 33, "I", SheetIndexType.Document) Then

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' セルの値が適切かを検証する
    ''' </summary>
    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （解答用エクセル）
    ''' ・セルの値
    ''' </remarks>
    Protected Overrides Function VerifyRealInner() As Boolean
        '        ==================================
        ' 正解：立替金の文字列があればよしとする.
        '        ==================================
        If (IsSameString(0, 27, "D", 30, "G", SheetIndexType.Document) OrElse IsSameString(0, 29, "D", 32, "G", 0, 27, "D", SheetIndexType.Document)) Then

            ' OrElse stops after the first successful call, so the second comparison runs only
            ' when the first fails.
            Return True
        End If

        Return False
    End Function
End Class
