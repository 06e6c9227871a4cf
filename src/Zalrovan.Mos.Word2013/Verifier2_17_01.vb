' Checks only the column layout of the first table. The work and answer grids must have the same
' column count, and each work column width must match the answer column at the same position
' within a tolerance of 50 twentieths of a point. Cell contents are not compared.
Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier2_17_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean
        'For 完成ファイル
        If Me.WorkDocument.GetTables().Count = 0 Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables().FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables().FirstOrDefault

        Dim workGrid As TableGrid = workTable.Elements(Of TableGrid)().FirstOrDefault
        Dim answerGrid As TableGrid = answerTable.Elements(Of TableGrid)().FirstOrDefault
        ' Columns are paired by position, so an extra or missing column fails here before any
        ' width is compared.
        If workGrid.Elements(Of GridColumn).Count <> answerGrid.Elements(Of GridColumn).Count Then
            Return False
        End If

        For n = 0 To answerGrid.Elements(Of GridColumn).Count - 1
            'tolerance is 50, famous "68pt and 67pt is pass" pattern
            If Not Me.IsSameVal_OpenXmlSimpleType(workGrid.Elements(Of GridColumn)(n).Width,
                                answerGrid.Elements(Of GridColumn)(n).Width, 50) Then
                Return False
            End If
        Next

        Return True

    End Function
End Class
