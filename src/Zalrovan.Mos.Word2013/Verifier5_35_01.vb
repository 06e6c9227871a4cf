' Checks that the paragraph found by the target text begins with a column break. Only the
' paragraph's first run and that run's first Break element are examined, and the break's type must
' be column.
Imports System.Linq
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier5_35_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' メッセージ "鼻とひげ"。
    ''' </summary>
    ''' <remarks></remarks>
    Private Const TargetText As String = "鼻とひげ"

    ''' <summary>
    ''' 検証規則："5_35_01.段区切りが挿入されていることを検証します。"
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean
        ' ※対象段落の先頭に段区切り
        Dim paragraph As Paragraph = WorkDocument.GetParagraph(TargetText, False, True, True)
        If IsNothing(paragraph) Then
            Return False
        End If

        Dim run As Run = paragraph.Elements(Of Run).FirstOrDefault()
        If IsNothing(run) Then
            Return False
        End If

        ' A Break with no type attribute is rejected, as is a page or line break placed first in
        ' the run.
        Dim breaker As Break = run.Elements(Of Break).FirstOrDefault()
        If breaker Is Nothing OrElse breaker.Type Is Nothing Then
            Return False
        End If

        If Not BreakValues.Column = breaker.Type.Value Then
            Return False
        End If
        Return True
    End Function

End Class
