' Checks the font size of the "heading 3" style against the answer document. VerifyInner looks up
' the style by name in both documents and requires equal style-level FontSize values. It then
' walks every paragraph that references the style's id and fails if any run inside carries a
' direct FontSize that differs from the answer size.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System

Public Class Verifier1_19_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const StyleName As String = "heading 3"

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetStyle = WorkDocument.GetStyle(StyleName)
        Dim answerStyle = AnswerDocument.GetStyle(StyleName)

        If targetStyle Is Nothing Then Return False

        ' FontSize.Val is a string of half-points that CInt converts, so "28" becomes 28, that is
        ' 14 pt.
        Dim targetFontSize As Integer = CInt(targetStyle.StyleRunProperties.FontSize.Val.Value)
        Dim answerFontSize As Integer = CInt(answerStyle.StyleRunProperties.FontSize.Val.Value)

        If targetFontSize <> answerFontSize Then Return False

        ' Paragraphs are matched by style id, because they reference styles by id rather than by
        ' the name used for the lookup.
        Dim targetParas = WorkDocument.Body.Descendants(Of ParagraphStyleId)().Where(Function(p)
                                                                                         Return p.Val.Value = targetStyle.StyleId.Value
                                                                                     End Function)
        For Each id In targetParas
            Dim p As Paragraph = id.Ancestors(Of Paragraph)().FirstOrDefault
            For Each r As Run In p.Descendants(Of Run)()
                ' Runs without a FontSize pass. Only a direct size that differs from the answer
                ' value fails.
                If 0 < r.Descendants(Of FontSize).Where(Function(f)
                                                            Return CDbl(f.Val.Value) <> answerFontSize
                                                        End Function).Count Then Return False
            Next
        Next
        Return True
    End Function

End Class
