' Checks that a citation content control follows the text in the target paragraph and that the
' bibliography holds a matching book source. The paragraph's first SdtRun must come after its last
' plain Run, and its text must match the citation field pattern. Then the first custom XML part is
' parsed into Bibliography.Source elements, and the first source's fields are compared with fixed
' expected strings.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.Text.RegularExpressions
Imports Zalrovan.Mos.Core
Imports System.Xml

Public Class Verifier5_28_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "名残だそうです。"
    Private Const TextPattern As String = " CITATION 山田太\d+ \\l 1041  \[山田太郎 2014\]"

    Protected Overrides Function VerifyInner() As Boolean
        '解答の検証
        Dim workTextPara = MyBase.WorkDocument.GetParagraph(TargetText, True, True, True)
        If workTextPara Is Nothing Then Return False

        Dim workFirstSdtRun = workTextPara.Elements(Of SdtRun).FirstOrDefault
        If workFirstSdtRun Is Nothing Then Return False

        Dim workLastRun = workTextPara.Elements(Of Run).LastOrDefault
        ' Child positions enforce the order: with runs at indexes 0 and 1 and the SdtRun at 2, 1 <
        ' 2 passes, but a run after the citation at index 3 gives 3 >= 2 and fails.
        If workTextPara.ChildElements.IndexOf(workLastRun) >= workTextPara.ChildElements.IndexOf(workFirstSdtRun) Then Return False

        ' IsMatch is not anchored, so the field text may sit anywhere in the control's text, and
        ' \d+ accepts any numeric suffix on the tag.
        If Regex.IsMatch(workFirstSdtRun.InnerText, TextPattern) = False Then Return False

        Dim workSource = GetElementsByTagName(Of Bibliography.Source)(MyBase.WorkDocument.Document.MainDocumentPart.CustomXmlParts.FirstOrDefault, "b:Source").FirstOrDefault
        If workSource Is Nothing Then Return False

        ' Each field is compared as an exact string, so extra spaces or a different year fail.
        If "Book".Equals(workSource.SourceType.Text) = False Then Return False
        Dim workSourceAuthor = workSource.AuthorList.Author
        If workSourceAuthor Is Nothing Then Return False
        If "山田太郎".Equals(workSourceAuthor.InnerText) = False Then Return False
        If "猫のふしぎ".Equals(workSource.Title.Text) = False Then Return False
        If "2014".Equals(workSource.Year.Text) = False Then Return False
        If "ねずみ出版".Equals(workSource.Publisher.Text) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Loads a part's XML and rebuilds each element with the given tag name as a T, invoking T's
    ''' single-String constructor with the node's outer XML.
    ''' </summary>
    Private Function GetElementsByTagName(Of T)(openXmlPart As OpenXmlPart, tagName As String) As List(Of T)
        If openXmlPart Is Nothing Then Throw New ArgumentNullException()
        If String.IsNullOrEmpty(tagName) Then Throw New ArgumentNullException()
        Dim xmlDoc As New XmlDocument()
        ' Clearing the resolver stops the load from fetching external resources.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(openXmlPart.GetStream())
        Dim elements As New List(Of T)
        ' XmlDocument matches on the qualified name, so the tag must carry the same prefix as in
        ' the part, here "b:".
        Dim nodes = xmlDoc.GetElementsByTagName(tagName)
        Dim constructor = GetType(T).GetConstructor(New List(Of Type)({GetType(String)}).ToArray())
        For i As Integer = 0 To nodes.Count - 1
            Dim node = nodes(i)
            elements.Add(CType(constructor.Invoke(New List(Of Object)(New Object() {node.OuterXml}).ToArray()), T))
        Next
        Return elements
    End Function
End Class
