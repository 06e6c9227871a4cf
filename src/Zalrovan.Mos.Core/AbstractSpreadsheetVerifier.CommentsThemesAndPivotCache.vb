' Compares a submitted workbook (WorkDocument) against an answer workbook (AnswerDocument) for
' sparklines, cell comments, theme font and color schemes, the workbook UpdateLinks setting, chart
' alt text, drawing anchor positions and pivot tables. Most checks treat a part that is missing
' from both sides as a match and a part present on only one side as a mismatch, and IsExistEither
' detects that one-sided case. The pivot checks form a chain. IsSamePivotTablePart calls
' IsSamePivotCacheDefinition, which runs the cache source and cache field checks, and then
' IsSamePivotTableDefinition runs the location and field checks. Each check returns False at the
' first difference it finds, so later attributes are never examined.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "Protected Field"

#End Region

#Region "Constructor"

#End Region

#Region "Destructor"

#End Region

#Region "Finalizer"

#End Region

#Region "Property"

#End Region

#Region "Method"

#Region "Protected Method"

    ''' <summary>
    ''' Compares the sparkline group settings of a worksheet pair, then the sparkline placed at one
    ''' cell. A sheet index of -1 on either side fails at once. Group attributes and colors are
    ''' checked before the cell lookup, so a group difference fails the check even when neither
    ''' sheet has a sparkline at that cell.
    ''' </summary>
    Protected Function IsSameSparkLine(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then Return False

        ' Only the single group that GetX14SparkLineGroup returns for each sheet is compared;
        ' sparklines held in any other group are not reached.
        Dim workSparkLineGroup As DocumentFormat.OpenXml.Office2010.Excel.SparklineGroup = WorkDocument.GetX14SparkLineGroup(sheetIndex)
        Dim answerSparkLineGroup As DocumentFormat.OpenXml.Office2010.Excel.SparklineGroup = AnswerDocument.GetX14SparkLineGroup(answerSheetIndex)
        ' No group on either sheet counts as a match; a group on only one sheet does not.
        If workSparkLineGroup Is Nothing AndAlso answerSparkLineGroup Is Nothing Then
            Return True
        ElseIf IsExistEither(workSparkLineGroup, answerSparkLineGroup) Then
            Return False
        End If

        ' Display options (empty cells, hidden data, axis), the highlighted points (high, low,
        ' last, first, markers, negative), the date axis and the sparkline type must all agree
        ' attribute by attribute.
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.DisplayEmptyCellsAs, answerSparkLineGroup.DisplayEmptyCellsAs) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.DisplayHidden, answerSparkLineGroup.DisplayHidden) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.DisplayXAxis, answerSparkLineGroup.DisplayXAxis) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.High, answerSparkLineGroup.High) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.Low, answerSparkLineGroup.Low) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.Last, answerSparkLineGroup.Last) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.First, answerSparkLineGroup.First) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.Markers, answerSparkLineGroup.Markers) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.Negative, answerSparkLineGroup.Negative) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.DateAxis, answerSparkLineGroup.DateAxis) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workSparkLineGroup.Type, answerSparkLineGroup.Type) Then Return False

        ' The eight color elements, from series color to low marker color, are compared in turn by
        ' IsSameX14ColorType.
        If Not IsSameX14ColorType(workSparkLineGroup.SeriesColor, answerSparkLineGroup.SeriesColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.NegativeColor, answerSparkLineGroup.NegativeColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.AxisColor, answerSparkLineGroup.AxisColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.MarkersColor, answerSparkLineGroup.MarkersColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.FirstMarkerColor, answerSparkLineGroup.FirstMarkerColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.LastMarkerColor, answerSparkLineGroup.LastMarkerColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.HighMarkerColor, answerSparkLineGroup.HighMarkerColor) Then Return False
        If Not IsSameX14ColorType(workSparkLineGroup.LowMarkerColor, answerSparkLineGroup.LowMarkerColor) Then Return False

        ' Builds the reference text for the target cell, so column "D" and row 7 give "D7". The
        ' lookup below is an exact string comparison, so a sparkline is found only when its
        ' location is written as exactly that single cell.
        Dim targetCell As String = columnLetter + row.ToString
        Dim workSparkLine As DocumentFormat.OpenXml.Office2010.Excel.Sparkline = workSparkLineGroup.Sparklines.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.Sparkline).FirstOrDefault(Function(a) a.ReferenceSequence.Text = targetCell)
        Dim answerSparkLine As DocumentFormat.OpenXml.Office2010.Excel.Sparkline = answerSparkLineGroup.Sparklines.Elements(Of DocumentFormat.OpenXml.Office2010.Excel.Sparkline).FirstOrDefault(Function(a) a.ReferenceSequence.Text = targetCell)
        ' No sparkline at the cell on either side is a match; a sparkline on only one side is not.
        If workSparkLine Is Nothing AndAlso answerSparkLine Is Nothing Then
            Return True
        ElseIf IsExistEither(workSparkLine, answerSparkLine) Then
            Return False
        ElseIf Not answerSparkLine.InnerXml.Equals(workSparkLine.InnerXml) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the comment at the same cell and the same sheet index from both workbooks, then
    ''' delegates to the four-argument overload.
    ''' </summary>
    Protected Function IsSameComment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String) As Boolean
        Dim workCommnet As Comment = WorkDocument.GetComment(sheetIndex, row, columnLetter)
        Dim answerComment As Comment = AnswerDocument.GetComment(sheetIndex, row, columnLetter)
        Return IsSameComment(workCommnet, answerComment, sheetIndex, sheetIndex)
    End Function

    ''' <summary>
    ''' Same as the overload above, but the answer comment is read from answerSheetIndex, for when
    ''' the matching sheet sits at a different position in the answer workbook.
    ''' </summary>
    Protected Function IsSameComment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal answerSheetIndex As Integer) As Boolean
        Dim workCommnet As Comment = WorkDocument.GetComment(sheetIndex, row, columnLetter)
        Dim answerComment As Comment = AnswerDocument.GetComment(answerSheetIndex, row, columnLetter)
        Return IsSameComment(workCommnet, answerComment, sheetIndex, answerSheetIndex)
    End Function

    ''' <summary>
    ''' Compares two cell comments by their text after removing any leading author label. Both
    ''' absent is a match. When the answer comment has no CommentText the result is True whatever
    ''' the work comment holds; the work text is checked only when the answer has text.
    ''' </summary>
    Protected Function IsSameComment(ByVal workComment As Comment, ByVal answerComment As Comment, ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        If workComment Is Nothing AndAlso answerComment Is Nothing Then
            Return True
        End If

        Dim workText As CommentText = workComment.CommentText
        Dim answerText As CommentText = answerComment.CommentText
        ' A CommentText present only on the work side does not fail here; only a missing work text
        ' against an existing answer text does.
        If Not answerText Is Nothing AndAlso workText Is Nothing Then
            Return False
        End If

        If Not answerText Is Nothing Then
            ' Starts from the full inner text of each comment. If no author is found, that side is
            ' compared with any prefix still in place.
            Dim workInnerText As String = workComment.InnerText
            Dim answerInnerText As String = answerComment.InnerText
            Dim workAuthor As Author = WorkDocument.GetAuthorOfComment(sheetIndex, workComment)
            Dim answerAuthor As Author = AnswerDocument.GetAuthorOfComment(answerSheetIndex, answerComment)
            If Not workAuthor Is Nothing Then
                ' Strips the author's name followed by a colon, only at the very start of the
                ' text. Regex.Escape keeps characters such as "." or "(" in a name literal. For
                ' example, author "Reviewer" with text "Reviewer:Check total" leaves "Check
                ' total", while "Reviewer: Check" leaves " Check" with its leading space.
                Dim workRegex As New Regex(String.Format("^{0}:", Regex.Escape(workAuthor.Text)))
                workInnerText = workRegex.Replace(workComment.InnerText, String.Empty)
            End If
            ' Each side uses its own author, so comments written under different author names can
            ' still have equal bodies.
            If Not answerAuthor Is Nothing Then
                Dim answerRegex As New Regex(String.Format("^{0}:", Regex.Escape(answerAuthor.Text)))
                answerInnerText = answerRegex.Replace(answerComment.InnerText, String.Empty)
            End If


            ' String.Equals is an ordinal, case-sensitive comparison, so any difference in case,
            ' spacing or line breaks fails.
            If Not String.Equals(answerInnerText, workInnerText) Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks that both workbooks use the same theme font scheme by comparing only its name
    ''' attribute; the major and minor fonts themselves are not compared. A missing theme or font
    ''' scheme on both sides passes, and on one side fails.
    ''' </summary>
    Protected Function IsSameWorkBookFontTheme() As Boolean
        Dim WorkTheme As DocumentFormat.OpenXml.Drawing.Theme = WorkDocument.GetWorkBookTheme()
        Dim AnswerTheme As DocumentFormat.OpenXml.Drawing.Theme = AnswerDocument.GetWorkBookTheme()
        If WorkTheme Is Nothing AndAlso AnswerTheme Is Nothing Then
            Return True
        ElseIf IsExistEither(WorkTheme, AnswerTheme) Then
            Return False
        End If

        Dim WorkFontScheme As DocumentFormat.OpenXml.Drawing.FontScheme = WorkTheme.ThemeElements.FontScheme
        Dim AnswerFontScheme As DocumentFormat.OpenXml.Drawing.FontScheme = AnswerTheme.ThemeElements.FontScheme
        If WorkFontScheme Is Nothing AndAlso AnswerFontScheme Is Nothing Then
            Return True
        ElseIf IsExistEither(WorkFontScheme, AnswerFontScheme) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(WorkFontScheme.Name, AnswerFontScheme.Name) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares the theme color schemes. With the default isNameCheckOnly = True, only the scheme
    ''' name is compared. Passing False also compares the twelve scheme colors (two dark, two light,
    ''' six accents and the two hyperlink colors), each through IsSameVal_Color2Type.
    ''' </summary>
    Protected Function IsSameWorkBookColorTheme(Optional ByVal isNameCheckOnly As Boolean = True) As Boolean
        Dim WorkTheme As DocumentFormat.OpenXml.Drawing.Theme = WorkDocument.GetWorkBookTheme()
        Dim AnswerTheme As DocumentFormat.OpenXml.Drawing.Theme = AnswerDocument.GetWorkBookTheme()
        If WorkTheme Is Nothing AndAlso AnswerTheme Is Nothing Then
            Return True
        ElseIf IsExistEither(WorkTheme, AnswerTheme) Then
            Return False
        End If

        Dim WorkColorScheme As DocumentFormat.OpenXml.Drawing.ColorScheme = WorkTheme.ThemeElements.ColorScheme
        Dim AnswerColorScheme As DocumentFormat.OpenXml.Drawing.ColorScheme = AnswerTheme.ThemeElements.ColorScheme
        If WorkColorScheme Is Nothing AndAlso AnswerColorScheme Is Nothing Then
            Return True
        ElseIf IsExistEither(WorkColorScheme, AnswerColorScheme) Then
            Return False
        End If

        ' The name is compared in both modes, so a renamed scheme with identical colors still
        ' fails.
        If Not IsSameVal_OpenXmlSimpleType(WorkColorScheme.Name, AnswerColorScheme.Name) Then
            Return False
        End If


        If Not isNameCheckOnly Then
            If Not IsSameVal_Color2Type(WorkColorScheme.Dark1Color, AnswerColorScheme.Dark1Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Dark2Color, AnswerColorScheme.Dark2Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Light1Color, AnswerColorScheme.Light1Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Light2Color, AnswerColorScheme.Light2Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Accent1Color, AnswerColorScheme.Accent1Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Accent2Color, AnswerColorScheme.Accent2Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Accent3Color, AnswerColorScheme.Accent3Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Accent4Color, AnswerColorScheme.Accent4Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Accent5Color, AnswerColorScheme.Accent5Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Accent6Color, AnswerColorScheme.Accent6Color) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.Hyperlink, AnswerColorScheme.Hyperlink) Then Return False
            If Not IsSameVal_Color2Type(WorkColorScheme.FollowedHyperlinkColor, AnswerColorScheme.FollowedHyperlinkColor) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares only the UpdateLinks attribute of the two workbooks' workbook properties; every
    ''' other workbook property is ignored.
    ''' </summary>
    Protected Function IsSameWorkBookUpdateLinks() As Boolean
        Dim workWorkbookProperties As WorkbookProperties = WorkDocument.GetWorkbookProperties
        Dim answerWorkbookProperties As WorkbookProperties = AnswerDocument.GetWorkbookProperties()
        If Not IsSameVal_OpenXmlSimpleType(workWorkbookProperties.UpdateLinks, answerWorkbookProperties.UpdateLinks) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Returns True exactly when one argument is Nothing and the other is not; both Nothing or both
    ''' present give False. Callers therefore test the both-Nothing case first, to tell a match
    ''' apart from a pair that needs further comparison. For a non-nullable value-type T neither
    ''' argument can be Nothing, so the result is always False.
    ''' </summary>
    Protected Function IsExistEither(Of T)(ByVal a As T, ByVal b As T) As Boolean
        If Not a Is Nothing AndAlso b Is Nothing Then
            Return True
        ElseIf Not b Is Nothing AndAlso a Is Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Compares the title attribute, the alt-text title, of two graphic frames' non-visual drawing
    ''' properties. A missing work frame fails at once, even when the answer frame is missing too.
    ''' </summary>
    Protected Function IsSameGraphAltText(ByVal work As DocumentFormat.OpenXml.Drawing.Spreadsheet.GraphicFrame, ByVal answer As DocumentFormat.OpenXml.Drawing.Spreadsheet.GraphicFrame) As Boolean
        If work Is Nothing Then Return False

        Dim workGraphicFrameNVProperties = work.NonVisualGraphicFrameProperties
        Dim answerGraphicFrameNVProperties = answer.NonVisualGraphicFrameProperties
        If IsExistEither(workGraphicFrameNVProperties, answerGraphicFrameNVProperties) Then Return False
        ' Attributes are matched by the local name "title" alone, whatever their namespace.
        ' FirstOrDefault yields a default attribute when no title is present.
        Dim workTitleAttribute = workGraphicFrameNVProperties.NonVisualDrawingProperties.GetAttributes().FirstOrDefault(Function(a) a.LocalName.Equals("title"))
        Dim answerTitleAttribute = answerGraphicFrameNVProperties.NonVisualDrawingProperties.GetAttributes().FirstOrDefault(Function(a) a.LocalName.Equals("title"))
        ' Comparing the presence of LocalName distinguishes a title that exists on only one frame
        ' from titles that exist on both.
        If IsExistEither(workTitleAttribute.LocalName, answerTitleAttribute.LocalName) Then Return False

        ' The title values must be equal under ordinal comparison.
        If Not String.Equals(workTitleAttribute.Value, answerTitleAttribute.Value) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Decides whether a drawing anchor starts at the given cell, allowing for an anchor that
    ''' begins just before it. The anchor's start may lie anywhere inside the target cell, or in the
    ''' cell directly left or above when its offset passes the threshold. A start farther away, or
    ''' to the right of or below the cell, fails.
    ''' </summary>
    Protected Function IsSameCellAddress(ByVal target As DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor, ByVal row As Integer, ByVal columnLetter As String) As Boolean
        ' Anchor markers count rows and columns from zero, so row 1 becomes index 0 and the column
        ' number is lowered by one in the same way.
        Dim rowIndex As Integer = row - 1
        Dim columnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter) - 1
        ' Marker values are read from element text and converted with CType, so text that is not a
        ' whole number makes the conversion throw.
        Dim fromRowNumber As Integer = CType(target.FromMarker.RowId.InnerText, Integer)
        Dim fromRowOffset As Integer = CType(target.FromMarker.RowOffset.InnerText, Integer)
        Dim fromColumnNumber As Integer = CType(target.FromMarker.ColumnId.InnerText, Integer)
        Dim fromColumnOffset As Integer = CType(target.FromMarker.ColumnOffset.InnerText, Integer)

        '残り 400000(fromColumn) > offset > 0(fromColumn)は同じセル
        '残り 85000(fromRow) > offset > 0(fromRow)は同じセル
        '誤差は以下の通り
        'fromColumn-1 > offset > 400000
        'fromRow-1 > offset > 85000
        If fromColumnNumber <> columnIndex Then
            ' For column "C" (index 2), an anchor in column index 2 passes at any offset. One in
            ' column 1 passes only with an offset above 400000, so 450000 passes and 400000 fails.
            ' Column 0 or column 3 fails.
            If fromColumnNumber = columnIndex - 1 Then
                If fromColumnOffset <= 400000 Then
                    Return False
                End If
            Else
                Return False
            End If
        End If

        If fromRowNumber <> rowIndex Then
            ' Rows follow the same rule with an 85000 threshold. For row 10 (index 9), an anchor
            ' in row index 8 passes with an offset of 90000 and fails with 85000.
            If fromRowNumber = rowIndex - 1 Then
                If fromRowOffset <= 85000 Then
                    Return False
                End If
            Else
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Range variant that checks both corners of a two-cell anchor: the from marker against (row,
    ''' columnLetter) and the to marker against (row2, columnLetter2). The from tolerances mirror
    ''' the single-cell overload, except that the row threshold is 150000 instead of 85000. The to
    ''' marker must end in the second cell, or just inside the next column or row.
    ''' </summary>
    Protected Function IsSameCellAddress(ByVal target As DocumentFormat.OpenXml.Drawing.Spreadsheet.TwoCellAnchor, ByVal row As Integer, ByVal columnLetter As String, ByVal row2 As Integer, ByVal columnLetter2 As String) As Boolean
        Dim rowIndex As Integer = row - 1
        Dim columnIndex As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter) - 1
        Dim rowIndex2 As Integer = row2 - 1
        Dim columnIndex2 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter2) - 1
        Dim fromRowNumber As Integer = CType(target.FromMarker.RowId.InnerText, Integer)
        Dim fromRowOffset As Integer = CType(target.FromMarker.RowOffset.InnerText, Integer)
        Dim fromColumnNumber As Integer = CType(target.FromMarker.ColumnId.InnerText, Integer)
        Dim fromColumnOffset As Integer = CType(target.FromMarker.ColumnOffset.InnerText, Integer)
        Dim toRowNumber As Integer = CType(target.ToMarker.RowId.InnerText, Integer)
        Dim toRowOffset As Integer = CType(target.ToMarker.RowOffset.InnerText, Integer)
        Dim toColumnNumber As Integer = CType(target.ToMarker.ColumnId.InnerText, Integer)
        Dim toColumnOffset As Integer = CType(target.ToMarker.ColumnOffset.InnerText, Integer)

        '残り 400000(fromColumn) > offset > 0(fromColumn)は同じセル
        '残り 150000(fromRow) > offset > 0(fromRow)は同じセル
        '残り 0 < offset < 400000(toColumn)は同じセル
        '残り 0 < offset < 150000(toRow)は同じセル
        '誤差は以下の通り
        'fromColumn-1 > offset > 400000
        'fromRow-1 > offset > 150000
        'toColumn で差が 1 且つ 0 < offset < 400000
        'toRow で差が 1 且つ 0 < offset < 150000
        If fromColumnNumber <> columnIndex Then
            ' One column to the left with an offset above 400000 still counts as starting in the
            ' target column.
            If fromColumnNumber = columnIndex - 1 Then
                If fromColumnOffset <= 400000 Then
                    Return False
                End If
            Else
                Return False
            End If
        End If

        If fromRowNumber <> rowIndex Then
            If fromRowNumber = rowIndex - 1 Then
                ' With the 150000 limit, for row 3 (index 2) an anchor starting in row index 1 at
                ' offset 120000 fails here, although it would pass the single-cell overload.
                If fromRowOffset <= 150000 Then
                    Return False
                End If
            Else
                Return False
            End If
        End If

        If toColumnNumber <> columnIndex2 Then
            ' The end may overshoot into the next column by less than 400000. For columnLetter2
            ' "E" (index 4), a to marker in column 5 with offset 300000 passes and with 400000
            ' fails. A to marker in column 3 fails, because ending short of the cell is not
            ' allowed.
            If toColumnNumber = columnIndex2 + 1 Then
                If toColumnOffset >= 400000 Then
                    Return False
                End If
            Else
                Return False
            End If
        End If

        If toRowNumber <> rowIndex2 Then
            ' Rows work the same with a 150000 limit. For row2 10 (index 9), a to marker in row
            ' index 10 with offset 100000 passes.
            If toRowNumber = rowIndex2 + 1 Then
                If toRowOffset >= 150000 Then
                    Return False
                End If
            Else
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Compares a pivot table part with its answer: first the cache definition, then the table
    ''' definition. The cache is compared only when the answer part has a cache definition part, and
    ''' in that case the work part must have one too. If the answer lacks one, any cache on the work
    ''' part is ignored.
    ''' </summary>
    Protected Function IsSamePivotTablePart(ByVal workPivotTablePart As PivotTablePart, ByVal answerPivotTablePart As PivotTablePart) As Boolean
        If Not answerPivotTablePart.PivotTableCacheDefinitionPart Is Nothing Then
            If workPivotTablePart.PivotTableCacheDefinitionPart Is Nothing Then
                Return False
            End If
            If Not IsSamePivotCacheDefinition(workPivotTablePart.PivotTableCacheDefinitionPart.PivotCacheDefinition, answerPivotTablePart.PivotTableCacheDefinitionPart.PivotCacheDefinition) Then
                Return False
            End If
        End If

        ' The table definitions are compared in every case, after any cache comparison.
        If Not IsSamePivotTableDefinition(workPivotTablePart.PivotTableDefinition, answerPivotTablePart.PivotTableDefinition) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Compares the record count attribute, then the cache source, then the cache fields, stopping
    ''' at the first difference. Both definitions missing is a match.
    ''' </summary>
    Protected Function IsSamePivotCacheDefinition(ByVal workPivotCacheDefinition As PivotCacheDefinition, ByVal answerPivotCacheDefinition As PivotCacheDefinition) As Boolean
        If workPivotCacheDefinition Is Nothing AndAlso answerPivotCacheDefinition Is Nothing Then
            Return True
        ElseIf IsExistEither(workPivotCacheDefinition, answerPivotCacheDefinition) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workPivotCacheDefinition.RecordCount, answerPivotCacheDefinition.RecordCount) Then Return False
        If Not IsSamePivotCacheDefinition_CacheSource(workPivotCacheDefinition, answerPivotCacheDefinition) Then Return False
        If Not IsSamePivotCacheDefinition_CacheFields(workPivotCacheDefinition, answerPivotCacheDefinition) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Requires the same source type and then accepts only worksheet sources, whose range reference
    ''' and sheet name must both match. Any other source type returns False, even when both sides
    ''' use it.
    ''' </summary>
    Protected Function IsSamePivotCacheDefinition_CacheSource(ByVal workPivotCacheDefinition As PivotCacheDefinition, ByVal answerPivotCacheDefinition As PivotCacheDefinition) As Boolean
        If workPivotCacheDefinition Is Nothing AndAlso answerPivotCacheDefinition Is Nothing Then
            Return True
        ElseIf IsExistEither(workPivotCacheDefinition, answerPivotCacheDefinition) Then
            Return False
        End If

        Dim workCacheSource As CacheSource = workPivotCacheDefinition.CacheSource
        Dim answerCacheSource As CacheSource = answerPivotCacheDefinition.CacheSource
        If workCacheSource Is Nothing AndAlso answerCacheSource Is Nothing Then
            Return True
        ElseIf IsExistEither(workCacheSource, answerCacheSource) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workCacheSource.Type, answerCacheSource.Type) Then Return False

        ' Both types are already known to be equal, so switching on the work value decides the
        ' branch for both sides.
        Select Case workCacheSource.Type.Value
            Case SourceValues.Worksheet
                If Not IsSameVal_OpenXmlSimpleType(workCacheSource.WorksheetSource.Reference, answerCacheSource.WorksheetSource.Reference) Then Return False
                If Not IsSameVal_OpenXmlSimpleType(workCacheSource.WorksheetSource.Sheet, answerCacheSource.WorksheetSource.Sheet) Then Return False
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Compares the cache field lists. The declared count attribute must match first, and then the
    ''' fields are compared position by position.
    ''' </summary>
    Protected Function IsSamePivotCacheDefinition_CacheFields(ByVal workPivotCacheDefinition As PivotCacheDefinition, ByVal answerPivotCacheDefinition As PivotCacheDefinition) As Boolean
        If workPivotCacheDefinition Is Nothing AndAlso answerPivotCacheDefinition Is Nothing Then
            Return True
        ElseIf IsExistEither(workPivotCacheDefinition, answerPivotCacheDefinition) Then
            Return False
        End If

        Dim workCacheFields As CacheFields = workPivotCacheDefinition.CacheFields
        Dim answerCacheFields As CacheFields = answerPivotCacheDefinition.CacheFields
        If workCacheFields Is Nothing AndAlso answerCacheFields Is Nothing Then
            Return True
        ElseIf IsExistEither(workCacheFields, answerCacheFields) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workCacheFields.Count, answerCacheFields.Count) Then Return False

        Dim workCacheFieldList As IEnumerable(Of CacheField) = workCacheFields.Elements(Of CacheField)()
        Dim answerCacheFieldList As IEnumerable(Of CacheField) = answerCacheFields.Elements(Of CacheField)()

        ' The loop runs over the declared count, not over the number of child elements. A count of
        ' 0 runs no iterations, and fields beyond the count are never compared. If both sides
        ' declare 3 but hold only 2 fields, the third position yields Nothing on both sides, which
        ' IsSameCacheField treats as a match.
        For i As Integer = 0 To CType(workCacheFields.Count.Value - 1, Integer)
            ' ElementAtOrDefault walks each sequence from its start on every call, and fields are
            ' paired by position rather than by name.
            If Not IsSameCacheField(workCacheFieldList.ElementAtOrDefault(i), answerCacheFieldList.ElementAtOrDefault(i)) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Both fields absent is a match; otherwise the field names must agree, and then their field
    ''' groups must compare equal through IsSameFieldGroup.
    ''' </summary>
    Protected Function IsSameCacheField(ByVal work As CacheField, ByVal answer As CacheField) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(work.Name, answer.Name) Then Return False
        If Not IsSameFieldGroup(work.FieldGroup, answer.FieldGroup) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Compares two cache sources by presence and source type only. Unlike
    ''' IsSamePivotCacheDefinition_CacheSource, it accepts any type both sides share and does not
    ''' compare the range or sheet.
    ''' </summary>
    Protected Function IsSameCacheSource(ByVal work As CacheSource, ByVal answer As CacheSource) As Boolean
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf IsExistEither(work, answer) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(work.Type, answer.Type) Then Return False

        Select Case answer.Type.Value
            Case SourceValues.Worksheet
            Case Else
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Compares pivot table definitions: first the six Apply*Formats flags, then the location, row,
    ''' column, page, data and pivot fields, in that order. False is passed as the extra argument to
    ''' the page-field and pivot-field checks. The first difference ends the check, and both
    ''' definitions missing is a match.
    ''' </summary>
    Protected Function IsSamePivotTableDefinition(ByVal workPivotTableDefinition As PivotTableDefinition, ByVal answerPivotTableDefinition As PivotTableDefinition) As Boolean
        If workPivotTableDefinition Is Nothing AndAlso answerPivotTableDefinition Is Nothing Then
            Return True
        ElseIf IsExistEither(workPivotTableDefinition, answerPivotTableDefinition) Then
            Return False
        End If

        If Not IsSameVal_OpenXmlSimpleType(workPivotTableDefinition.ApplyAlignmentFormats, answerPivotTableDefinition.ApplyAlignmentFormats) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workPivotTableDefinition.ApplyBorderFormats, answerPivotTableDefinition.ApplyBorderFormats) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workPivotTableDefinition.ApplyFontFormats, answerPivotTableDefinition.ApplyFontFormats) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workPivotTableDefinition.ApplyNumberFormats, answerPivotTableDefinition.ApplyNumberFormats) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workPivotTableDefinition.ApplyPatternFormats, answerPivotTableDefinition.ApplyPatternFormats) Then Return False
        If Not IsSameVal_OpenXmlSimpleType(workPivotTableDefinition.ApplyWidthHeightFormats, answerPivotTableDefinition.ApplyWidthHeightFormats) Then Return False
        If Not IsSamePivotTableDefinition_Location(workPivotTableDefinition, answerPivotTableDefinition) Then Return False
        If Not IsSamePivotTableDefinition_RowFields(workPivotTableDefinition, answerPivotTableDefinition) Then Return False
        If Not IsSamePivotTableDefinition_ColumnFields(workPivotTableDefinition, answerPivotTableDefinition) Then Return False
        If Not IsSamePivotTableDefinition_PageFields(workPivotTableDefinition, answerPivotTableDefinition, False) Then Return False
        If Not IsSamePivotTableDefinition_DataFields(workPivotTableDefinition, answerPivotTableDefinition) Then Return False
        If Not IsSamePivotTableDefinition_PivotFields(workPivotTableDefinition, answerPivotTableDefinition, False) Then Return False


        Return True
    End Function

#End Region

#End Region

End Class
