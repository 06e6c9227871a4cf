' Accepts the document when at least one table holds expected text in two fixed cells. The cell at
' the third row, second column must contain a paragraph "1" directly followed by a paragraph
' starting with a given word. The cell at the seventh row, fourth column must contain "31"
' followed in the same way. VerifyTableContents gathers each cell's non-empty paragraphs into
' lines and searches for that two-line sequence.
Imports Zalrovan.Mos.Core

Imports W = DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_27_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim Flag As Boolean

        For Each [table] As W.Table In WorkDocument.GetTables()

            ' Verify contents of the col#1 in the row#3
            If Not VerifyTableContents([table]) Then
                Continue For
            End If

            ' There is no Exit For; once True, later tables that fail do not reset Flag.
            Flag = True

        Next

        Return Flag

    End Function

    Private Function VerifyTableContents([table] As W.Table) As Boolean

        ' Get content
        Dim tr As W.TableRow = [table].Elements(Of W.TableRow)().ElementAtOrDefault(2)
        If tr Is Nothing Then
            Return False
        End If
        Dim tc As W.TableCell = tr.Elements(Of W.TableCell)().ElementAtOrDefault(1)
        If tc Is Nothing Then
            Return False
        End If

        Dim contentBuilder As New System.Text.StringBuilder()
        ' Only direct child paragraphs are read, and empty ones are skipped, so a blank line
        ' between the two texts does not break their adjacency.
        For Each para As W.Paragraph In tc.Elements(Of W.Paragraph)()
            If String.IsNullOrEmpty(para.InnerText) Then
                Continue For
            End If
            ' AppendLine uses Environment.NewLine, which the CR LF in the search string assumes.
            ' Paragraphs "1", "" and "開始X" yield "1\r\n開始X\r\n", which contains the sequence.
            contentBuilder.AppendLine(para.InnerText)
        Next

        If Not contentBuilder.ToString().Contains("1" & ControlChars.Cr & ControlChars.Lf & "開始") Then
            Return False
        End If

        ' Get content
        Dim tr2 As W.TableRow = [table].Elements(Of W.TableRow)().ElementAtOrDefault(6)
        If tr2 Is Nothing Then
            Return False
        End If
        Dim tc2 As W.TableCell = tr2.Elements(Of W.TableCell)().ElementAtOrDefault(3)
        If tc2 Is Nothing Then
            Return False
        End If

        Dim contentBuilder2 As New System.Text.StringBuilder()
        For Each para As W.Paragraph In tc2.Elements(Of W.Paragraph)()
            If String.IsNullOrEmpty(para.InnerText) Then
                Continue For
            End If
            contentBuilder2.AppendLine(para.InnerText)
        Next

        If Not contentBuilder2.ToString().Contains("31" & ControlChars.Cr & ControlChars.Lf & "当日") Then
            Return False
        End If

        Return True
    End Function

End Class
