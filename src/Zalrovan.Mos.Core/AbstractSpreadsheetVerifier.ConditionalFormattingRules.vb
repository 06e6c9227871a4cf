' Compares the conditional formatting on one cell address in the work document with the formatting
' on the same address in the answer document. It returns False at the first difference and True
' when none is found. Both the standard conditional formatting block and the Office 2010 extension
' (x14) block are read for each side, and each kind must be present on both sides or absent on
' both. Standard rules are paired by priority and compared by type, and data bar rules follow
' their extension id into the x14 block to compare the extended bar settings. A second pass pairs
' the x14 data bar and icon set rules and compares the icon set details.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "条件付き書式を検査する"
    ''' <summary>
    ''' 条件付き書式が設定されているか否かを検査します。
    ''' </summary>
    ''' <param name="sheetIndex">対象ワークシートのインデックス</param>
    ''' <param name="address">対象セル</param>
    ''' <param name="answerSheetIndex">解答ファイルに含まれる対象ワークシートのインデックス</param>
    ''' <returns>条件付き書式が設定されている場合には true、それ以外の場合は false を返します。</returns>
    Protected Function IsSameConditionalFormatting(ByVal sheetIndex As Integer, ByVal address As String, _
                                            ByVal answerSheetIndex As Integer, _
                                        Optional ByVal expectedExpressionList As List(Of String) = Nothing) As Boolean
        ' Any of these four lookups may return Nothing, and the presence checks below decide what
        ' that absence means.
        Dim expression As ConditionalFormatting = WorkDocument.GetConditionalFormatting(sheetIndex, address)
        Dim expected As ConditionalFormatting = AnswerDocument.GetConditionalFormatting(answerSheetIndex, address)
        Dim expression2010 As DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting = WorkDocument.GetX14ConditionalFormatting(sheetIndex, address)
        Dim expected2010 As DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormatting = AnswerDocument.GetX14ConditionalFormatting(answerSheetIndex, address)
        ' When neither side has formatting of either kind, the cell counts as matching.
        If expression Is Nothing AndAlso expected Is Nothing AndAlso expression2010 Is Nothing AndAlso expected2010 Is Nothing Then Return True
        ' Presence must agree for each kind separately: if the work cell has a standard block and
        ' the answer cell has none, or the reverse, the result is False.
        If expression Is Nothing AndAlso Not (expected Is Nothing) Then Return False
        If Not (expression Is Nothing) AndAlso expected Is Nothing Then Return False

        ' The x14 presence is checked on its own, so matching standard blocks still fail when only
        ' one side carries extension formatting.
        If expression2010 Is Nothing AndAlso Not (expected2010 Is Nothing) Then Return False
        If Not (expression2010 Is Nothing) AndAlso expected2010 Is Nothing Then Return False

        If Not (expression Is Nothing) Then
            ' Sorting by Priority pairs rules regardless of their XML order: work rules stored as
            ' priority 2 then 1 still line up with answer rules stored as 1 then 2. Any extra or
            ' missing rule fails the count check that follows.
            Dim exList = expression.Elements(Of ConditionalFormattingRule).OrderBy(Function(cfr) cfr.Priority.Value)
            Dim expectedList = expected.Elements(Of ConditionalFormattingRule).OrderBy(Function(cfr) cfr.Priority.Value)
            If exList.Count <> expectedList.Count Then Return False

            For i = 0 To exList.Count - 1
                Dim exFB = exList(i)
                Dim expectedFB = expectedList(i)

                ' Types must agree first, so the Select below, keyed on the work rule's type, also
                ' describes the answer rule.
                If Not IsSameVal_OpenXmlSimpleType(exFB.Type, expectedFB.Type) Then Return False

                Select Case exFB.Type.Value
                    Case ConditionalFormatValues.DataBar
                        'データバーの場合、各プロパティは「X14ConditionalFormatting」でも検証します。
                        Dim exColorType = exFB.Elements(Of DataBar).FirstOrDefault().Elements(Of Color).FirstOrDefault()
                        Dim expectedColorType = expectedFB.Elements(Of DataBar).FirstOrDefault().Elements(Of Color).FirstOrDefault()
                        ' Only the Rgb of the first standard colour is compared here, and the
                        ' remaining bar settings come from the x14 rule.
                        If Not IsSameVal_OpenXmlSimpleType(exColorType.Rgb, expectedColorType.Rgb) Then Return False

                        ' The rule's extension holds an id text that links it to an x14 rule with
                        ' the same Id value in the extension block read at the start.
                        Dim myid = exFB.Descendants(Of ConditionalFormattingRuleExtension)().FirstOrDefault().Elements(Of DocumentFormat.OpenXml.Office2010.Excel.Id)().FirstOrDefault()
                        Dim mid = expectedFB.Descendants(Of ConditionalFormattingRuleExtension)().FirstOrDefault().Elements(Of DocumentFormat.OpenXml.Office2010.Excel.Id)().FirstOrDefault()

                        Dim myCondFmtRule = expression2010.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingRule)().FirstOrDefault(Function(cfr) cfr.Id.Value = myid.Text)
                        Dim mCondFmtRule = expected2010.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingRule)().FirstOrDefault(Function(cfr) cfr.Id.Value = mid.Text)

                        Dim myd = myCondFmtRule.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.DataBar)().FirstOrDefault()
                        Dim md = mCondFmtRule.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.DataBar)().FirstOrDefault()
                        ' The extended bar is compared one attribute at a time, from axis position
                        ' through show value, and stops at the first attribute the helper reports
                        ' as different.
                        If Not IsSameVal_OpenXmlSimpleType(myd.AxisPosition, md.AxisPosition) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.Gradient, md.Gradient) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.Border, md.Border) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.Direction, md.Direction) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.MaxLength, md.MaxLength) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.MinLength, md.MinLength) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.NegativeBarBorderColorSameAsPositive, md.NegativeBarBorderColorSameAsPositive) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.NegativeBarColorSameAsPositive, md.NegativeBarColorSameAsPositive) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(myd.ShowValue, md.ShowValue) Then Return False

                        ' Value objects are paired by position and their counts must match. A bar
                        ' with a minimum and a maximum threshold pairs min with min and max with
                        ' max, comparing Type and GreaterThanOrEqual for each.
                        Dim exCondFomtValObj2010 = myd.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingValueObject)()
                        Dim expectedCondFomtValObj2010 = md.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingValueObject)()
                        If exCondFomtValObj2010.Count <> expectedCondFomtValObj2010.Count Then Return False
                        For j = 0 To exCondFomtValObj2010.Count - 1
                            If Not IsSameVal_OpenXmlSimpleType(exCondFomtValObj2010(j).Type, expectedCondFomtValObj2010(j).Type) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(exCondFomtValObj2010(j).GreaterThanOrEqual, expectedCondFomtValObj2010(j).GreaterThanOrEqual) Then Return False
                        Next

                        ' Each optional colour element follows the same rule: it is skipped when
                        ' absent on both sides, fails when present on only one side, and otherwise
                        ' compares Rgb, Theme and Tint.
                        Dim mybcs = myd.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.BorderColor)().FirstOrDefault()
                        Dim mcs = md.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.BorderColor)().FirstOrDefault()
                        If Not (mybcs Is Nothing) OrElse Not (mcs Is Nothing) Then
                            If mybcs Is Nothing Then Return False
                            If mcs Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(mybcs.Rgb, mcs.Rgb) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(mybcs.Theme, mcs.Theme) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(mybcs.Tint, mcs.Tint) Then Return False
                        End If

                        'http://msdn.microsoft.com/ja-jp/library/ff540316.aspx
                        Dim myNegativeFillColor = myd.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.NegativeFillColor)().FirstOrDefault()
                        Dim mNegativeFillColor = md.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.NegativeFillColor)().FirstOrDefault()
                        ' Negative fill colours follow the same presence-then-attributes rule as
                        ' the border colour above.
                        If Not (myNegativeFillColor Is Nothing) OrElse Not (mNegativeFillColor Is Nothing) Then
                            If myNegativeFillColor Is Nothing Then Return False
                            If mNegativeFillColor Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myNegativeFillColor.Rgb, mNegativeFillColor.Rgb) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myNegativeFillColor.Theme, mNegativeFillColor.Theme) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myNegativeFillColor.Tint, mNegativeFillColor.Tint) Then Return False
                        End If

                        Dim myNegativeBorderColor = myd.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.NegativeBorderColor)().FirstOrDefault()
                        Dim mNegativeBorderColor = md.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.NegativeBorderColor)().FirstOrDefault()
                        ' Negative border colours follow the same presence-then-attributes rule.
                        If Not (myNegativeBorderColor Is Nothing) OrElse Not (mNegativeBorderColor Is Nothing) Then
                            If myNegativeBorderColor Is Nothing Then Return False
                            If mNegativeBorderColor Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myNegativeBorderColor.Rgb, mNegativeBorderColor.Rgb) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myNegativeBorderColor.Theme, mNegativeBorderColor.Theme) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myNegativeBorderColor.Tint, mNegativeBorderColor.Tint) Then Return False
                        End If

                        Dim myAxisColor = myd.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.AxisColor)().FirstOrDefault()
                        Dim mAxisColor = md.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.AxisColor)().FirstOrDefault()
                        ' Axis colours follow the same presence-then-attributes rule.
                        If Not (myAxisColor Is Nothing) OrElse Not (mAxisColor Is Nothing) Then
                            If myAxisColor Is Nothing Then Return False
                            If mAxisColor Is Nothing Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myAxisColor.Rgb, mAxisColor.Rgb) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myAxisColor.Theme, mAxisColor.Theme) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(myAxisColor.Tint, mAxisColor.Tint) Then Return False
                        End If

                    ' This pass adds no icon set checks, and the x14 pass below compares icon set
                    ' rules found in the extension block.
                    Case ConditionalFormatValues.IconSet
                    Case ConditionalFormatValues.ColorScale

                        ' Value objects are compared first and then colours, each paired by
                        ' position. For example, a three-colour scale in the work file against a
                        ' two-colour scale in the answer fails on the value object count.
                        Dim cs = exFB.Elements(Of ColorScale)().FirstOrDefault()
                        Dim mcs = expectedFB.Elements(Of ColorScale)().FirstOrDefault()

                        Dim csvo = cs.Elements(Of ConditionalFormatValueObject)()
                        Dim mcsvo = mcs.Elements(Of ConditionalFormatValueObject)()

                        If csvo.Count <> mcsvo.Count Then Return False

                        For j = 0 To csvo.Count - 1
                            Dim a = csvo(j)
                            Dim b = mcsvo(j)
                            If Not IsSameVal_OpenXmlSimpleType(a.Type, b.Type) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(a.Val, b.Val) Then Return False
                        Next

                        ' Colours are matched by position, so a scale with the same stops but its
                        ' colours swapped fails on the first differing Rgb, Theme or Tint.
                        Dim csc = cs.Elements(Of Color)()
                        Dim mCsc = mcs.Elements(Of Color)()

                        If csc.Count <> mCsc.Count Then Return False

                        For k = 0 To csc.Count - 1
                            Dim a = csc(k)
                            Dim b = mCsc(k)
                            If Not IsSameVal_OpenXmlSimpleType(a.Rgb, b.Rgb) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(a.Theme, b.Theme) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(a.Tint, b.Tint) Then Return False
                        Next

                    Case ConditionalFormatValues.Expression
                        '複数の数式を指定することができる
                        Dim expFrml = exFB.GetFirstChild(Of Formula)()
                        Dim expDFF = expectedFB.GetFirstChild(Of Formula)()
                        ' Without a list, the two formulas must be identical, case included, so
                        ' "=A1>0" against "=a1>0" fails. With a list, the work formula passes if
                        ' it equals the answer formula or any entry of the list. For example, if
                        ' the answer has "$A1>10" and the list holds "A1>10", a work formula of
                        ' "A1>10" is accepted.
                        If expectedExpressionList Is Nothing Then
                            If Not expFrml.Text.Equals(expDFF.Text) Then Return False
                        Else
                            If Not expFrml.Text.Equals(expDFF.Text) AndAlso
                                Not expectedExpressionList.Contains(expFrml.Text) Then
                                Return False
                            End If
                        End If

                        ' The applied format is compared only when the answer rule references one,
                        ' so a format on the work rule is ignored if the answer rule has none.
                        ' Each FormatId is resolved against its own document's differential
                        ' formats.
                        If Not (expectedFB.FormatId Is Nothing) Then
                            Dim diff = WorkDocument.GetDifferentialFormat(CInt(exFB.FormatId.Value))
                            Dim mdiff = AnswerDocument.GetDifferentialFormat(CInt(expectedFB.FormatId.Value))
                            ' The fonts are compared property by property through the shared cell
                            ' font helpers, which are the same checks used elsewhere for cell
                            ' fonts.
                            Dim difft = diff.Font
                            Dim mdifft = mdiff.Font

                            If Not IsSameCellFontBold(difft, mdifft) Then Return False    '太字
                            If Not IsSameCellFontItalic(difft, mdifft) Then Return False  '斜体
                            If Not IsSameCellFontUnderLine(difft, mdifft) Then Return False   '下線
                            If Not IsSameCellFontSize(difft, mdifft) Then Return False    'フォントのサイズ
                            If Not IsSameCellFontColor(difft, mdifft) Then Return False   'フォントの色

                            Dim myfil = diff.Fill
                            Dim mfil = mdiff.Fill
                            ' The fill of the differential format is compared last, after every
                            ' font property has matched.
                            If Not IsSameFill(myfil, mfil) Then Return False
                        End If
                End Select
            Next
        End If

        ' This pass runs only when both sides carry an x14 block, because the presence checks
        ' above already failed any one-sided case.
        If Not (expression2010 Is Nothing) Then
            ' 満たさなければならない条件付き書式の型
            Dim expectedTypes As New List(Of ConditionalFormatValues)
            expectedTypes.Add(ConditionalFormatValues.DataBar)
            expectedTypes.Add(ConditionalFormatValues.IconSet)

            ' 比較対象の条件付き書式の規則
            Dim exCondFmtRules = expression2010.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingRule).Where(Function(cfr) expectedTypes.Contains(cfr.Type.Value)).OrderBy(Function(cfr) cfr.Priority.Value)

            ' 満たすべき条件付き書式の規則
            Dim mCondFmtRules = expected2010.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingRule).Where(Function(cfr) expectedTypes.Contains(cfr.Type.Value)).OrderBy(Function(cfr) cfr.Priority.Value)
            ' Data bars are counted here as well, so the number of x14 data bar and icon set rules
            ' must match even though the bar details were already compared above.
            If exCondFmtRules.Count <> mCondFmtRules.Count Then Return False

            For i = 0 To exCondFmtRules.Count - 1
                Dim exfb = exCondFmtRules(i)
                Dim expectedfb = mCondFmtRules(i)

                If Not IsSameVal_OpenXmlSimpleType(exfb.Type, expectedfb.Type) Then Return False

                ' Only icon sets get more checks here, and an x14 data bar rule passes once its
                ' type matches.
                Select Case exfb.Type.Value
                    Case ConditionalFormatValues.IconSet
                        ' The icon set flags and the icon set type must all match before the
                        ' thresholds are examined.
                        Dim icnst = exfb.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.IconSet)().FirstOrDefault()
                        Dim micnst = expectedfb.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.IconSet)().FirstOrDefault()
                        If Not IsSameVal_OpenXmlSimpleType(icnst.Reverse, micnst.Reverse) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(icnst.ShowValue, micnst.ShowValue) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(icnst.Custom, micnst.Custom) Then Return False
                        If Not IsSameVal_OpenXmlSimpleType(icnst.IconSetTypes, micnst.IconSetTypes) Then Return False

                        ' Thresholds are paired by position. Besides Type and GreaterThanOrEqual,
                        ' each threshold's formula text must match exactly, so a cut-off of 50
                        ' against 60 fails.
                        Dim csvo = icnst.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingValueObject)()
                        Dim mcsvo = micnst.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingValueObject)()
                        If csvo.Count <> mcsvo.Count Then Return False
                        For j = 0 To csvo.Count - 1
                            If Not IsSameVal_OpenXmlSimpleType(csvo(j).Type, mcsvo(j).Type) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(csvo(j).GreaterThanOrEqual, mcsvo(j).GreaterThanOrEqual) Then Return False

                            Dim f = csvo(j).Elements(Of DocumentFormat.OpenXml.Office.Excel.Formula)().FirstOrDefault()
                            Dim mf = mcsvo(j).Elements(Of DocumentFormat.OpenXml.Office.Excel.Formula)().FirstOrDefault()

                            ' The string comparison is exact and case-sensitive.
                            If Not mf.Text.Equals(f.Text) Then Return False
                        Next

                        ' Per-icon overrides are paired by position and compared by IconId and
                        ' IconSet, and their counts must match.
                        Dim cs = icnst.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingIcon)()
                        Dim mcs = micnst.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.ConditionalFormattingIcon)()
                        If cs.Count <> mcs.Count Then Return False
                        For k = 0 To cs.Count - 1
                            If Not IsSameVal_OpenXmlSimpleType(cs(k).IconId, mcs(k).IconId) Then Return False
                            If Not IsSameVal_OpenXmlSimpleType(cs(k).IconSet, mcs(k).IconSet) Then Return False
                        Next
                End Select
            Next
        End If

        ' Reaching this point means every presence, count and attribute check found no difference.
        Return True
    End Function
#End Region

End Class
