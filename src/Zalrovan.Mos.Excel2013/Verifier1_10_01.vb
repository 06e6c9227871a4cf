' Compares the formulas in I4:I17 of sheet index 1 between the work and answer documents after
' removing spaces. VerifyInnerMistake additionally requires cell I18 to hold the same string as
' the answer.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.TestMode
Imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
Imports Zalrovan.Mos.Core.SpreadsheetDocument

Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

''' <summary>
''' 「1-10-01」の解答パターンをチェックするロジック
''' </summary>
Public Class Verifier1_10_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' Used both for Worksheet() on the office documents and for IsSameString.
    ''' </summary>
    Private Const SheetIndex As Integer = 1

    ''' <summary>
    ''' 正解レポートに対して不正解の操作がされているかチェックするかどうかを示すフラグを取得する
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean

        Dim iColumn As Integer = XLHelper.GetColumnNumberFromLetter("I")
        For iRow As Integer = 4 To 17
            ' Replacing Space(1) drops every ordinary space, so "=SUM(F4, H4)" and "=SUM(F4,H4)"
            ' compare equal. Differences in letter case still fail.
            Dim sColumnV1 As String = WorkOfficeDocument.Worksheet(SheetIndex).Cell(iRow, iColumn).FormulaA1.Replace(Space(1), String.Empty)
            Dim sColumnV2 As String = AnswerOfficeDocument.Worksheet(SheetIndex).Cell(iRow, iColumn).FormulaA1.Replace(Space(1), String.Empty)

            If Not sColumnV1.Equals(sColumnV2) Then
                Return False
            End If
        Next

        Return True
    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean
        If Not IsSameString(SheetIndex, 18, "I", SheetIndexType.OfficeDocument) Then
            Return False
        End If

        Return True

    End Function

End Class
