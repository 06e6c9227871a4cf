' Checks that the saved document's core properties carry no creator and no last-modified-by value.
' A missing element and an element with empty text both pass. The helper parses the core
' properties part as plain XML and returns the text of the first element with a given qualified
' tag name.
Imports System.Xml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>文書構成部品プロパティの"作成者"を削除して保存できること</summary>
Public Class Verifier1_26_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        Dim core = Me.WorkDocument.Document.CoreFilePropertiesPart

        ' The tag names include their prefixes, because GetElementsByTagName matches the qualified
        ' name as written in the part.
        Dim creator = Me.GetFirstInnerTextByTagName(core, "dc:creator")
        If Not String.IsNullOrEmpty(creator) Then Return False
        Dim lastModifiedBy = Me.GetFirstInnerTextByTagName(core, "cp:lastModifiedBy")
        If Not String.IsNullOrEmpty(lastModifiedBy) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' 一致する最初のタグの InnerText を返します。
    ''' </summary>
    Private Function GetFirstInnerTextByTagName(openXmlPart As DocumentFormat.OpenXml.Packaging.OpenXmlPart, tagName As String) As String
        If openXmlPart Is Nothing Then
            ' If the document has no core properties part, this throws rather than making the
            ' verification return False.
            Throw New ArgumentNullException()
        End If
        If String.IsNullOrEmpty(tagName) Then
            Throw New ArgumentNullException()
        End If
        Dim xdoc As New XmlDocument()
        ' With no resolver, loading does not fetch external entities or DTDs referenced by the
        ' part.
        xdoc.XmlResolver = Nothing
        xdoc.Load(openXmlPart.GetStream())
        Dim xnodes As XmlNodeList = xdoc.GetElementsByTagName(tagName)
        For ii As Integer = 0 To xnodes.Count - 1
            Dim xnode As XmlNode = xnodes(ii)
            ' Returns on the first node found, so later elements with the same tag are never read.
            ' When no node matches, the loop body never runs and String.Empty is returned.
            Return xnode.InnerText
        Next
        Return String.Empty
    End Function
End Class
