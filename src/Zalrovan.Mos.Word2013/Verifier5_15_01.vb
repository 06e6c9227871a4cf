' Compares the column grid of the first table in the work document with the first table in the
' answer document. The number of gridCol entries must match, and each column width must match its
' answer counterpart. The width comparison passes 50 as an extra argument to the base-class
' comparison.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' 5_15_01問題の検証クラス
''' </summary>
''' <remarks></remarks>
Public Class Verifier5_15_01
    Inherits AbstractWordprocessingDocumentVerifier


    Protected Overrides Function VerifyInner() As Boolean

        ' At least one table is enough here, unlike checks that demand exactly one table; only the
        ' first table is examined.
        If Me.WorkDocument.GetTables().Count = 0 Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables().FirstOrDefault()
        Dim answerTable = Me.AnswerDocument.GetTables.FirstOrDefault
        Dim workGrid = workTable.Elements(Of TableGrid).FirstOrDefault
        Dim answerGrid = answerTable.Elements(Of TableGrid).FirstOrDefault

        ' 列数の確認
        If workGrid.Elements(Of GridColumn).Count() <> answerGrid.Elements(Of GridColumn).Count() Then
            Return False
        End If

        For i As Integer = 0 To answerGrid.Elements(Of GridColumn).Count - 1
            ' gridCol widths are string attributes measured in twentieths of a point, compared
            ' column by column in document order.
            If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workGrid.Elements(Of GridColumn)(i).Width, answerGrid.Elements(Of GridColumn)(i).Width, 50) Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
