' Compares the data table drawn under a chart on the target sheet with the answer workbook and
' returns False at the first difference. VerifyInner finds the first plot area in each workbook,
' using the sheet index found in the work workbook for both. It takes the first data table from
' each plot area and compares the border and legend-key flags. It then passes the text properties
' to IsSameTextProperites and the shape properties to IsSameChartShapeProperties. Each helper
' follows a fixed path of child elements, and at each step it either requires an element to exist
' in the work chart or compares an attribute value with the answer through the inherited
' IsSameVal_OpenXmlSimpleType.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports DocumentFormat.OpenXml.Drawing.ChartDrawing
Imports System.Linq
Public Class Verifier2_33_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The index found for this name in the work workbook is also used to read the answer workbook,
    ''' so the answer chart comes from whichever sheet sits at that position there.
    ''' </summary>
    Private Const TargetSheetName As String = "売上集計"

    Protected Overrides Function VerifyInner() As Boolean
        Dim work_sheet_id As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        'データテーブルをワークシートから取得する
        Dim workPlotArea As PlotArea = WorkDocument.GetPlotAreas(work_sheet_id).FirstOrDefault()
        Dim answerPlotArea As PlotArea = AnswerDocument.GetPlotAreas(work_sheet_id).FirstOrDefault()

        ' Only the first plot area on the sheet is examined, and if it is missing in either
        ' workbook there is nothing to compare.
        If workPlotArea Is Nothing OrElse answerPlotArea Is Nothing Then
            Return False
        End If

        ' Elements(Of DataTable) looks only at the plot area's direct children, which is where the
        ' chart's data table element sits, and only the first one is used.
        Dim workDataTable As DataTable = workPlotArea.Elements(Of DataTable).FirstOrDefault()
        Dim answerDataTable As DataTable = answerPlotArea.Elements(Of DataTable).FirstOrDefault()

        'データテーブルがあるかをチェックする
        If workDataTable Is Nothing Then
            ' Without a data table in the work chart, none of the later flag or formatting checks
            ' can run.
            Return False
        End If

        '横罫線が解答データと一致するかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowHorizontalBorder.Val, answerDataTable.ShowHorizontalBorder.Val) Then
            Return False
        End If

        '縦罫線が解答データと一致するかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowVerticalBorder.Val, answerDataTable.ShowVerticalBorder.Val) Then
            Return False
        End If

        '外枠が解答データと一致するかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowOutlineBorder.Val, answerDataTable.ShowOutlineBorder.Val) Then
            Return False
        End If

        '凡例マーカーありが解答データと一致するかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowKeys.Val, answerDataTable.ShowKeys.Val) Then
            Return False
        End If

        '横罫線が解答データと一致するかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDataTable.ShowHorizontalBorder.Val, answerDataTable.ShowHorizontalBorder.Val) Then
            Return False
        End If

        'テキストのオプションが一致するかをチェックする
        If Not IsSameTextProperites(workDataTable.TextProperties, answerDataTable.TextProperties) Then
            Return False
        End If

        'データテーブルの書式が一致するかをチェックする
        If Not IsSameChartShapeProperties(workDataTable.ChartShapeProperties, answerDataTable.ChartShapeProperties) Then
            Return False
        End If

        ' Reached only when all four flags and both property groups match the answer.
        Return True

    End Function

    ''' <summary>
    ''' Requires the work shape properties to hold a no-fill element, an effect list and an outline
    ''' as direct children. The fill and the effect list are checked only for presence. The
    ''' outline's cap, compound line type and alignment attributes must equal the answer's, and it
    ''' must use a rounded join.
    ''' </summary>
    Private Function IsSameChartShapeProperties(work As ChartShapeProperties, answer As ChartShapeProperties) As Boolean


        If work Is Nothing Then
            Return False
        End If

        ' GetFirstChild searches direct children only, so a fill or outline nested deeper in the
        ' tree is not found.
        Dim workNoFill As NoFill = work.GetFirstChild(Of NoFill)()
        Dim workEffectList As EffectList = work.GetFirstChild(Of EffectList)()
        Dim workOutline As Outline = work.GetFirstChild(Of Outline)()

        Dim answerNoFill As NoFill = answer.GetFirstChild(Of NoFill)()
        Dim answerEffectList As EffectList = answer.GetFirstChild(Of EffectList)()
        Dim answerOutline As Outline = answer.GetFirstChild(Of Outline)()

        ' 塗りつぶし「なし」を体裁で適用しているかを確認する
        If workNoFill Is Nothing Then
            Return False
        End If

        ' 影の効果なしを体裁で適用しているかを確認する
        If workEffectList Is Nothing Then
            Return False
        End If

        ' 外枠線のありを指定しているかを確認する
        If workOutline Is Nothing Then
            Return False
        End If
        ' Cap, compound type and alignment are attributes of the outline element itself, compared
        ' value against value with the answer outline.
        If Not IsSameVal_OpenXmlSimpleType(workOutline.CapType, answerOutline.CapType) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workOutline.CompoundLineType, answerOutline.CompoundLineType) Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(workOutline.Alignment, answerOutline.Alignment) Then
            Return False
        End If

        ' 角を丸く設定しているかを確認する
        If workOutline.GetFirstChild(Of Round)() Is Nothing Then
            ' The line join is a child of the outline: a mitered or beveled join has no Round
            ' child and fails. The answer's join is not consulted.
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Compares the text formatting in three layers. First come the body properties attributes,
    ''' then the default run properties in the first paragraph's paragraph properties, then the
    ''' language of the end-of-paragraph run. The list style only has to exist in the work data.
    ''' </summary>
    Private Function IsSameTextProperites(work As TextProperties, answer As TextProperties) As Boolean

        If work Is Nothing Then
            Return False
        End If

        '文字列の回転を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.Rotation, answer.BodyProperties.Rotation) Then
            Return False
        End If
        
        '段落間隔の設定を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.UseParagraphSpacing, answer.BodyProperties.UseParagraphSpacing) Then
            Return False
        End If
        
        '縦方向のはみ出しの設定を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.VerticalOverflow, answer.BodyProperties.VerticalOverflow) Then
            Return False
        End If
        
        '文字列の方向の設定を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.Vertical, answer.BodyProperties.Vertical) Then
            Return False
        End If
        
        '文字列の折り返しを解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.Wrap, answer.BodyProperties.Wrap) Then
            Return False
        End If
        
        ' 文字列の配置を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.Anchor, answer.BodyProperties.Anchor) Then
            Return False
        End If
        
        ' 文字列の中央揃えを解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(work.BodyProperties.AnchorCenter, answer.BodyProperties.AnchorCenter) Then
            Return False
        End If

        ' リストスタイルの空チェック
        If work.ListStyle Is Nothing Then
            Return False
        End If

        ' Only the first paragraph is compared. Its run formatting comes from the default run
        ' properties in the paragraph properties, not from individual runs.
        Dim workParagraph As Drawing.Paragraph = work.GetFirstChild(Of Paragraph)()
        Dim answerParagraph As Drawing.Paragraph = answer.GetFirstChild(Of Paragraph)()

        '段落ごとのルール(太字、斜体、下線、取消線、文字位置、フォント色）を確認する
        If workParagraph Is Nothing Then
            Return False
        End If

        Dim workDefaultRunProperties As DefaultRunProperties = workParagraph.ParagraphProperties.GetFirstChild(Of DefaultRunProperties)()
        Dim answerDefaultRunProperties As DefaultRunProperties = answerParagraph.ParagraphProperties.GetFirstChild(Of DefaultRunProperties)()

        '太字を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDefaultRunProperties.Bold, answerDefaultRunProperties.Bold) Then
            Return False
        End If

        '斜体を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDefaultRunProperties.Italic, answerDefaultRunProperties.Italic) Then
            Return False
        End If

        '下線を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDefaultRunProperties.Underline, answerDefaultRunProperties.Underline) Then
            Return False
        End If

        '取消線を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDefaultRunProperties.Strike, answerDefaultRunProperties.Strike) Then
            Return False
        End If

        'フォントの位置を解答データと一致しているかをチェックする
        If Not IsSameVal_OpenXmlSimpleType(workDefaultRunProperties.Baseline, answerDefaultRunProperties.Baseline) Then
            Return False
        End If

        Dim workSolidFill As SolidFill = workDefaultRunProperties.GetFirstChild(Of SolidFill)()
        Dim answerSolidFill As SolidFill = answerDefaultRunProperties.GetFirstChild(Of SolidFill)()

        If workSolidFill Is Nothing Then
            ' A font colour given other than as a solid fill fails here. Inside the fill, a theme
            ' scheme colour is read.
            Return False
        End If

        '既定のフォント色を解答のデータと一致をチェックする
        If Not IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.Val, answerSolidFill.SchemeColor.Val) Then
            Return False
        End If

        ' フォント色の輝度を解答のデータと一致をチェックする
        If Not IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.GetFirstChild(Of LuminanceModulation)().Val, answerSolidFill.SchemeColor.GetFirstChild(Of LuminanceModulation)().Val) Then
            Return False
        End If
        ' Luminance modulation and offset together shade a theme colour, so both must match the
        ' answer. For example, modulation 75000 with offset 25000 gives a different tint from
        ' modulation 50000 with offset 50000, even with the same scheme colour.
        If Not IsSameVal_OpenXmlSimpleType(workSolidFill.SchemeColor.GetFirstChild(Of LuminanceOffset)().Val, answerSolidFill.SchemeColor.GetFirstChild(Of LuminanceOffset)().Val) Then
            Return False
        End If


        ' 段落終了時のスタイルを解答データと一致しているかをチェックする
        Dim endParagraphRunProperties As EndParagraphRunProperties = workParagraph.GetFirstChild(Of EndParagraphRunProperties)()
        ' The end-of-paragraph run properties are read directly from the paragraph, and only their
        ' lang attribute is compared with the answer's.
        If endParagraphRunProperties Is Nothing Then
            Return False
        End If
        If Not IsSameVal_OpenXmlSimpleType(endParagraphRunProperties.Language, answerParagraph.GetFirstChild(Of EndParagraphRunProperties)().Language) Then
            Return False
        End If

        Return True
    End Function

End Class
