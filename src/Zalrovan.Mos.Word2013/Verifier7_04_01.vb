' Locates the paragraph holding セーターの編み方 and passes only when it contains a last-rendered page
' break and the body paragraph just before it carries section properties of type continuous, so a
' continuous section break ends right before the target.
Imports Zalrovan.Mos.[Core]
Imports OxW = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 段落の後に区切り（ページ区切り）があることを確認する
''' </summary>
''' <remarks>
''' <para>ターゲットの段落が「セーターの編み方」の段落に確定</para>
''' </remarks>
Public Class Verifier7_04_01
    Inherits AbstractWordprocessingDocumentVerifier

    Private Const TargetText As String = "セーターの編み方"

    Protected Overrides Function VerifyInner() As Boolean

        '----------------------------------------
        ' 段落からVerification
        '----------------------------------------
        ' ターゲット文字列を含む段落を求める
        Dim targetPara As OxW.Paragraph = WorkDocument.GetParagraph(TargetText, False, False, True)
        If targetPara Is Nothing Then Return False

        '----------------------------------------
        ' 段落内から改ページを検出
        '----------------------------------------
        Dim tIndex As Integer = WorkDocument.Body.Elements(Of OxW.Paragraph)().IndexOf(targetPara)
        Dim breakWork As OxW.LastRenderedPageBreak = targetPara.Descendants(Of OxW.LastRenderedPageBreak)().FirstOrDefault()
        If breakWork Is Nothing Then Return False

        ' ターゲットの段落の 直前の段落に セクションプロパティを保持させる
        ' 
        ' さらに、セクションプロパティの子要素の型が "continuous" であることを確認する
        '
        Dim prev As OxW.Paragraph = WorkDocument.Body.Elements(Of OxW.Paragraph)().ElementAtOrDefault(tIndex - 1)
        If prev Is Nothing Then Return False
        ' Descendants also finds section properties nested in the previous paragraph's paragraph
        ' properties, where a mid-document section break is stored.
        Dim sectPropWork As OxW.SectionProperties = prev.Descendants(Of OxW.SectionProperties)().FirstOrDefault()
        If sectPropWork Is Nothing Then Return False

        Dim sectionTypeWork As OxW.SectionType = sectPropWork.Elements(Of OxW.SectionType)().FirstOrDefault()
        ' 区切り であることを確認する
        ' (要素が存在しない場合も false を返す)
        If sectionTypeWork Is Nothing Then Return False
        If sectionTypeWork.Val.Value <> OxW.SectionMarkValues.Continuous Then Return False

        ' ★区切りが挿入されている
        Return True

    End Function

End Class
