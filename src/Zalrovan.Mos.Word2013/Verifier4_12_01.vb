' Checks that six listed item paragraphs all use a numbering whose bullet is a picture with a
' title matching SymbolFileName. VerifyInner finds the items by exact text in document order, then
' tests each one's numbering through HasNumPicBulletTitle. VerifyInnerMistake works the other way
' round: it gathers every paragraph whose numbering passes HasNumPicBulletTitle, then requires
' exactly six of them, each with a listed text. HasNumPicBulletTitle follows the numbering chain
' from the paragraph's numbering id to the VML image title of the first level's picture bullet.
Imports Zalrovan.Mos.Core

Imports DocumentFormat.OpenXml.Wordprocessing
''' <summary>
''' 4-12-01: 同じ段落番号と行頭文字を複数設定する
''' </summary>
Public Class Verifier4_12_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Used with the Like operator, where * matches any run of characters, so "bazaar_symbol" and
    ''' "bazaar_symbol2" both match but "symbol_bazaar" does not.
    ''' </summary>
    Private Const SymbolFileName As String = "bazaar_symbol*"

    ''' <summary>
    ''' VerifyInner seeks these in list order; VerifyInnerMistake only tests membership.
    ''' </summary>
    Private Shared ReadOnly TargetTexts As New List(Of String)(New String() {
                                                "子供服",
                                                "園の制服",
                                                "生活雑貨類",
                                                "絵本、DVD",
                                                "おもちゃ",
                                                "不要となった手芸用品"
                                              })

    Protected Overrides Function VerifyInner() As Boolean
        Dim paragraphs = Me.WorkDocument.GetParagraphs()
        Dim index As Integer = 0
        Dim tmpParagraphs = New List(Of Paragraph)()
        ' Only the paragraph wanted next is compared, so order counts. If "園の制服" comes before
        ' "子供服", it is skipped while index is 0, and a later "園の制服" is needed for index 1.
        For Each p In paragraphs
            If TargetTexts(index).Equals(p.InnerText) Then
                index = index + 1
                tmpParagraphs.Add(p)
            End If
            If index = TargetTexts.Count() Then
                Exit For
            End If
        Next p
        ' Fewer than six means some text was absent, out of order or not an exact InnerText match.
        If tmpParagraphs.Count <> TargetTexts.Count Then
            Return False
        End If
        For Each p In tmpParagraphs
            Dim numberingId = p.ParagraphProperties.NumberingProperties.NumberingId
            If Not Me.HasNumPicBulletTitle(numberingId) Then
                Return False
            End If
        Next

        Return True
    End Function
    
    ''' <summary>
    ''' Paragraphs with no properties, numbering or numbering id are skipped rather than failing.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim paragraphs = Me.WorkDocument.GetParagraphs()
        Dim tmpParagraphs = New List(Of Paragraph)()
        For Each p In paragraphs
            If p.ParagraphProperties Is Nothing Then
                Continue For
            End If
            If p.ParagraphProperties.NumberingProperties Is Nothing Then
                Continue For
            End If
            If p.ParagraphProperties.NumberingProperties.NumberingId Is Nothing Then
                Continue For
            End If
            Dim numberingId = p.ParagraphProperties.NumberingProperties.NumberingId
            If Me.HasNumPicBulletTitle(numberingId) Then
                tmpParagraphs.Add(p)
            End If
        Next
        ' Exactly six picture-bullet paragraphs are required, so one extra bulleted paragraph
        ' anywhere fails the check.
        If tmpParagraphs.Count <> TargetTexts.Count Then
            Return False
        End If
        For Each p In tmpParagraphs
            Dim numberingId = p.ParagraphProperties.NumberingProperties.NumberingId
            If Not Me.HasNumPicBulletTitle(numberingId) Then
                Return False
            End If
            ' Contains is membership only, so the order of the six is free and a listed text may
            ' appear more than once.
            If Not TargetTexts.Contains(p.InnerText) Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Only the first Level of the abstract numbering is inspected; picture bullets set on deeper
    ''' levels are not seen.
    ''' </summary>
    Private Function HasNumPicBulletTitle(ByVal numberingId As NumberingId) As Boolean
        Dim numberingInstance = Me.WorkDocument.GetNumberingInstance(numberingId)
        If numberingInstance Is Nothing Then
            Return False
        End If
        Dim abstractNum = Me.WorkDocument.GetAbstractNum(numberingInstance.AbstractNumId)
        Dim firstLevel = abstractNum.Elements(Of Level).FirstOrDefault()
        Dim levelPictureBulletId = firstLevel.LevelPictureBulletId
        If levelPictureBulletId Is Nothing Then
            Return False
        End If
        ' The level's picture-bullet id selects the numbering picture bullet, whose first VML
        ' ImageData supplies the title.
        Dim numberingPictureBullet = Me.WorkDocument.GetNumberingPictureBullet(firstLevel.LevelPictureBulletId.Val)
        Dim imageData = numberingPictureBullet.Descendants(Of DocumentFormat.OpenXml.Vml.ImageData).FirstOrDefault()
        Dim title = imageData.Title.Value

        Return title Like SymbolFileName
    End Function

End Class
