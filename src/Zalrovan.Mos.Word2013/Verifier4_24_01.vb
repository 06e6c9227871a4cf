' Checks that the work document contains a paragraph whose inner text holds a field code with an
' ARABIC switch and number 1 followed by a fixed title, that the paragraph's wrapped text starts
' with "1", and that the body element immediately after it is a table.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System.Text.RegularExpressions

''' <summary>
''' メトリクス表を追加する
''' </summary>
Public Class Verifier4_24_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' (1)番号「1」の図表番号を含む段落が設定されていることを検証します。<br/>
    ''' (2)テキスト「1」から始まることを検証します。<br/>
    ''' (3)段落の直後に表が挿入されていることを検証します。
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean

        ' (1)
        Dim para As Paragraph = (From par As Paragraph In WorkDocument.Body.Descendants(Of Paragraph)()
            Where Regex.IsMatch(par.InnerText, ".*\\\*[ ]?ARABIC[ ]?1[ ]?仕事内容と必要人数")
            Select par).FirstOrDefault()
        ' The regex needs a literal backslash and asterisk before ARABIC, then 1 and the title,
        ' with at most one optional space between the parts.
        If para Is Nothing Then
            Return False
        End If

        Dim wrappedPara As WordprocessingDocument.ParagraphWrapper = New WordprocessingDocument.ParagraphWrapper(WorkDocument, para)
        If wrappedPara Is Nothing Then
            Return False
        End If

        ' (2)
        Dim text As String = wrappedPara.Text
        ' Only the first character is tested, so text starting with "10" also passes.
        If Not Regex.IsMatch(text, "^1.*") Then
            Return False
        End If

        ' (3)
        Dim idx As Integer = WorkDocument.Body.ChildElements.IndexOf(para)
        ' IndexOf searches only direct Body children, so a paragraph nested inside a table or
        ' other container gives -1 and fails.
        If idx < 0 Then
            Return False
        End If
        Dim nextElm As OpenXmlElement = WorkDocument.Body.ChildElements(idx + 1)
        ' The very next body element must be the table; an empty paragraph placed between them
        ' fails the check.
        If Not TypeOf nextElm Is Table Then
            Return False
        End If

        Return True
    End Function

End Class
