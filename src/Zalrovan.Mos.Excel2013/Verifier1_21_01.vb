' Finds the table on the second worksheet whose name equals that of the answer's first table
' there. It passes only if the two tables cover the same range address, so a correctly named table
' with the wrong extent fails.
Imports Jp.Co.Sbs.OpenXmlLibrary.Excel
Imports Zalrovan.Mos.Core

Public Class Verifier1_21_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        If WorkOfficeDocument.Worksheets.Count < 2 Then
            Return False
        End If

        Dim sameTable As IXLTable = Nothing
        Dim answerTable As IXLTable = AnswerOfficeDocument.Worksheet(2).Table(0)
        For Each workTable As IXLTable In WorkOfficeDocument.Worksheet(2).Tables
            If workTable.Name.Equals(answerTable.Name) Then
                sameTable = workTable
                Exit For
            End If
        Next
        If sameTable Is Nothing Then
            Return False
        End If
        Return (sameTable.RangeAddress.ToString.Equals(answerTable.RangeAddress.ToString))
    End Function
End Class
