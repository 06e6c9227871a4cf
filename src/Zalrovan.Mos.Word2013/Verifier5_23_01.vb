' Looks up the paragraph containing TargetText and checks the pagination flags on the paragraph
' right after it; the answer document is not consulted. That paragraph must keep widow control and
' must not carry keep-with-next, keep-lines-together or page-break-before.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_23_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const TargetText As String = "マーキング"

    Protected Overloads Overrides Function VerifyInner() As Boolean
        Dim targetPar = WorkDocument.GetParagraph(TargetText, False, False, True)
        If targetPar Is Nothing Then
            Return False
        End If

        Dim pars = WorkDocument.GetParagraphs()
        ' The following paragraph is taken from GetParagraphs by position, so it is the next one
        ' in that list's order.
        Dim index = pars.IndexOf(targetPar)
        Dim nextPar = pars(index + 1)

        'ハイフンで始まる段落に「改ページと行間を保持する」が設定されていないこと
        Dim parPrp1 = nextPar.ParagraphProperties
        If parPrp1 Is Nothing Then
            Return False
        End If

        If parPrp1.Elements(Of WidowControl).Count() = 0 Then
            Return False
        End If
        If parPrp1.Elements(Of KeepNext).Count() = 1 Then
            Return False
        End If
        If parPrp1.Elements(Of KeepLines).Count() = 1 Then
            Return False
        End If
        If parPrp1.Elements(Of PageBreakBefore).Count() = 1 Then
            Return False
        End If

        Return True
    End Function

End Class
