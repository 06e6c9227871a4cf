Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet
Imports X14 = DocumentFormat.OpenXml.Office2010.Excel
Imports XO = DocumentFormat.OpenXml.Office.Excel

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

    ''' <summary>
    ''' Only the four edge margins are compared; header and footer margins are not.
    ''' </summary>
    Protected Function IsSamePageMargins(sheetIndex As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        ' The sheet index starts as the caller's value and changes only for OfficeDocument
        ' numbering. With the default Document type it is passed on unchanged, so 0 reads the
        ' first sheet of each file.
        Dim index As Integer = sheetIndex
        ' OfficeDocument indexes are one-based. Subtracting 1 gives the zero-based index the
        ' Open XML accessors take, so 3 becomes 2.
        If sheetIndexType = SheetIndexType.OfficeDocument Then index = index - 1
        ' The same index is used for both files, so the answer sheet must be at the same
        ' position.
        Dim workMargins As PageMargins = Me.WorkDocument.GetPageMargins(index)
        Dim answerMargins As PageMargins = Me.AnswerDocument.GetPageMargins(index)
        ' The margins are checked in the order Left, Right, Top, Bottom, and the first mismatch
        ' returns False without reading the rest. The caller learns only that some edge margin
        ' differs, not which one or how many.
        If Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workMargins.Left, answerMargins.Left) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workMargins.Right, answerMargins.Right) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workMargins.Top, answerMargins.Top) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workMargins.Bottom, answerMargins.Bottom) Then
            Return False
        Else
            ' This is reached only when all four edge margins agree under
            ' IsSameVal_OpenXmlSimpleType.
            Return True
        End If
    End Function

    ''' <summary>
    ''' This method takes separate positions for the work and answer sheets and passes them straight
    ''' to GetWorkSheetPart with no one-based adjustment. A sheet at position 2 in the work file can
    ''' therefore be compared with one at position 0 in the answer file.
    ''' </summary>
    Protected Function IsSameSheetZoomScale(sheetIndex As Integer, answerSheetIndex As Integer) As Boolean
        ' An index of -1 stands for a sheet that could not be located, and it fails the check.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            ' Each sheet is looked up in its own document by its own index, and the Worksheet root
            ' of that part supplies the SheetViews container.
            Dim workSheet As Worksheet = Me.WorkDocument.GetWorkSheetPart(sheetIndex).Worksheet
            Dim answerSheet As Worksheet = Me.AnswerDocument.GetWorkSheetPart(answerSheetIndex).Worksheet
            Dim workViews As SheetViews = workSheet.SheetViews
            Dim answerViews As SheetViews = answerSheet.SheetViews
            ' This counts the child elements of each SheetViews container. Differing numbers
            ' of views fail before any view is compared.
            If Not (workViews.Count() = answerViews.Count()) Then
                Return False
            Else
                ' Only the first view of each sheet is compared, and any later views are
                ' ignored.
                Dim workView As SheetView = workViews.Elements(Of SheetView)().FirstOrDefault()
                ' FirstOrDefault yields Nothing when a container holds no SheetView elements. The
                ' branches below handle that absence before any zoom attribute is read.
                Dim answerView As SheetView = answerViews.Elements(Of SheetView)().FirstOrDefault()
                ' If neither sheet has a view, that counts as a match.
                If workView Is Nothing AndAlso answerView Is Nothing Then
                    Return True
                ElseIf Me.IsExistEither(Of SheetView)(workView, answerView) Then
                    ' The both-absent case has already returned True, so this branch rejects the
                    ' pair through IsExistEither before the zoom attributes of both views are
                    ' dereferenced.
                    Return False
                ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of UInt32Value)(workView.ZoomScale, answerView.ZoomScale) Then
                    ' ZoomScale is compared before ZoomScaleNormal. Two views that share ZoomScale
                    ' 100 but have ZoomScaleNormal 85 and 100 still fail at the next branch.
                    Return False
                ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of UInt32Value)(workView.ZoomScaleNormal, answerView.ZoomScaleNormal) Then
                    Return False
                Else
                    ' This is reached when the view counts agree and the first views match on both
                    ' zoom attributes.
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' This compares the View attribute (normal, page layout or page break preview) of the
    ''' first view only.
    ''' </summary>
    Protected Function IsSameSheetViewValues(sheetIndex As Integer, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        ' As in IsSamePageMargins, one adjusted index serves both documents. An OfficeDocument
        ' index of 1 reads the first sheet, at index 0, of each file.
        Dim index As Integer = sheetIndex
        If sheetIndexType = SheetIndexType.OfficeDocument Then index = index - 1
        Dim workSheet As Worksheet = Me.WorkDocument.GetWorkSheetPart(index).Worksheet
        Dim answerSheet As Worksheet = Me.AnswerDocument.GetWorkSheetPart(index).Worksheet
        Dim workViews As SheetViews = workSheet.SheetViews
        Dim answerViews As SheetViews = answerSheet.SheetViews
        ' The view counts must agree before the View attribute is read. A sheet with one view
        ' never matches a sheet with two views, even when their first views are alike.
        If Not (workViews.Count() = answerViews.Count()) Then
            Return False
        Else
            Dim workView As SheetView = workViews.Elements(Of SheetView)().FirstOrDefault()
            Dim answerView As SheetView = answerViews.Elements(Of SheetView)().FirstOrDefault()
            ' Only View is compared here. Zoom settings of the same views are left to
            ' IsSameSheetZoomScale.
            If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of SheetViewValues))(workView.View, answerView.View) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' The row number is passed unchanged to GetRow in both documents. Only the sheet index gets
    ''' the one-based adjustment used by the other index-type methods.
    ''' </summary>
    Protected Function IsSameOutlineLevel(sheetIndex As Integer, row As Integer, isCheckCollapsed As Boolean, Optional sheetIndexType As SheetIndexType = SheetIndexType.Document) As Boolean
        Dim index As Integer = sheetIndex
        If sheetIndexType = SheetIndexType.OfficeDocument Then index = index - 1
        Dim workRow As Row = Me.WorkDocument.GetRow(index, row)
        Dim answerRow As Row = Me.AnswerDocument.GetRow(index, row)
        ' A row missing from both files matches. A row present in only one file fails, whatever
        ' its outline level.
        If workRow Is Nothing AndAlso answerRow Is Nothing Then
            Return True
        ElseIf workRow Is Nothing AndAlso answerRow IsNot Nothing Then
            Return False
        ElseIf workRow IsNot Nothing AndAlso answerRow Is Nothing Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of ByteValue)(workRow.OutlineLevel, answerRow.OutlineLevel) Then
            Return False
        Else
            ' With isCheckCollapsed False, two rows at the same outline level pass even when one
            ' group is collapsed and hidden and the other is expanded.
            If isCheckCollapsed Then
                ' Collapsed and Hidden are compared only when the caller asks for it.
                If Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workRow.Collapsed, answerRow.Collapsed) Then Return False
                ' Hidden is compared only when the work row sets both OutlineLevel and
                ' Collapsed. Work rows without those attributes skip the hidden comparison.
                If workRow.OutlineLevel IsNot Nothing AndAlso workRow.Collapsed IsNot Nothing AndAlso Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workRow.Hidden, answerRow.Hidden) Then Return False
            End If
            ' This is reached when the outline levels match and, if requested, the collapsed and
            ' hidden checks have also passed.
            Return True
        End If
    End Function

    ''' <summary>
    ''' Sheets are looked up by name in each file, so they may sit at different positions.
    ''' </summary>
    Protected Function IsSameTabColor(sheetName As String) As Boolean
        ' GetWorkSheet receives the same name for both files. A sheet missing from either file
        ' fails the whole check before its properties are read.
        Dim workSheet As Worksheet = Me.WorkDocument.GetWorkSheet(sheetName)
        Dim answerSheet As Worksheet = Me.AnswerDocument.GetWorkSheet(sheetName)
        If workSheet Is Nothing OrElse answerSheet Is Nothing Then
            Return False
        Else
            Dim workProperties As SheetProperties = workSheet.SheetProperties
            Dim answerProperties As SheetProperties = answerSheet.SheetProperties
            ' A sheet without SheetProperties fails this check, even when neither sheet has
            ' them.
            If workProperties Is Nothing OrElse answerProperties Is Nothing Then
                Return False
            ElseIf workProperties.TabColor IsNot Nothing AndAlso answerProperties.TabColor Is Nothing Then
                Return False
            ElseIf workProperties.TabColor Is Nothing AndAlso answerProperties.TabColor IsNot Nothing Then
                Return False
            ElseIf workProperties.TabColor Is Nothing AndAlso answerProperties.TabColor Is Nothing Then
                Return True
            Else
                ' Only the colour attributes the answer sets are compared, so an Rgb or Theme
                ' present only in the work file is not a mismatch. Tint is compared only
                ' together with a Theme.
                If answerProperties.TabColor.Rgb IsNot Nothing Then
                    ' If the answer sets Rgb, the work colour must set it too. An answer with Rgb
                    ' against a work colour given only by Theme fails here.
                    If workProperties.TabColor.Rgb Is Nothing Then Return False
                    If Not Me.IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(workProperties.TabColor.Rgb, answerProperties.TabColor.Rgb) Then Return False
                End If
                ' Theme is checked after Rgb, so an answer that sets both needs both to match.
                If answerProperties.TabColor.Theme IsNot Nothing Then
                    If workProperties.TabColor.Theme Is Nothing Then Return False
                    If Not Me.IsSameVal_OpenXmlSimpleType(Of UInt32Value)(workProperties.TabColor.Theme, answerProperties.TabColor.Theme) Then Return False
                    ' Tint is compared in every case where the answer has a Theme. Two colours
                    ' with equal themes but different tints, such as 0.4 and -0.25, fail.
                    If Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workProperties.TabColor.Tint, answerProperties.TabColor.Tint) Then Return False
                End If
                ' An answer TabColor that sets neither Rgb nor Theme reaches this line directly
                ' and accepts any work TabColor.
                Return True
            End If
        End If
    End Function

    Protected Function IsSameCellHyperLink(sheetIndex As Integer, row As Integer, columnLetter As String, answerSheetIndex As Integer) As Boolean
        ' The letter overloads convert the column letter to a number and defer to the numeric
        ' overload.
        Return IsSameCellHyperLink(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' The work and answer sheets are addressed by separate positions, while the row and column are
    ''' the same in both files. A value of -1 for either sheet fails before any lookup.
    ''' </summary>
    Protected Function IsSameCellHyperLink(sheetIndex As Integer, row As Integer, column As Integer, answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            ' The Hyperlink element is looked up for the cell in each file. If neither file has
            ' one, the cells match.
            Dim workLink As Hyperlink = Me.WorkDocument.GetCellHyperLink(sheetIndex, row, column)
            Dim answerLink As Hyperlink = Me.AnswerDocument.GetCellHyperLink(answerSheetIndex, row, column)
            If workLink Is Nothing AndAlso answerLink Is Nothing Then
                Return True
            ElseIf Me.IsExistEither(Of Hyperlink)(workLink, answerLink) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workLink.Reference, answerLink.Reference) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workLink.Location, answerLink.Location) Then
                Return False
            Else
                ' Each URI is fetched by a separate call with the same sheet, row and column used
                ' for the link element above.
                Dim workUri As Uri = Me.WorkDocument.GetCellHyperLinkUri(sheetIndex, row, column)
                Dim answerUri As Uri = Me.AnswerDocument.GetCellHyperLinkUri(answerSheetIndex, row, column)
                ' Links with no URI on either side, such as links within the workbook, match
                ' once Reference and Location agree.
                If workUri Is Nothing AndAlso answerUri Is Nothing Then
                    Return True
                ElseIf Me.IsExistEither(Of Uri)(workUri, answerUri) Then
                    Return False
                ElseIf Not workUri.AbsoluteUri.Equals(answerUri.AbsoluteUri) Then
                    Return False
                Else
                    ' This is reached when Reference, Location and the absolute URI all agree.
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Sheet positions are resolved by name separately in each file, and -1 means the name was
    ''' not found.
    ''' </summary>
    Protected Function IsSameCellDataType(sheetName As String, row As Integer, column As Integer) As Boolean
        ' Unlike the index-based methods, this method takes no SheetIndexType. The resolved
        ' indexes go straight to GetCell.
        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(sheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(sheetName)
        ' If the name is missing from either file, the check fails before any cell is read.
        If workIndex = -1 OrElse answerIndex = -1 Then
            Return False
        Else
            Dim workCell As Cell = Me.WorkDocument.GetCell(workIndex, row, column)
            Dim answerCell As Cell = Me.AnswerDocument.GetCell(answerIndex, row, column)
            ' Missing cells on both sides match. A cell present on only one side also matches when
            ' its DataType is unset, so an untyped cell counts as the same as no cell.
            If workCell Is Nothing AndAlso answerCell Is Nothing Then
                Return True
            ElseIf workCell IsNot Nothing AndAlso workCell.DataType Is Nothing AndAlso answerCell Is Nothing Then
                Return True
            ElseIf workCell Is Nothing AndAlso answerCell IsNot Nothing AndAlso answerCell.DataType Is Nothing Then
                Return True
            Else
                ' All remaining cases, including the one where both cells exist, are decided by
                ' comparing DataType values. A String cell against a Number cell fails here.
                Return Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of CellValues))(workCell.DataType, answerCell.DataType)
            End If
        End If
    End Function

    ''' <summary>
    ''' The address string is passed unchanged to GetX14DataValidation for both files, and each
    ''' file's own sheet index comes from a name lookup.
    ''' </summary>
    Protected Function IsSameDataValidation(sheetName As String, address As String) As Boolean
        Dim workIndex As Integer = Me.WorkDocument.GetSheetIndex(sheetName)
        Dim answerIndex As Integer = Me.AnswerDocument.GetSheetIndex(sheetName)
        If workIndex = -1 OrElse answerIndex = -1 Then
            Return False
        Else
            ' Only the x14 extension form of the validation is read, each from its own file's
            ' sheet index.
            Dim workValidation As X14.DataValidation = Me.WorkDocument.GetX14DataValidation(workIndex, address)
            Dim answerValidation As X14.DataValidation = Me.AnswerDocument.GetX14DataValidation(answerIndex, address)
            ' A validation missing from both files matches. A validation present in only one file
            ' fails before any attribute is compared.
            If workValidation Is Nothing AndAlso answerValidation Is Nothing Then
                Return True
            ElseIf workValidation Is Nothing AndAlso answerValidation IsNot Nothing Then
                Return False
            ElseIf workValidation IsNot Nothing AndAlso answerValidation Is Nothing Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workValidation.AllowBlank, answerValidation.AllowBlank) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workValidation.Error, answerValidation.Error) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DataValidationErrorStyleValues))(workValidation.ErrorStyle, answerValidation.ErrorStyle) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workValidation.ErrorTitle, answerValidation.ErrorTitle) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DataValidationImeModeValues))(workValidation.ImeMode, answerValidation.ImeMode) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DataValidationOperatorValues))(workValidation.Operator, answerValidation.Operator) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workValidation.Prompt, answerValidation.Prompt) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(workValidation.PromptTitle, answerValidation.PromptTitle) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workValidation.ShowDropDown, answerValidation.ShowDropDown) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workValidation.ShowErrorMessage, answerValidation.ShowErrorMessage) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workValidation.ShowInputMessage, answerValidation.ShowInputMessage) Then
                Return False
            ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DataValidationValues))(workValidation.Type, answerValidation.Type) Then
                Return False
            Else
                ' The two formula slots are taken from each validation so that the criteria text
                ' can be compared after the attributes.
                Dim workFormula1 As X14.DataValidationForumla1 = workValidation.DataValidationForumla1
                Dim workFormula2 As X14.DataValidationForumla2 = workValidation.DataValidationForumla2
                Dim answerFormula1 As X14.DataValidationForumla1 = answerValidation.DataValidationForumla1
                Dim answerFormula2 As X14.DataValidationForumla2 = answerValidation.DataValidationForumla2
                ' Each formula slot must be present in both files or in neither.
                If workFormula1 Is Nothing AndAlso answerFormula1 IsNot Nothing Then
                    Return False
                ElseIf workFormula1 IsNot Nothing AndAlso answerFormula1 Is Nothing Then
                    Return False
                ElseIf workFormula2 Is Nothing AndAlso answerFormula2 IsNot Nothing Then
                    Return False
                ElseIf workFormula2 IsNot Nothing AndAlso answerFormula2 Is Nothing Then
                    Return False
                Else
                    ' Only the first Formula of each slot is compared, by exact,
                    ' case-sensitive text, so "A1:A5" and "a1:a5" count as different.
                    If workFormula1 IsNot Nothing AndAlso answerFormula1 IsNot Nothing Then
                        Dim workFormula As XO.Formula = workFormula1.Elements(Of XO.Formula)().FirstOrDefault()
                        Dim answerFormula As XO.Formula = answerFormula1.Elements(Of XO.Formula)().FirstOrDefault()
                        If Not workFormula.InnerText.Equals(answerFormula.InnerText) Then Return False
                    End If
                    ' The second slot follows the same rule as the first and is compared only when
                    ' both files have it.
                    If workFormula2 IsNot Nothing AndAlso answerFormula2 IsNot Nothing Then
                        Dim workFormula As XO.Formula = workFormula2.Elements(Of XO.Formula)().FirstOrDefault()
                        Dim answerFormula As XO.Formula = answerFormula2.Elements(Of XO.Formula)().FirstOrDefault()
                        If Not workFormula.InnerText.Equals(answerFormula.InnerText) Then Return False
                    End If
                    ' This is reached when all attributes match and every formula present in both
                    ' files has the same text.
                    Return True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The font name is not compared. The first property that differs ends the check without
    ''' looking at the rest.
    ''' </summary>
    Protected Function IsSameFont(work As Spreadsheet.Font, answer As Spreadsheet.Font) As Boolean
        ' Two missing fonts match. Otherwise each property helper below applies its own rule that
        ' absence on both sides counts as a match.
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Font)(work, answer) Then
            Return False
        ElseIf Not IsSameCellFontBold(work, answer) Then
            Return False
        ElseIf Not IsSameCellFontItalic(work, answer) Then
            Return False
        ElseIf Not IsSameCellFontUnderLine(work, answer) Then
            Return False
        ElseIf Not IsSameCellFontSize(work, answer) Then
            Return False
        ElseIf Not IsSameCellFontColor(work, answer) Then
            Return False
        Else
            Return True
        End If
    End Function

    Protected Function IsSameCellFontItalic(sheetIndex As Integer, row As Integer, columnLetter As String, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontItalic(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' The work and answer sheet indexes are separate. The font compared is the one GetCellFont
    ''' resolves for the given cell in each file.
    ''' </summary>
    Protected Function IsSameCellFontItalic(sheetIndex As Integer, row As Integer, col As Integer, answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            Dim workFont As Spreadsheet.Font = Me.WorkDocument.GetCellFont(sheetIndex, row, col)
            Dim answerFont As Spreadsheet.Font = Me.AnswerDocument.GetCellFont(answerSheetIndex, row, col)
            Return IsSameCellFontItalic(workFont, answerFont)
        End If
    End Function

    ''' <summary>
    ''' The comparison runs at three levels: font presence, Italic element presence, then the Val
    ''' attribute. Absence on both sides at either of the first two levels counts as a match.
    ''' </summary>
    Protected Function IsSameCellFontItalic(workFont As Spreadsheet.Font, answerFont As Spreadsheet.Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Font)(workFont, answerFont) Then
            Return False
        ElseIf workFont.Italic Is Nothing AndAlso answerFont.Italic Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Italic)(workFont.Italic, answerFont.Italic) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workFont.Italic.Val, answerFont.Italic.Val) Then
            Return False
        Else
            Return True
        End If
    End Function

    Protected Function IsSameCellFontUnderLine(sheetIndex As Integer, row As Integer, columnLetter As String, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontUnderLine(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' This overload follows the italic pattern, with a -1 sheet index failing before any font is
    ''' fetched.
    ''' </summary>
    Protected Function IsSameCellFontUnderLine(sheetIndex As Integer, row As Integer, col As Integer, answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            Dim workFont As Spreadsheet.Font = Me.WorkDocument.GetCellFont(sheetIndex, row, col)
            Dim answerFont As Spreadsheet.Font = Me.AnswerDocument.GetCellFont(answerSheetIndex, row, col)
            Return IsSameCellFontUnderLine(workFont, answerFont)
        End If
    End Function

    ''' <summary>
    ''' This uses the same three-level pattern as the italic check, but Val is an UnderlineValues
    ''' enum, so Single against Double fails.
    ''' </summary>
    Protected Function IsSameCellFontUnderLine(workFont As Spreadsheet.Font, answerFont As Spreadsheet.Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Font)(workFont, answerFont) Then
            Return False
        ElseIf workFont.Underline Is Nothing AndAlso answerFont.Underline Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Underline)(workFont.Underline, answerFont.Underline) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of UnderlineValues))(workFont.Underline.Val, answerFont.Underline.Val) Then
            Return False
        Else
            Return True
        End If
    End Function

    Protected Function IsSameCellFontBold(sheetIndex As Integer, row As Integer, columnLetter As String, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontBold(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' The sheet indexes are handled as in the italic overload, and the fetched fonts go to the
    ''' Font-level bold check.
    ''' </summary>
    Protected Function IsSameCellFontBold(sheetIndex As Integer, row As Integer, col As Integer, answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            Dim workFont As Spreadsheet.Font = Me.WorkDocument.GetCellFont(sheetIndex, row, col)
            Dim answerFont As Spreadsheet.Font = Me.AnswerDocument.GetCellFont(answerSheetIndex, row, col)
            Return IsSameCellFontBold(workFont, answerFont)
        End If
    End Function

    ''' <summary>
    ''' This follows the italic pattern with the Bold element and its Val attribute.
    ''' </summary>
    Protected Function IsSameCellFontBold(workFont As Spreadsheet.Font, answerFont As Spreadsheet.Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Font)(workFont, answerFont) Then
            Return False
        ElseIf workFont.Bold Is Nothing AndAlso answerFont.Bold Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Bold)(workFont.Bold, answerFont.Bold) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)(workFont.Bold.Val, answerFont.Bold.Val) Then
            Return False
        Else
            Return True
        End If
    End Function

    Protected Function IsSameCellFontSize(sheetIndex As Integer, row As Integer, columnLetter As String, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontSize(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' The parameter is named workSheetIndex here, but it plays the same role as sheetIndex in the
    ''' sibling overloads.
    ''' </summary>
    Protected Function IsSameCellFontSize(workSheetIndex As Integer, row As Integer, col As Integer, answerSheetIndex As Integer) As Boolean
        If workSheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            Dim workFont As Spreadsheet.Font = Me.WorkDocument.GetCellFont(workSheetIndex, row, col)
            Dim answerFont As Spreadsheet.Font = Me.AnswerDocument.GetCellFont(answerSheetIndex, row, col)
            Return IsSameCellFontSize(workFont, answerFont)
        End If
    End Function

    ''' <summary>
    ''' No tolerance argument is passed to the size comparison, unlike the width comparison in
    ''' IsSameColumnWidth.
    ''' </summary>
    Protected Function IsSameCellFontSize(workFont As Spreadsheet.Font, answerFont As Spreadsheet.Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Font)(workFont, answerFont) Then
            Return False
        ElseIf workFont.FontSize Is Nothing AndAlso answerFont.FontSize Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of FontSize)(workFont.FontSize, answerFont.FontSize) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workFont.FontSize.Val, answerFont.FontSize.Val) Then
            Return False
        Else
            Return True
        End If
    End Function

    Protected Function IsSameCellFontColor(sheetIndex As Integer, row As Integer, columnLetter As String, answerSheetIndex As Integer) As Boolean
        Return IsSameCellFontColor(sheetIndex, row, SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter), answerSheetIndex)
    End Function

    ''' <summary>
    ''' The fonts are fetched as in the other cell-address overloads and compared by the Font-level
    ''' colour check.
    ''' </summary>
    Protected Function IsSameCellFontColor(sheetIndex As Integer, row As Integer, col As Integer, answerSheetIndex As Integer) As Boolean
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            Return False
        Else
            Dim workFont As Spreadsheet.Font = Me.WorkDocument.GetCellFont(sheetIndex, row, col)
            Dim answerFont As Spreadsheet.Font = Me.AnswerDocument.GetCellFont(answerSheetIndex, row, col)
            Return IsSameCellFontColor(workFont, answerFont)
        End If
    End Function

    ''' <summary>
    ''' Rgb, Theme and Tint all take part here, unlike IsSameTabColor, which compares only the
    ''' colour attributes the answer sets.
    ''' </summary>
    Protected Function IsSameCellFontColor(workFont As Spreadsheet.Font, answerFont As Spreadsheet.Font) As Boolean
        If workFont Is Nothing AndAlso answerFont Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Font)(workFont, answerFont) Then
            Return False
        ElseIf workFont.Color Is Nothing AndAlso answerFont.Color Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(Of Spreadsheet.Color)(workFont.Color, answerFont.Color) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(workFont.Color.Rgb, answerFont.Color.Rgb) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of UInt32Value)(workFont.Color.Theme, answerFont.Color.Theme) Then
            Return False
        ElseIf Not Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workFont.Color.Tint, answerFont.Color.Tint) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' allowRange is passed on as the permitted width difference. It defaults to a quarter of a
    ''' width unit.
    ''' </summary>
    Protected Function IsSameColumnWidth(sheetIndex As Integer, answerSheetIndex As Integer, col As Integer, Optional allowRange As Double = 0.25) As Boolean
        ' GetColumn receives each file's own sheet position and the numeric column. The column
        ' number itself is not adjusted.
        Dim workColumn As Column = Me.WorkDocument.GetColumn(sheetIndex, col)
        Dim answerColumn As Column = Me.AnswerDocument.GetColumn(answerSheetIndex, col)
        If workColumn Is Nothing AndAlso answerColumn Is Nothing Then
            Return True
        ElseIf workColumn IsNot Nothing AndAlso answerColumn Is Nothing Then
            Return False
        Else
            ' The column letter is needed because IsVisibleColumn takes a letter rather than a
            ' number.
            Dim columnLetter As String = SpreadsheetDocument.GetColumnLetterFromNumber(col)
            ' Visibility is checked only when the answer column is hidden, and then the work
            ' column must be hidden too. A hidden work column against a visible answer column
            ' is not rejected here.
            If Not Me.AnswerDocument.IsVisibleColumn(answerSheetIndex, columnLetter) Then
                If Me.WorkDocument.IsVisibleColumn(sheetIndex, columnLetter) Then Return False
            End If
            ' This condition separates the case where only the answer column element exists from
            ' the case where both exist, which falls to the Else branch.
            If answerColumn IsNot Nothing AndAlso workColumn Is Nothing Then
                ' The work file has no column element here, so its width is read through the
                ' office-document view instead. Its worksheets are numbered one higher than
                ' the Open XML indexes used above.
                Dim workWidth As Double = Me.WorkOfficeDocument.Worksheet(sheetIndex + 1).Column(col).Width
                Dim answerWidth As Double = Me.AnswerOfficeDocument.Worksheet(answerSheetIndex + 1).Column(col).Width
                ' The tolerance is inclusive on both sides. With an answer width of 10 and the
                ' default allowRange of 0.25, any work width from 9.75 to 10.25 passes.
                Return answerWidth - allowRange <= workWidth AndAlso workWidth <= answerWidth + allowRange
            Else
                ' Both column elements exist here, and the same tolerance applies to their
                ' stored widths.
                Return Me.IsSameVal_OpenXmlSimpleType(Of DoubleValue)(workColumn.Width, answerColumn.Width, allowRange)
            End If
        End If
    End Function

End Class
