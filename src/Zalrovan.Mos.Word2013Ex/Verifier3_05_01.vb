' Compares the "No Spacing" style of the work document with the answer document's. It checks the
' line spacing value and rule, then the font size. The work style and its property groups are
' null-checked; the answer side is read unchecked.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-05-01 段落スタイルのスタイルセット [Word 2003] の行間隔（1.15）とフォントサイズ（11ポイント）を、初期値（1.08）とフォントサイズ（16ポイント）に変更する
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_05_01
    Inherits AbstractWordprocessingDocumentVerifier

#Region "■　定数宣言　■"
    ''' <summary>
    ''' The check targets the style whose name is "No Spacing".
    ''' </summary>
    Private Const TargetStyleName As String = "No Spacing"
#End Region

    Protected Overrides Function VerifyInner() As Boolean
        Dim wStyle As Style = MyBase.WorkDocument.GetStyleByName(TargetStyleName)

        If wStyle Is Nothing Then
            Return False
        End If

        Dim aStyle As Style = MyBase.AnswerDocument.GetStyleByName(TargetStyleName)

        Dim wParagraph As StyleParagraphProperties = wStyle.StyleParagraphProperties

        If wParagraph Is Nothing Then
            Return False
        End If

        Dim aParagraph As StyleParagraphProperties = aStyle.StyleParagraphProperties

        ' 行の間隔
        Dim wSpacing As SpacingBetweenLines = wParagraph.SpacingBetweenLines
        Dim aSpacing As SpacingBetweenLines = aParagraph.SpacingBetweenLines
        ' With the auto rule, Line is measured in 240ths of a line, so 1.08 is stored as 259 and
        ' 1.15 as 276; LineRule is also compared because it decides how Line is read.
        If Me.IsSameVal_OpenXmlSimpleType(wSpacing.Line, aSpacing.Line) = False Then
            Return False

        End If
        If Me.IsSameVal_OpenXmlSimpleType(wSpacing.LineRule, aSpacing.LineRule) = False Then
            Return False
        End If

        Dim wRun As StyleRunProperties = wStyle.StyleRunProperties
        If wRun Is Nothing Then
            Return False
        End If
        Dim aRun As StyleRunProperties = aStyle.StyleRunProperties

        ' フォントサイズ16ポイント
        Dim wFsize As FontSize = wRun.GetFirstChild(Of FontSize)()
        ' FontSize is stored in half-points, so 16 points appears as 32.
        Dim aFsize As FontSize = aRun.GetFirstChild(Of FontSize)()
        If Me.IsSameVal_OpenXmlLeafElement(Of FontSize)(wFsize, aFsize) = False Then
            Return False
        End If

        ' Passes only when both spacing attributes and the font size match.
        Return True

    End Function

End Class
