' Checks only two things: that the last run of the paragraph containing TargetText holds exactly
' one drawing, and that the drawing's picture name equals the name of the drawing in the answer
' document's matching paragraph. Position, wrap and styling are not examined.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Pictures
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_24_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const TargetText As String = "睡眠時間"

    Protected Overloads Overrides Function VerifyInner() As Boolean
        Dim targetPar = WorkDocument.GetParagraph(TargetText, False, True, True)
        If targetPar Is Nothing Then
            Return False
        End If

        Dim run1 = targetPar.Elements(Of Wordprocessing.Run)().LastOrDefault()
        If run1 Is Nothing Then
            Return False
        End If
        Dim drwList1 = run1.Elements(Of Drawing)()
        ' A run with zero drawings or several drawings fails, which also keeps the index below
        ' within range.
        If drwList1.Count() <> 1 Then
            Return False
        End If
        Dim drw1 = drwList1(0)

        Dim targetPar2 = AnswerDocument.GetParagraph(TargetText, False, True, True)
        Dim run2 = targetPar2.Elements(Of Wordprocessing.Run)().LastOrDefault()
        ' The answer side takes the first drawing of its last run without counting them.
        Dim drw2 = run2.Elements(Of Drawing)().FirstOrDefault()

        Dim nsPr = drw1.Descendants(Of Pictures.NonVisualDrawingProperties)().FirstOrDefault()
        If nsPr Is Nothing Then
            Return False
        End If
        Dim nsPr2 = drw2.Descendants(Of Pictures.NonVisualDrawingProperties)().FirstOrDefault()

        If Not IsSameVal_OpenXmlSimpleType(nsPr.Name, nsPr2.Name) Then
            Return False
        End If

        Return True
    End Function

End Class
