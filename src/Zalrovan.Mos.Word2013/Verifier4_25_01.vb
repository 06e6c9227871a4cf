' Checks that the top-level paragraph containing TargetText is followed by a table, and that the
' table's tblStyle resolves through WorkDocument.GetStyle to a style definition. VerifyInner
' requires the table to be the very next body element and the resolved style name to equal
' TargetStyleName. VerifyRealInner tolerates one element between the paragraph and the table. It
' does not compare the style name; instead it requires a seven-column grid and an Accent1 theme
' color on the paragraph mark of the first cell of the first row. Both methods return False at the
' first failing step.
Imports Zalrovan.Mos.Core

Imports W = DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_25_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "バザーの準備で集まるのは"
    ''' <summary>
    ''' Compared with the StyleName of the resolved style definition, not with the style id that the
    ''' table references.
    ''' </summary>
    Private Const TargetStyleName As String = "カレンダー 2"

    ''' <summary>
    ''' 正常ケース (1)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 指定された段落オブジェクトを取得します。
        Dim targetPara As W.Paragraph = WorkDocument.GetParagraph(TargetText, True, False, True)

        ' IndexOf is taken over the direct children of Body, so a paragraph nested in a table cell
        ' gives a negative index and is rejected.
        Dim targetIndex As Integer = WorkDocument.Body.ChildElements.IndexOf(targetPara)
        If targetIndex < 0 Then
            Return False
        End If
        ' The table must be the immediate next sibling; an empty paragraph between the text and
        ' the table fails this check.
        Dim nextElement As DocumentFormat.OpenXml.OpenXmlElement = WorkDocument.Body.ChildElements(targetIndex + 1)
        If Not TypeOf nextElement Is W.Table Then
            Return False
        End If

        Dim [table] As W.Table = DirectCast(nextElement, W.Table)

        ' Only the first tblPr of the table is examined.
        Dim tblProps As W.TableProperties = [table].Elements(Of W.TableProperties)().FirstOrDefault()
        If tblProps Is Nothing Then
            Return False
        End If

        Dim tableStyle As W.TableStyle = tblProps.TableStyle
        If tableStyle Is Nothing Then
            Return False
        End If

        ' The style id stored in tblStyle is resolved to its definition so that the display name
        ' can be compared below.
        Dim style As W.Style = WorkDocument.GetStyle(tableStyle, Nothing)
        If style Is Nothing Then
            Return False
        End If

        ' String.Equals here is ordinal and case-sensitive.
        If Not TargetStyleName.Equals(style.StyleName.Val.InnerText) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 模範解答ケース (1.1)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' 指定された段落オブジェクトを取得します。
        Dim targetPara As W.Paragraph = WorkDocument.GetParagraph(TargetText, True, False, True)

        Dim targetIndex As Integer = WorkDocument.Body.ChildElements.IndexOf(targetPara)
        If targetIndex < 0 Then
            Return False
        End If
        Dim nextElement As DocumentFormat.OpenXml.OpenXmlElement = WorkDocument.Body.ChildElements(targetIndex + 1)
        If Not TypeOf nextElement Is W.Table Then
            ' バザー終了後に感想を各自ノートに記入し、
            ' その下にデータを挿入する可能性も考慮しておく
            nextElement = WorkDocument.Body.ChildElements(targetIndex + 2)
            ' Only one intervening element is tolerated: with the paragraph at index 5, a table at
            ' 6 or 7 passes, but a table at 8 fails.
            If Not TypeOf nextElement Is W.Table Then
                Return False
            End If
        End If

        Dim [table] As W.Table = DirectCast(nextElement, W.Table)

        Dim tblProps As W.TableProperties = [table].Elements(Of W.TableProperties)().FirstOrDefault()
        If tblProps Is Nothing Then
            Return False
        End If

        Dim tableStyle As W.TableStyle = tblProps.TableStyle
        If tableStyle Is Nothing Then
            Return False
        End If

        Dim style As W.Style = WorkDocument.GetStyle(tableStyle, Nothing)
        If style Is Nothing Then
            Return False
        End If

        Dim tableGrid As W.TableGrid = [table].Elements(Of W.TableGrid)().FirstOrDefault()
        If tableGrid Is Nothing Then
            Return False
        End If
        ' The grid must declare exactly seven gridCol entries, whatever the widths.
        Dim gridColCount As Integer = tableGrid.Elements(Of W.GridColumn)().Count()
        If gridColCount <> 7 Then
            Return False
        End If

        ' Only the first row is inspected.
        Dim row As W.TableRow = [table].Elements(Of W.TableRow)().FirstOrDefault()
        If row Is Nothing Then
            Return False
        End If

        ' A cell : Group
        Dim cell0 As W.TableCell = row.Elements(Of W.TableCell)().FirstOrDefault()
        If cell0 Is Nothing Then
            Return False
        End If

        ' Descendants returns the first pPr anywhere in the cell, which is normally that of the
        ' cell's first paragraph.
        Dim p0 As W.ParagraphProperties = cell0.Descendants(Of W.ParagraphProperties)().FirstOrDefault()
        If p0 Is Nothing Then
            Return False
        End If
        ' The color is read from the paragraph-mark run properties, not from the runs holding the
        ' text.
        Dim endMarkProps As W.ParagraphMarkRunProperties = p0.ParagraphMarkRunProperties
        If endMarkProps Is Nothing Then
            Return False
        End If
        Dim endMarkColor As W.Color = endMarkProps.Elements(Of W.Color).FirstOrDefault
        If endMarkColor Is Nothing Then
            Return False
        End If
        ' A theme color attribute is required; a plain RGB value alone does not satisfy this.
        If endMarkColor.ThemeColor.Value <> W.ThemeColorValues.Accent1 Then
            Return False
        End If

        Return True
    End Function

End Class
