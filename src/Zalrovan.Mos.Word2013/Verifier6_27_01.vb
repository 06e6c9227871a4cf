' Checks that a caption for table 1 sits directly below a table. The check finds the first
' paragraph whose InnerText, which includes field instruction text, matches the SEQ code plus
' caption. It then requires the wrapped paragraph text to start with 表 and 1, and the body-level
' element just before it to be a Table.
Imports System.Linq
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier6_27_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' 表タイトル
        Dim srcPara As Paragraph _
            = Me.WorkDocument.Body _
            .Descendants(Of Paragraph) _
             .Where(
                Function(par As Paragraph)
                    ' \\\* matches a literal backslash-asterisk, and each [ ]? allows one optional
                    ' space.
                    Return Regex.IsMatch(par.InnerText, ".*SEQ[ ]?表[ ]?\\\*[ ]?ARABIC[ ]?1[ ]?文化遺産の多い国13位まで")
                End Function
             ) _
            .FirstOrDefault

        If srcPara Is Nothing Then
            Return False
        End If

        Dim pww As New WordprocessingDocument.ParagraphWrapper(Me.WorkDocument, srcPara)
        If pww Is Nothing Then
            Return False
        End If

        ' 表番号
        Dim text As String = pww.Text
        If Regex.IsMatch(text, "^表[ ]?1.*") = False Then
            Return False
        End If

        ' 表
        Dim idx As Integer = Me.WorkDocument.Body.ChildElements.IndexOf(srcPara)
        Dim workTable As OpenXmlElement = Me.WorkDocument.Body.ChildElements(idx - 1)
        If Not TypeOf workTable Is Table Then
            Return False
        End If

        Return True
    End Function

End Class
