Imports DocumentFormat.OpenXml
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier2_16_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>
    ''' Runs the same grid and cell text checks as Verifier2_15_01 on the first table, then also
    ''' requires the same table style element.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        'For 完成ファイル
        If Me.WorkDocument.GetTables().Count = 0 Then
            Return False
        End If

        Dim workTable = Me.WorkDocument.GetTables().FirstOrDefault
        Dim answerTable = Me.AnswerDocument.GetTables().FirstOrDefault

        Dim workGrid As TableGrid = workTable.Elements(Of TableGrid)().FirstOrDefault
        Dim answerGrid As TableGrid = answerTable.Elements(Of TableGrid)().FirstOrDefault
        If workGrid.Elements(Of GridColumn).Count <> answerGrid.Elements(Of GridColumn).Count Then
            Return False
        End If

        ' Widths are in twentieths of a point, so 68pt (1360) and 67pt (1340) differ by 20.
        For n = 0 To answerGrid.Elements(Of GridColumn).Count - 1
            'tolerance is 50, famous "68pt and 67pt is pass" pattern
            If Not Me.IsSameVal_OpenXmlSimpleType(workGrid.Elements(Of GridColumn)(n).Width,
                                answerGrid.Elements(Of GridColumn)(n).Width, 50) Then
                Return False
            End If
        Next

        'table each cell values are same?
        Dim workRows = workTable.Elements(Of TableRow)
        Dim answerRows = answerTable.Elements(Of TableRow)
        If workRows.Count <> answerRows.Count Then
            Return False
        End If
        For i = 0 To answerRows.Count - 1
            Dim workCells = workRows(i).Elements(Of TableCell)
            Dim answerCells = answerRows(i).Elements(Of TableCell)
            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For j = 0 To answerCells.Count - 1
                ' Cell text is compared ordinally with formatting ignored, so a case change fails.
                If Not workCells(j).InnerText.Equals(answerCells(j).InnerText) Then
                    Return False
                End If
            Next
        Next

        'table style id must be same.
        Dim workTableStyles = workTable.Descendants(Of TableStyle)
        ' A work table with no style element fails here, before the answer style is read.
        If workTableStyles Is Nothing OrElse workTableStyles.Count = 0 Then
            Return False
        End If

        Dim workTableStyle = workTableStyles.FirstOrDefault

        Dim answerTableStyles = answerTable.Descendants(Of TableStyle)
        'Assume that workTableStyles.Count equals answerTableStyles.Count
        Dim answerTableStyle = answerTableStyles.FirstOrDefault

        ' Only the style element itself is compared; look options such as header row or banding
        ' are not, as the comment below explains.
        If Not Me.IsSameVal_OpenXmlLeafElement(workTableStyle, answerTableStyle) Then
            Return False
        End If

        'table style options and other style options dosen't check due to following reason.
        'result compare these options are too complex and depend on table style id value(verify first and second step).
        'actually these options assumed user defined style initial values, resulting only first and second step is checked.
        'first and second step is checking table style is equal only。if table style id value is wrong, user can modify values simply.
        Return True

    End Function

End Class
