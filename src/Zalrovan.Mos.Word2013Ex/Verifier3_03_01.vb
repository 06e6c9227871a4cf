' Checks the "コラムタイトル" style definition against the answer document. It compares the style type,
' the base style's name, several run properties and the paragraph justification. It then checks
' where the style is used in the work document, and that step differs by Mode. Both documents must
' define the style, because its properties are read without null checks.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-03-01 [革靴のお手入れ方法] に、スタイル [コラムタイトル] を適用
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_03_01
    Inherits AbstractWordprocessingDocumentVerifier

#Region "■　定数宣言　■"
    Private Const StyleName As String = "コラムタイトル"

#End Region

    Protected Overrides Function VerifyInner() As Boolean

        ' GetStyleByName looks the style up by name on each side; both results are used unchecked.
        Dim wStyle As Style = MyBase.WorkDocument.GetStyleByName(StyleName)
        Dim aStyle As Style = MyBase.AnswerDocument.GetStyleByName(StyleName)


        ' 種類の比較(種類が異なると他のプロパティにアクセスできない場合がある)
        If Me.IsSameVal_OpenXmlSimpleType(wStyle.Type, aStyle.Type) = False Then
            Return False
        End If

        ' [コラムタイトル]スタイルは[標準]をベースとする
        Dim wBasedStyle As Style = MyBase.WorkDocument.GetStyle(wStyle.BasedOn)
        ' BasedOn is resolved to a full style on each side and compared by its StyleName element,
        ' so the base styles must match by name, not just by id.
        Dim aBasedStyle As Style = MyBase.AnswerDocument.GetStyle(aStyle.BasedOn)

        ' 基本 スタイル
        If Me.IsSameVal_OpenXmlLeafElement(wBasedStyle.StyleName, aBasedStyle.StyleName) = False Then
            Return False
        End If

        ' 文字列

        Dim wRun As StyleRunProperties = wStyle.StyleRunProperties
        ' Only the EastAsia attribute of RunFonts is compared; other font slots are ignored, and
        ' RunFonts must exist on both sides.
        Dim aRun As StyleRunProperties = aStyle.StyleRunProperties
        'フォント　游ゴシック
        If Me.IsSameVal_OpenXmlSimpleType(wRun.RunFonts.EastAsia, aRun.RunFonts.EastAsia) = False Then
            Return False
        End If
        'サイズ　11ポイント
        If Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(wRun.FontSize, aRun.FontSize) = False Then
            Return False
        End If
        'フォント　赤
        If Me.IsSameVal_OpenXmlLeafElement(Of Color)(wRun.Color, aRun.Color) = False Then
            Return False
        End If
        '太字
        If Me.IsSameVal_OpenXmlLeafElement(Of Bold)(wRun.Bold, aRun.Bold) = False Then
            Return False
        End If
        '斜体
        If Me.IsSameVal_OpenXmlLeafElement(Of Italic)(wRun.Italic, aRun.Italic) = False Then
            Return False
        End If

        ' ### 段落

        Dim wParagraph As StyleParagraphProperties = wStyle.StyleParagraphProperties
        ' Both styles need paragraph properties, since Justification is read from each without a
        ' null check.
        Dim aParagraph As StyleParagraphProperties = aStyle.StyleParagraphProperties

        ' 配置
        If Me.IsSameVal_OpenXmlLeafElement(Of Justification)(wParagraph.Justification, aParagraph.Justification) = False Then
            Return False
        End If

        'スタイルが対象外の段落で利用されていないことの検証
        If Me.Mode = TestMode.Practice Then
            ' 模範解答の場合はユーザ操作でスタイル適用を行っていない段落を除外する。この段落に対しスタイル適用すること自体が不適切だから
            If Me.IsUsedStyle(MyBase.WorkDocument, wStyle, Nothing) Then
                ' In Practice mode any use of the style in the work document fails, because no
                ' paragraph there should carry it.
                Return False
            End If
        Else
            ' ユーザ操作でスタイル適用可能な対象段落を指定し、この段落にスタイルが適用された状態であるか確認する
            Dim targetItems As New List(Of Paragraph)

            Dim foundItems As IEnumerable(Of Paragraph)

            ' "革靴のお手入れ方法"段落が対象
            Const Header_SmartArtText As String = "革靴のお手入れ方法"
            ' The target list holds the work paragraphs that GetParagraphs matches to the heading
            ' text.
            foundItems = MyBase.WorkDocument.GetParagraphs(Header_SmartArtText, False, False, True)
            targetItems.AddRange(foundItems)

            ' The two modes differ only in the list passed to IsUsedStyle (Nothing in Practice,
            ' the heading paragraphs here); in both, a True result fails the check.
            If Me.IsUsedStyle(MyBase.WorkDocument, wStyle, targetItems) Then
                Return False
            End If
        End If

        ' Reached only after every definition comparison and the usage check pass.
        Return True

    End Function

End Class
