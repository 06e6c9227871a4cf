' Checks the last section's default footer. It must hold a PAGE field and must not hold a label
' field code or a block-level content control. The text of its first paragraph must also fit a
' digit-and-bar pattern.
Imports System.Text
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_18_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim sectionProp = WorkDocument.Body.Descendants(Of SectionProperties).LastOrDefault()
        'フッター参照
        Dim footerRef = sectionProp.Elements(Of FooterReference).FirstOrDefault(Function(hr) hr.Type.Value = HeaderFooterValues.Default)
        Dim footerElem = GetFooter(Me.WorkDocument, footerRef.Id.Value)

        'インスト
        If (footerElem.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) "番号".Equals(instr.Text.Trim())) IsNot Nothing) Then

            Return False
        End If

        'PAGEフィールド
        If footerElem.Descendants(Of FieldCode)().FirstOrDefault(Function(instr) "PAGE   \* MERGEFORMAT".Equals(instr.Text)) Is Nothing Then

            Return False
        End If

        Dim sb = New StringBuilder()
        ' Only direct runs of the first paragraph are read, so text inside hyperlinks or content
        ' controls is not counted.
        For Each runElem In footerElem.Elements(Of Paragraph)().FirstOrDefault().Elements(Of Run)()
            '段落内にあったフィールドコードの値を表すテキスト
            For Each t In runElem.Elements(Of Text)()
                sb.Append(t.Text)
            Next
        Next

        ' The pattern needs an optional space, a single digit, a space and a bar, so "1 | Title"
        ' passes while "12 | Title" fails.
        If Not Regex.IsMatch(sb.ToString(), "^[ ]?\d\ \|.*$") Then
            Return False
        End If

        If footerElem.GetFirstChild(Of SdtBlock) IsNot Nothing Then

            Return False
        End If

        Return True

    End Function

End Class
