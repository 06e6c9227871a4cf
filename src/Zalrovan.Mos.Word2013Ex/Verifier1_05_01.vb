' Checks the heading 1 style, looked up by TargetStyleName, against the answer document in two
' groups. The first group is the bottom paragraph border: style value, size, spacing, color and
' theme color. The second group is the run color: value, theme color and theme shade. Each level
' of the work style is checked for Nothing before it is read, and a missing level fails the check
' rather than being compared. The first mismatch returns False.
Imports System
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier1_05_01
    Inherits AbstractWordprocessingDocumentVerifier


    ''' <summary>
    ''' 対象スタイル名
    ''' </summary>
    Private Const TargetStyleName As String = "heading 1"

    Private Const TargetStyleNameJa As String = "見出し 1*"

    ''' <summary>
    ''' 確認の動作
    ''' </summary>
    ''' <returns>正しい場合True</returns>
    Protected Overrides Function VerifyInner() As Boolean

        '作業中の文書のスタイル情報
        Dim targetStyle = WorkDocument.GetStyleByName(TargetStyleName)
        ' A work document without the style fails at once, before the answer style is looked up.
        If targetStyle Is Nothing Then
            Return False
        End If
        '正解の文書のスタイル情報
        Dim answerStyle = AnswerDocument.GetStyleByName(TargetStyleName)

        '操作対象であるパラグラフスタイルのパラグラフ書式プロパティ
        Dim targetParagraphProperties = targetStyle.StyleParagraphProperties
        If targetParagraphProperties Is Nothing Then
            Return False
        End If
        '正解の文書の対象スタイルのパラグラフ書式プロパティ
        Dim answerParagraphProperties = answerStyle.StyleParagraphProperties

        ' The paragraph properties, the border set and the bottom border are each required in the
        ' work style. A style with only a top border, for example, returns False at the
        ' bottom-border step.
        Dim targetBorder = targetParagraphProperties.ParagraphBorders
        If targetBorder Is Nothing Then
            Return False
        End If
        Dim answerBorder = answerParagraphProperties.ParagraphBorders

        Dim targetBottomBorder = targetBorder.BottomBorder
        If targetBottomBorder Is Nothing Then
            Return False
        End If
        Dim answerBottomBorder = answerBorder.BottomBorder

        ' All five border attributes must match, so the same line style in a different color or
        ' thickness still fails.
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetBottomBorder.Val, answerBottomBorder.Val) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetBottomBorder.Size, answerBottomBorder.Size) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetBottomBorder.Space, answerBottomBorder.Space) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetBottomBorder.Color, answerBottomBorder.Color) Then
            Return False
        End If
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetBottomBorder.ThemeColor, answerBottomBorder.ThemeColor) Then
            Return False
        End If

        'スタイル書式（罫線）の検証が終わったので、スタイル文字書式をチェック
        Dim targetRunProperties = targetStyle.StyleRunProperties
        If targetRunProperties Is Nothing Then Return False
        Dim answerRunProperties = answerStyle.StyleRunProperties

        ' The color is reached only after the border group has passed. A work style with run
        ' properties but no Color element fails here.
        Dim targetColor = targetRunProperties.Color
        If targetColor Is Nothing Then Return False
        Dim answerColor = answerRunProperties.Color

        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetColor.Val, answerColor.Val) Then Return False
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetColor.ThemeColor, answerColor.ThemeColor) Then Return False
        If Not MyBase.IsSameVal_OpenXmlSimpleType(targetColor.ThemeShade, answerColor.ThemeShade) Then Return False


        Return True
    End Function
End Class
