' Checks a table-of-authorities entry. The paragraph holding the citation must contain a TA field
' whose instruction equals InstrText. The registry value for category 8 must also equal a fixed
' byte array.
Option Strict Off

Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier6_11_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText = "『鉢植えの花入門』 2014年 花畑麗子著より"
    Private Const InstrText = "TA \l ""『鉢植えの花入門』 2014年 花畑麗子著より"" \s ""『鉢植えの花入門』 2014年 花畑麗子著より"" \c 8"

    Protected Overrides Function VerifyInner() As Boolean
        Dim targetParagraph = WorkDocument.GetParagraph(TargetText, False, True, True)

        If targetParagraph Is Nothing Then
            Return False
        End If

        Dim instrBuilder = New System.Text.StringBuilder()
        ' The instruction may be split across several field-code runs, so the pieces are joined in
        ' order and trimmed before the exact comparison.
        For Each fieldCode In targetParagraph.Descendants(Of DocumentFormat.OpenXml.Wordprocessing.FieldCode)()
            instrBuilder.Append(fieldCode.Text)
        Next

        If Not InstrText.Equals(instrBuilder.ToString().Trim()) Then
            Return False
        End If


        ' 「*」記号のレジストリキー
        Dim valueObj = WordRegistry(Of Dictionary(Of String, Integer)).TableOfAuthoritiesCategories.
                GetValuesByRegistry().FirstOrDefault(Function(d) d.Key.Contains("Category 8"))

        ' The key matches the \c 8 switch in InstrText; the structural comparison requires the
        ' same length and every byte equal.
        If Not DirectCast(valueObj.Value, IStructuralEquatable).Equals(New Byte() {&HF8, &H66, &H4D, &H7C, &H0, &H0}, StructuralComparisons.StructuralEqualityComparer) Then
            Return False
        End If

        Return True
    End Function

End Class
