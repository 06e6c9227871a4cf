' Checks the work document's first table against the answer's first table: table justification,
' the number and widths of grid columns, row and per-row cell counts, cell text, that no paragraph
' directly in a work cell sets an explicit justification value, and the table style. Each check
' returns False at the first mismatch, and True comes only from the final style comparison. Grid
' column widths are compared with an extra argument 50 to the comparison helper.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier7_25_01
    Inherits AbstractWordprocessingDocumentVerifier
    Protected Overrides Function VerifyInner() As Boolean
        ' At least one table is required; any tables after the first are ignored.
        If (Me.WorkDocument.GetTables().Count() = 0) Then
            Return False
        End If

        '操作対象の表
        Dim workTable As Table = Me.WorkDocument.GetTables().FirstOrDefault()
        Dim ansTable As Table = Me.AnswerDocument.GetTables().FirstOrDefault()

        '操作対象の表に関する書式比較
        Dim workTableProp As TableProperties = workTable.Elements(Of TableProperties)().FirstOrDefault()

        ' Missing table properties or a missing justification element on the work table fails; the
        ' justification is then compared as a whole leaf element by the base-class helper.
        If (workTableProp Is Nothing) Then
            Return False
        Else
            '回答の表項目を全て選択し、書式を比較する
            Dim ansTableProp As TableProperties = ansTable.Elements(Of TableProperties)().FirstOrDefault()
            Dim workTableJustification As TableJustification = workTableProp.TableJustification

            If (workTableJustification Is Nothing) Then Return False

            Dim ansTableJustfication As TableJustification = ansTableProp.TableJustification

            If (Not (Me.IsSameVal_OpenXmlLeafElement(workTableJustification, ansTableJustfication))) Then Return False
        End If

        Dim workTableGrid As TableGrid = workTable.Elements(Of TableGrid)().FirstOrDefault()
        Dim ansTableGrid As TableGrid = ansTable.Elements(Of TableGrid)().FirstOrDefault()

        '列幅   
        '列数の比較
        If (workTableGrid.Elements(Of GridColumn)().Count() <> ansTableGrid.Elements(Of GridColumn)().Count()) Then
            Return False
        End If

        '列幅は0.25ミリ単位誤差を許容
        For iGrid As Integer = 0 To ansTableGrid.Elements(Of GridColumn)().Count() - 1
            ' The GridColumn sequences are enumerated again on each iteration, so each
            ' ElementAtOrDefault call walks the grid from its first column.
            If (Not IsSameVal_OpenXmlSimpleType(workTableGrid.Elements(Of GridColumn)().ElementAtOrDefault(iGrid).Width, ansTableGrid.Elements(Of GridColumn)().ElementAtOrDefault(iGrid).Width, 50)) Then
                Return False
            End If
        Next

        Dim workRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim ansRows As IEnumerable(Of TableRow) = ansTable.Elements(Of TableRow)()

        '行数の比較
        If (workRows.Count() <> ansRows.Count()) Then
            Return False
        End If

        '行/セルごとの比較
        For iRow As Integer = 0 To ansRows.Count() - 1
            Dim workCells As IEnumerable(Of TableCell) = workRows.ElementAtOrDefault(iRow).Elements(Of TableCell)()
            Dim ansCells As IEnumerable(Of TableCell) = ansRows.ElementAtOrDefault(iRow).Elements(Of TableCell)()

            If (workCells.Count() <> ansCells.Count()) Then
                Return False
            End If

            For iCell As Integer = 0 To ansCells.Count() - 1
                Dim workCell As TableCell = workCells.ElementAtOrDefault(iCell)
                Dim ansCell As TableCell = ansCells.ElementAtOrDefault(iCell)

                'セル値
                If (Not (workCell.InnerText.Equals(ansCell.InnerText))) Then
                    Return False
                End If

                'セル内段落書式
                For Each para As Paragraph In workCell.Elements(Of Paragraph)()
                    ' The empty branches let a paragraph pass when it has no properties, no
                    ' justification element or a justification without a value; any explicit
                    ' justification value fails, whatever it is. Example: a paragraph with jc set
                    ' to center fails, one with no jc element passes.
                    If (para.ParagraphProperties Is Nothing) Then
                    ElseIf (para.ParagraphProperties.Justification Is Nothing) Then
                    ElseIf (para.ParagraphProperties.Justification.Val Is Nothing) Then
                    Else
                        Return False
                    End If
                Next
            Next
        Next

        'テーブルスタイル
        Dim WorkTableStyles As IEnumerable(Of TableStyle) = workTable.Descendants(Of TableStyle)()

        ' Descendants searches the whole table subtree and returns a sequence rather than Nothing,
        ' so the Count() = 0 test is what rejects a table with no style reference.
        If (WorkTableStyles Is Nothing OrElse WorkTableStyles.Count() = 0) Then
            Return False
        Else
            Dim workTableStyle As TableStyle = WorkTableStyles.FirstOrDefault()

            Dim ansTableStyles As IEnumerable(Of TableStyle) = ansTable.Descendants(Of TableStyle)()
            Dim ansTableStyle As TableStyle = ansTableStyles.FirstOrDefault()

            ' Only the first style reference found in each table is compared, as a whole leaf
            ' element.
            If (Not (IsSameVal_OpenXmlLeafElement(workTableStyle, ansTableStyle))) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

End Class
