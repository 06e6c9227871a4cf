' Scans every table and accepts the document as soon as one table satisfies all conditions. The
' table needs a seven-column grid, a tblStyle whose resolved style name equals TargetStyleName,
' and a tblLook with the first column off, the header row on, and banded rows not switched off. A
' table failing any check is skipped with Continue For. Flag is set True only just before Exit
' For, so it is True only when some table passed and stays False when there are no tables.
Imports Zalrovan.Mos.Core

Imports W = DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetStyleName As String = "List Table 4 Accent 3"

    Protected Overrides Function VerifyInner() As Boolean

        Dim Flag As Boolean
        ' Get tables.
        For Each [table] As W.Table In WorkDocument.GetTables()

            Flag = False

            ' Only the first tblGrid is used; its gridCol count must be exactly seven.
            Dim tableGrid As W.TableGrid = [table].Elements(Of W.TableGrid)().First
            If tableGrid Is Nothing Then
                Continue For
            End If

            Dim gridColCount As Integer = tableGrid.Elements(Of W.GridColumn)().Count()
            If gridColCount <> 7 Then
                Continue For
            End If

            Dim tableProps As W.TableProperties = [table].Elements(Of W.TableProperties).FirstOrDefault
            If tableProps Is Nothing Then
                Continue For
            End If

            Dim tableStyle As W.TableStyle = tableProps.TableStyle
            If tableStyle Is Nothing Then
                Continue For
            End If

            Dim tableLook As W.TableLook = tableProps.TableLook
            If tableLook Is Nothing Then
                Continue For
            End If

            ' The referenced style id is resolved so that its display name, not its id, is
            ' compared.
            Dim style As W.Style = WorkDocument.GetStyle(tableStyle, Nothing)
            If style Is Nothing Then
                Continue For
            End If

            If Not TargetStyleName.Equals(style.StyleName.Val.InnerText) Then
                Continue For
            End If

            If tableLook.FirstColumn.Value = True Then
                Continue For
            End If

            If Not tableLook.FirstRow.Value = True Then
                Continue For
            End If

            ' NoHorizontalBand False means banded rows remain enabled.
            If tableLook.NoHorizontalBand.Value = True Then
                Continue For
            End If

            Flag = True

            Exit For

        Next

        Return Flag
    End Function
End Class
