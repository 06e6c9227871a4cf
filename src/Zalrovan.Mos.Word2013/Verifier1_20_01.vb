' Checks that four heading paragraphs use a picture bullet. VerifyInner finds the paragraphs by
' text in order, then passes each paragraph's numbering id to HasNumPicBulletTitle. That method
' follows the numbering instance to its abstract numbering, takes the first level, resolves that
' level's picture bullet, and tests the VML image data title against a wildcard pattern.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports System

Public Class Verifier1_20_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Used with VB Like, where * matches any run of characters, so any title that begins with this
    ''' prefix matches.
    ''' </summary>
    Private Const NumPicBulletTitle As String = "tomato_symbol*"

    Private ReadOnly Property TargetTexts As New List(Of String) From {
                                          "脂溶性ビタミン",
                                          "水溶性ビタミン",
                                          "ミネラル",
                                          "食物繊維"}

    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphs As IEnumerable(Of Paragraph) = WorkDocument.GetParagraphs()
        Dim index = 0
        Dim targetParagraphs As New List(Of Paragraph)
        For Each p As Paragraph In paragraphs
            ' Paragraphs in between do not reset progress. Each text is matched after the previous
            ' match.
            If TargetTexts(index).Equals(p.InnerText) Then
                index += 1
                targetParagraphs.Add(p)
            End If
            If index = TargetTexts.Count Then Exit For
        Next
        If targetParagraphs.Count <> TargetTexts.Count Then Return False
        For Each p As Paragraph In targetParagraphs
            Dim numId = p.ParagraphProperties.NumberingProperties.NumberingId
            If Not HasNumPicBulletTitle(numId) Then Return False
        Next
        Return True
    End Function

    Private Function HasNumPicBulletTitle(numberingId As NumberingId) As Boolean
        Dim numInstance = WorkDocument.GetNumberingInstance(numberingId)
        Dim abstractNumbering = WorkDocument.GetAbstractNum(numInstance.AbstractNumId)
        ' Only the first level of the abstract numbering is inspected, whatever level the
        ' paragraph uses.
        Dim firstLevel As Level = abstractNumbering.Elements(Of Level)().FirstOrDefault
        Dim numPicBulletId = firstLevel.LevelPictureBulletId
        Dim picBullet = WorkDocument.GetNumberingPictureBullet(firstLevel.LevelPictureBulletId.Val)
        Dim imageData = picBullet.Descendants(Of Vml.ImageData).FirstOrDefault
        Dim title As String = imageData.Title.Value
        ' With Like, titles such as "tomato_symbol" and "tomato_symbol2" both match.
        Return (title Like NumPicBulletTitle)
    End Function

End Class
