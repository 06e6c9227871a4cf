' Checks the title cell A1 on the first sheet against the answer. VerifyInner requires the merge
' A1:I1 and the answer's horizontal alignment when the work cell sets one. It also requires the
' same font size and bold setting. VerifyInnerMistake rejects phonetic display and checks that
' font name, italic, underline and colour match the answer. Background colour is compared only
' when both cells have a pattern fill.
imports Zalrovan.Mos.Core
imports Zalrovan.Mos.Core.AbstractSpreadsheetVerifier
imports Zalrovan.Mos.Core.SpreadsheetDocument
imports DocumentFormat.OpenXml
imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>
''' 「1-12-01」の解答パターンをチェックするロジック
''' </summary>
Public Class Verifier1_12_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 0

    ''' <summary>
    ''' 正解レポートに対して不正解の操作がされているかチェックするかどうかを示すフラグを取得する
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            Return True
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean
        ' The merge is looked up by its exact reference text. A merge over a different range such
        ' as "A1:H1" is not found and fails.
        Dim wMergeCell As MergeCell = WorkDocument.GetMergeCell(SheetIndex, "A1:I1")
        If wMergeCell Is Nothing Then
            Return False
        End If

        Dim wCellAlignment As Alignment = WorkDocument.GetCellAlignment(SheetIndex, 1, 1)
        If wCellAlignment Is Nothing Then
            Return False
        End If

        Dim aCellAlignment As Alignment = AnswerDocument.GetCellAlignment(SheetIndex, 1, 1)

        '文字列の配置
        If wCellAlignment.Horizontal IsNot Nothing AndAlso wCellAlignment.Horizontal.HasValue Then
            If wCellAlignment.Horizontal.Value <> aCellAlignment.Horizontal.Value Then
                Return False
            End If
        End If

        '書式
        Dim wCellFont As Font = WorkDocument.GetCellFont(SheetIndex, 1, 1)

        If wCellFont Is Nothing Then
            Return False
        End If

        Dim aCellFont As Font = AnswerDocument.GetCellFont(SheetIndex, 1, 1)

        'フォントサイズ
        If wCellFont.FontSize Is Nothing OrElse wCellFont.FontSize.Val.InnerText.Equals(aCellFont.FontSize.Val.InnerText) = False Then
            Return False
        End If

        '太字
        If IsSameVal_OpenXmlLeafElement(Of Bold)(wCellFont.Bold, aCellFont.Bold) = False Then
            Return False
        End If

        Return True

    End Function

    Protected Overrides Function VerifyInnerMistake() As Boolean

        Dim wCell As Cell = WorkDocument.GetCell(SheetIndex, 1, 1)
        Dim aCell As Cell = AnswerDocument.GetCell(SheetIndex, 1, 1)

        'ふりがな
        If wCell.ShowPhonetic IsNot Nothing AndAlso wCell.ShowPhonetic.Value = True Then
            Return False
        End If

        '書式
        Dim wCellFont As Font = WorkDocument.GetCellFont(SheetIndex, 1, 1)

        If wCellFont Is Nothing Then
            Return False
        End If

        Dim aCellFont As Font = AnswerDocument.GetCellFont(SheetIndex, 1, 1)

        'そのほかの文字効果
        If wCellFont.FontName Is Nothing OrElse wCellFont.FontName.Val.InnerText.Equals(aCellFont.FontName.Val.InnerText) = False Then
            Return False
        End If

        '斜体
        If IsSameVal_OpenXmlLeafElement(Of Italic)(wCellFont.Italic, aCellFont.Italic) = False Then
            Return False
        End If

        '下線
        If IsSameVal_OpenXmlLeafElement(Of Underline)(wCellFont.Underline, aCellFont.Underline) = False Then
            Return False
        End If

        '文字色
        If IsSameVal_OpenXmlLeafElement(Of Color)(wCellFont.Color, aCellFont.Color) = False Then
            Return False
        End If

        ' RGB is compared in addition only when both fonts carry a Color element. Colours without
        ' an Rgb attribute are left to the element comparison above.
        If wCellFont.Color IsNot Nothing AndAlso aCellFont.Color IsNot Nothing AndAlso IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(wCellFont.Color.Rgb, aCellFont.Color.Rgb) = False Then
            Return False
        End If

        '網掛け、色
        Dim wCellFill As Fill = WorkDocument.GetFill(SheetIndex, 1, 1)
        Dim aCellFill As Fill = AnswerDocument.GetFill(SheetIndex, 1, 1)

        ' From here on, a missing Fill or PatternFill on either side ends the check with True.
        ' Only when both cells have a pattern fill is the background colour compared.
        If wCellFill Is Nothing AndAlso aCellFill Is Nothing Then
            Return True
        End If

        If wCellFill Is Nothing OrElse aCellFill Is Nothing Then
            Return True
        End If

        If wCellFill.PatternFill Is Nothing AndAlso aCellFill.PatternFill Is Nothing Then
            Return True
        End If

        If wCellFill.PatternFill Is Nothing OrElse aCellFill.PatternFill Is Nothing Then
            Return True
        End If

        If IsSameVal_OpenXmlLeafElement(Of BackgroundColor)(wCellFill.PatternFill.BackgroundColor, aCellFill.PatternFill.BackgroundColor) = False Then
            Return False
        End If

        Return True
    End Function

End Class
