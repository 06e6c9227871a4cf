' Decides whether the work workbook holds a bar chart that matches the first bar chart of the
' answer workbook in three respects: the first Alpha value, the data-label display flags, and the
' gradient fill of the value-axis major gridlines. VerifyInner compares sheet index 1 on both
' sides. VerifyRealInner tries the named work sheet first, then the work chart sheet, and always
' compares against the answer chart sheet. The checks on the chart, alpha, gridlines, fill and
' linear gradient fail when an element exists on one side only. The generic helpers and the
' IsSameVal overloads treat an element missing on one side as equal.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Drawing.Charts
Imports System.Collections.Generic
Imports System.Linq
Imports Zalrovan.Mos.Core


''' <summary>棒グラフを挿入するVerifier</summary>
Public Class Verifier1_31_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>作業シート名</summary>
    Private Const WorkSheetName As String = "最高売上分析"

    ''' <summary>
    ''' Both the work charts and the reference chart are read from the sheet at index 1 of their own
    ''' document, with no lookup by name.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Return HasMeanGraph(1, 1)
    End Function

    ''' <summary>
    ''' Makes up to two attempts: first the named work sheet, then the work file's chart sheet, each
    ''' compared against the charts on the answer's chart sheet. A failed first attempt is therefore
    ''' not final.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        ' グラフシートを取得
        Dim answerGraphSheet As DocumentFormat.OpenXml.Spreadsheet.Sheet = AnswerDocument.GetGraphSheet()
        Dim answerSheets As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.Sheet) = AnswerDocument.GetSheets()

        ' 「最高売上分析」シート
        Dim workIndex As Integer = WorkDocument.GetSheetIndex(WorkSheetName)

        ' A result of -1 means the named sheet was not found, so the first attempt is skipped
        ' instead of running against that index.
        If workIndex <> -1 Then
            If HasMeanGraph(workIndex, answerSheets.IndexOf(answerGraphSheet)) Then

                Return True
            End If
        End If

        ' グラフシートを取得
        Dim workGraphSheet As DocumentFormat.OpenXml.Spreadsheet.Sheet = WorkDocument.GetGraphSheet()
        If workGraphSheet Is Nothing Then

            Return False
        End If
        Dim workSheets As IEnumerable(Of DocumentFormat.OpenXml.Spreadsheet.Sheet) = WorkDocument.GetSheets()

        ' The work chart sheet is located by its position in the work file's full sheet list.
        Return HasMeanGraph(workSheets.IndexOf(workGraphSheet), answerSheets.IndexOf(answerGraphSheet))
    End Function

    ''' <summary>
    ''' Returns True for the first work bar chart that passes the alpha, data label and gridline
    ''' fill checks, run in that order. A chart that fails one check is skipped without running the
    ''' later checks.
    ''' </summary>
    Private Function HasMeanGraph(workSheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        Dim barCharts As IEnumerable(Of BarChart) = WorkDocument.GetBarCharts(workSheetIndex)
        If barCharts Is Nothing OrElse barCharts.Count() = 0 Then
            Return False
        End If

        ' Only the first bar chart on the answer sheet serves as the reference, so the answer
        ' sheet must hold at least one.
        Dim answerBarChart As BarChart =
            AnswerDocument.GetBarCharts(answerSheetIndex).ElementAt(0)

        For Each barChart As BarChart In barCharts
            If Not IsSameAlpha(barChart, answerBarChart) Then
                Continue For
            End If

            If Not IsSameDataLabel(barChart, answerBarChart) Then
                Continue For
            End If

            If Not IsSameValueAxis(barChart, answerBarChart) Then
                Continue For
            End If

            Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Two missing charts count as equal and one missing chart counts as different; the same rule
    ''' applies to their first Alpha elements. For example, a work chart whose first alpha is 50000
    ''' against a reference with no alpha returns False.
    ''' </summary>
    Private Function IsSameAlpha(arg0 As BarChart, arg1 As BarChart) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        Dim alpha0 As Alpha = GetAlpha(arg0)
        Dim alpha1 As Alpha = GetAlpha(arg1)

        If alpha0 Is Nothing AndAlso alpha1 Is Nothing Then
            Return True
        ElseIf alpha0 Is Nothing OrElse alpha1 Is Nothing Then
            Return False
        End If

        Return alpha0.Val.Value = alpha1.Val.Value
    End Function

    ''' <summary>
    ''' Descendants walks the whole chart subtree in document order, so the returned Alpha may
    ''' belong to any series, point or fill. Nothing means the chart has none.
    ''' </summary>
    Private Function GetAlpha(barchart As BarChart) As Alpha
        Return (From item As Alpha In barchart.Descendants(Of Alpha)()
                Select item).FirstOrDefault()
    End Function

    ''' <summary>
    ''' データラベルチェック
    ''' </summary>
    ''' <param name="arg0">グラフ１</param>
    ''' <param name="arg1">グラフ２</param>
    Private Function IsSameDataLabel(arg0 As BarChart, arg1 As BarChart) As Boolean
        ' Only the first DataLabels block of each chart is compared. A chart without one yields
        ' Nothing, which the helper treats as a match.
        Dim dataLabel0 As DataLabels = (From dataLabel As DataLabels In arg0.Descendants(Of DataLabels)()
                                       Select dataLabel).FirstOrDefault()
        Dim dataLabel1 As DataLabels = (From dataLabel As DataLabels In arg1.Descendants(Of DataLabels)()
                                       Select dataLabel).FirstOrDefault()

        ' All six flags must agree, but IsSameBooleanTypeVal passes when either side lacks the
        ' flag or its value. For example, ShowValue true in the work chart against false in the
        ' answer returns False, while a work chart with no ShowValue passes.
        If Not IsSameBooleanTypeVal(Of ShowLegendKey)(dataLabel0, dataLabel1) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(Of ShowValue)(dataLabel0, dataLabel1) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(Of ShowCategoryName)(dataLabel0, dataLabel1) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(Of ShowPercent)(dataLabel0, dataLabel1) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(Of ShowBubbleSize)(dataLabel0, dataLabel1) Then
            Return False
        End If

        If Not IsSameBooleanTypeVal(Of ShowLeaderLines)(dataLabel0, dataLabel1) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 値軸の目盛線チェック
    ''' </summary>
    ''' <param name="arg0">グラフ１</param>
    ''' <param name="arg1">グラフ２</param>
    Private Function IsSameValueAxis(arg0 As BarChart, arg1 As BarChart) As Boolean
        ' The value axes are found through the chart's Parent because in chart markup the axes sit
        ' beside the chart in the plot area, not inside it.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' 目盛線
        Dim majorGridlines0 As MajorGridlines = (From majorGridlines As MajorGridlines In arg0.Parent.Descendants(Of ValueAxis)().SelectMany(Function(axis) axis.Elements(Of MajorGridlines)())
                                                 Select majorGridlines).FirstOrDefault()
        Dim majorGridlines1 As MajorGridlines = (From majorGridlines As MajorGridlines In arg1.Parent.Descendants(Of ValueAxis)().SelectMany(Function(axis) axis.Elements(Of MajorGridlines)())
                                                 Select majorGridlines).FirstOrDefault()

        ' When neither chart has value-axis major gridlines, the fill is never inspected and the
        ' charts count as matching. Gridlines on one side only are a mismatch.
        If majorGridlines0 Is Nothing AndAlso majorGridlines1 Is Nothing Then
            Return True
        ElseIf majorGridlines0 Is Nothing OrElse majorGridlines1 Is Nothing Then
            Return False
        End If

        ' グラデーション塗りつぶし
        Dim gradientFill0 As GradientFill = (From gradientfill As GradientFill In majorGridlines0.Descendants(Of GradientFill)()
                                             Select gradientfill).FirstOrDefault()

        Dim gradientFill1 As GradientFill = (From gradientfill As GradientFill In majorGridlines1.Descendants(Of GradientFill)()
                                             Select gradientfill).FirstOrDefault()

        If Not IsSameGradiendFill(gradientFill0, gradientFill1) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Two missing fills match and one missing fill is a mismatch. Every gradient stop of arg1,
    ''' which holds the answer side when called from HasMeanGraph, needs a stop in arg0 with the
    ''' same position and agreeing luminance and alpha. Stops found only in arg0 are never checked,
    ''' and an arg1 with no stops passes this part.
    ''' </summary>
    Private Function IsSameGradiendFill(arg0 As GradientFill, arg1 As GradientFill) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' グラデーション色
        Dim gradientStops0 As IEnumerable(Of GradientStop) = arg0.Descendants(Of GradientStop)()
        Dim gradientStops1 As IEnumerable(Of GradientStop) = arg1.Descendants(Of GradientStop)()

        For Each gradientStop1 As GradientStop In gradientStops1
            Dim foundFlag As Boolean = False

            ' Positions must be exactly equal, so a reference stop at 50000 pairs only with work
            ' stops at 50000 before their colour modifiers are compared.
            For Each gradientStop0 As GradientStop In gradientStops0
                ' 停止位置
                If gradientStop0.Position.Value <> gradientStop1.Position.Value Then
                    Continue For
                End If

                ' 色の輝度(明るさ)
                ' 100000 * n
                If Not IsSamePercentageTypeVal(Of LuminanceModulation)(gradientStop0, gradientStop1) Then
                    ' The luminance and alpha helpers count a modifier missing from either stop as
                    ' a match, so a stop is rejected here only when both stops carry differing
                    ' values.
                    Continue For
                End If

                ' 標準の色の輝度からのオフセット
                ' 100000 * n
                If Not IsSamePercentageTypeVal(Of LuminanceOffset)(gradientStop0, gradientStop1) Then
                    Continue For
                End If

                ' 透明度
                ' 1000 * n
                If Not IsSamePositiveFixedPercentageType(Of Alpha)(gradientStop0, gradientStop1) Then
                    Continue For
                End If

                ' foundFlag is never cleared inside the inner loop, so one matching stop is enough
                ' even if later stops differ.
                foundFlag = True
            Next

            If Not foundFlag Then

                Return False
            End If
        Next

        ' グラデーションの種類
        Dim linearGradientFill0 As LinearGradientFill = (From linearGradientFill As LinearGradientFill In arg0.Descendants(Of LinearGradientFill)()
                                                         Select linearGradientFill).FirstOrDefault()

        Dim linearGradientFill1 As LinearGradientFill = (From linearGradientFill As LinearGradientFill In arg1.Descendants(Of LinearGradientFill)()
                                                         Select linearGradientFill).FirstOrDefault()

        ' If neither fill is linear the check passes, and if only one is linear it fails. Angle
        ' and Scaled then go through the lenient IsSameVal overloads, so an attribute omitted on
        ' either side does not fail.
        If linearGradientFill0 Is Nothing AndAlso linearGradientFill1 Is Nothing Then
            Return True
        ElseIf linearGradientFill0 Is Nothing OrElse linearGradientFill1 Is Nothing Then
            Return False
        End If

        ' 角度
        If Not IsSameVal(linearGradientFill0.Angle, linearGradientFill1.Angle) Then
            Return False
        End If

        ' 角度スケーリング
        If Not IsSameVal(linearGradientFill0.Scaled, linearGradientFill1.Scaled) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True when either element is missing. Otherwise the first T beneath each element goes
    ''' to the PercentageType overload, so stops whose first LuminanceModulation values are 75000
    ''' and 60000 give False.
    ''' </summary>
    Private Function IsSamePercentageTypeVal(Of T As PercentageType)(arg0 As OpenXmlElement, arg1 As OpenXmlElement) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        Return IsSameVal(arg0.Descendants(Of T)().FirstOrDefault(), arg1.Descendants(Of T)().FirstOrDefault())
    End Function

    Private Function IsSamePositiveFixedPercentageType(Of T As PositiveFixedPercentageType)(arg0 As OpenXmlElement, arg1 As OpenXmlElement) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        Return IsSameVal(arg0.Descendants(Of T)().FirstOrDefault(), arg1.Descendants(Of T)().FirstOrDefault())
    End Function

    Private Function IsSameBooleanTypeVal(Of T As BooleanType)(arg0 As OpenXmlElement, arg1 As OpenXmlElement) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        Return IsSameVal(arg0.Descendants(Of T)().FirstOrDefault(), arg1.Descendants(Of T)().FirstOrDefault())
    End Function

    ''' <summary>
    ''' A missing element or a missing Val on either side counts as equal; only two explicit values
    ''' are actually compared.
    ''' </summary>
    Private Function IsSameVal(arg0 As BooleanType, arg1 As BooleanType) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        If arg0.Val Is Nothing AndAlso arg1.Val Is Nothing Then
            Return True
        ElseIf arg0.Val Is Nothing OrElse arg1.Val Is Nothing Then
            Return True
        End If

        Return arg0.Val.Value = arg1.Val.Value
    End Function

    Private Function IsSameVal(arg0 As BooleanValue, arg1 As BooleanValue) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        End If

        Return arg0.Value = arg1.Value
    End Function

    Private Function IsSameVal(arg0 As PercentageType, arg1 As PercentageType) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        If arg0.Val Is Nothing AndAlso arg1.Val Is Nothing Then
            Return True
        ElseIf arg0.Val Is Nothing OrElse arg1.Val Is Nothing Then
            Return True
        End If

        Return arg0.Val.Value = arg1.Val.Value
    End Function

    Private Function IsSameVal(arg0 As PositiveFixedPercentageType, arg1 As PositiveFixedPercentageType) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        If arg0.Val Is Nothing AndAlso arg1.Val Is Nothing Then
            Return True
        ElseIf arg0.Val Is Nothing OrElse arg1.Val Is Nothing Then
            Return True
        End If

        Return arg0.Val.Value = arg1.Val.Value
    End Function

    Private Function IsSameVal(arg0 As Int32Value, arg1 As Int32Value) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return True
        End If

        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        End If

        Return arg0.Value = arg1.Value
    End Function

End Class
