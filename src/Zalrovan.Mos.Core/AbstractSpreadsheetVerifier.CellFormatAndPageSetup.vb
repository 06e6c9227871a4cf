' Compares one cell, a rectangle of cells, or a whole sheet in the work workbook against the same
' place in the model-answer workbook, one formatting feature at a time: borders, wrap text,
' alignment, fill, number format and cell style, header and footer, page setup, print area, print
' options and orientation. Overloads that take column letters turn them into numbers, and range
' overloads expand into single-cell calls. Each single-cell or sheet method fetches the matching
' OpenXML element from WorkDocument and AnswerDocument at the same row and column, then passes the
' pair to a shared element comparer such as IsSameBorder, IsSameFill or IsSameAlignment. The
' comparers return False at the first attribute that differs. Methods that guard sheet indexes
' return False when either index is -1.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Spreadsheet

Partial Public MustInherit Class AbstractSpreadsheetVerifier
    Inherits AbstractVerifier

#Region "セル罫線関係"
    ''' <summary>
    ''' 指定範囲が作業ブック・模範ブックで同じ罫線か確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index(1始まり)</param>
    ''' <param name="columnLetter">評価対象作業ブックの列名</param>
    ''' <param name="row2"></param>
    ''' <param name="columnLetter2"></param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    Protected Function IsSameCellBorder( _
        ByVal sheetIndex As Integer, _
        ByVal row As Integer, _
        ByVal columnLetter As String, _
        ByVal row2 As Integer, _
        ByVal columnLetter2 As String, _
        ByVal answerSheetIndex As Integer) As Boolean

        ' Both corners become column numbers so the range can be walked with integer loops. The
        ' same numbers address the answer sheet, so work and answer are compared cell for cell at
        ' identical coordinates.
        Dim col1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Dim col2 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter2)

        ' Columns are the outer loop and rows the inner one. If the letters give 2 and 3 and the
        ' rows are 4 to 5, the cells visited are (4,2), (5,2), (4,3) and (5,3), and the first
        ' mismatch ends the walk. The loops step by +1, so a reversed corner (col2 below col1, or
        ' row2 below row) runs zero times and the range counts as matching.
        For col As Integer = col1 To col2
            For r As Integer = row To row2
                If Not Me.IsSameCellBorder(sheetIndex, r, col, answerSheetIndex) Then
                    'セル罫線が異なっていた場合は falseを返し終了
                    Return False
                End If
            Next
        Next

        ' Reached only when every cell in the rectangle matched, or when the rectangle held no
        ' cells.
        Return True
    End Function

    Protected Function IsSameCellBorder( _
                                ByVal sheetIndex As Integer, _
                                ByVal row As Integer, _
                                ByVal columnLetter As String, _
                                ByVal answerSheetIndex As Integer) As Boolean

        ' Converts the letter once and defers to the numeric overload, so the -1 guard and the
        ' border lookup live in one place.
        Dim col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Return Me.IsSameCellBorder(sheetIndex, row, col, answerSheetIndex)
    End Function

    ''' <summary>
    ''' 作業ブックと模範ブックのセル罫線が同じか調べます。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    Protected Function IsSameCellBorder(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Tested before any document access, so GetCellBorder is never called with a -1 index.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'ワークブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        ' Both lookups use the same row and col; only the sheet index differs between work and
        ' answer. Either result may be Nothing, and IsSameBorder handles that case.
        Dim workBorder As Border = Me.WorkDocument.GetCellBorder(sheetIndex, row, col)
        Dim answerBorder As Border = Me.AnswerDocument.GetCellBorder(answerSheetIndex, row, col)

        ' The border rules live in IsSameBorder so that IsSameCellStyleFull can apply them to
        ' style-level formats as well as to single cells.
        Return Me.IsSameBorder(workBorder, answerBorder)
    End Function

    ''' <summary>
    ''' Compares nine sides in a fixed order (bottom, diagonal, end, horizontal, left, right, start,
    ''' top, vertical), each through IsSameBorderPropertiesType. The first side that disagrees
    ''' returns False, and the sides after it are not examined.
    ''' </summary>
    Protected Function IsSameBorder(ByVal work As Border, ByVal answer As Border) As Boolean

        If work Is Nothing AndAlso answer Is Nothing Then
            'ワーク、模範ともに、評価対象のセルに罫線が設定されていない場合
            Return True
        End If

        '評価対象のセルへの罫線設定の有無が一致するか
        If IsExistEither(work, answer) Then
            ' This exit must come before the side checks below, because they read properties of
            ' both work and answer.
            Return False
        End If

        '下線
        If Not IsSameBorderPropertiesType(work.BottomBorder, answer.BottomBorder) Then
            Return False
        End If
        ' 対角線
        If Not IsSameBorderPropertiesType(work.DiagonalBorder, answer.DiagonalBorder) Then
            Return False
        End If

        ' End Border
        If Not IsSameBorderPropertiesType(work.EndBorder, answer.EndBorder) Then
            Return False
        End If
        ' 水平方向の内罫線
        If Not IsSameBorderPropertiesType(work.HorizontalBorder, answer.HorizontalBorder) Then
            Return False
        End If

        ' 左罫線
        If Not IsSameBorderPropertiesType(work.LeftBorder, answer.LeftBorder) Then
            Return False
        End If

        ' 右罫線
        If Not IsSameBorderPropertiesType(work.RightBorder, answer.RightBorder) Then
            Return False
        End If

        ' Start Border
        If Not IsSameBorderPropertiesType(work.StartBorder, answer.StartBorder) Then
            Return False
        End If

        ' 上罫線
        If Not IsSameBorderPropertiesType(work.TopBorder, answer.TopBorder) Then
            Return False
        End If

        ' 垂直方向の内罫線
        If Not IsSameBorderPropertiesType(work.VerticalBorder, answer.VerticalBorder) Then
            Return False
        End If

        ' Reached only when all nine side pairs agreed.
        Return True

    End Function

#End Region

#Region "テキストの折り返し関連"
    ''' <summary>
    ''' テキストの折り返しが作業ブックと模範ブックで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index(1始まり)</param>
    ''' <param name="columnLetter">評価対象作業ブックの列名</param>
    ''' <param name="answerSheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellWrapText( _
        ByVal sheetIndex As Integer, _
        ByVal row As Integer, _
        ByVal columnLetter As String, _
        ByVal answerSheetIndex As Integer) As Boolean

        ' Letter overload. It converts the column once so the wrap-text rules exist only in the
        ' numeric overload.
        Dim column As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Return Me.IsSameCellWrapText(sheetIndex, row, column, answerSheetIndex)
    End Function

    Protected Function IsSameCellWrapText( _
        ByVal sheetIndex As Integer, _
        ByVal row As Integer, _
        ByVal column As Integer, _
        ByVal answerSheetIndex As Integer) As Boolean

        ' Checked first so that neither GetCellFormat call receives a -1 sheet index.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            '作業ブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        ' Either lookup may return Nothing. The branches below handle both-missing, one-missing
        ' and both-present separately, and none of them dereferences a missing format.
        Dim workCellFormat As CellFormat = Me.WorkDocument.GetCellFormat(sheetIndex, row, column)
        Dim answerCellFormat As CellFormat = Me.AnswerDocument.GetCellFormat(answerSheetIndex, row, column)

        If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then
            'ワーク、模範ともに、評価対象のセルに文字列を折り返して表示する設定が行われていない場合
            Return True
        End If

        If Me.IsExistEither(workCellFormat, answerCellFormat) Then
            'ワークシートまたは模範シートの片方にだけ文字列を折り返して表示する設定が行われている場合、
            'ApplyAlignment属性が一方に存在しない、もしくはfalseに設定されていれば
            'それは設定が省略されている規定値が一方に設定されているのであり、
            '仮にWrapText属性が存在していたとしても折り返し設定は一致したものとみなす。
            If workCellFormat Is Nothing _
                AndAlso (answerCellFormat.ApplyAlignment Is Nothing OrElse Not answerCellFormat.ApplyAlignment.Value) Then
                ' Example: the work cell has no format, and the answer format has no
                ' ApplyAlignment but does have an Alignment with WrapText set. The answer's wrap
                ' setting is ignored and the cells match. If the answer had ApplyAlignment True
                ' instead, this test would fail and the final Else would return False.
                Return True
            ElseIf answerCellFormat Is Nothing _
                AndAlso (workCellFormat.ApplyAlignment Is Nothing OrElse Not workCellFormat.ApplyAlignment.Value) Then
                ' Mirror of the previous case, with the work format as the lone side.
                Return True
            Else
                ' The lone format applies alignment explicitly, so the side without a format
                ' cannot match it.
                Return False
            End If
        Else
            ' With both formats present, their ApplyAlignment flags are compared before wrap text
            ' is looked at.
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFormat.ApplyAlignment, answerCellFormat.ApplyAlignment) Then
                Return False
            Else
                ' WrapText is compared only when the answer applies alignment. When the answer's
                ' ApplyAlignment is absent or False, any WrapText values on either side are
                ' ignored and the cells match.
                If Not answerCellFormat.ApplyAlignment Is Nothing AndAlso answerCellFormat.ApplyAlignment.Value Then
                    ' The null-conditional reads pass Nothing when a format has no Alignment
                    ' child, instead of throwing. A missing Alignment is therefore compared as if
                    ' WrapText were simply absent.
                    If Not Me.IsSameVal_OpenXmlSimpleType(Of BooleanValue)( _
                        workCellFormat.Alignment?.WrapText, _
                        answerCellFormat.Alignment?.WrapText) Then

                        Return False
                    End If
                End If

                Return True
            End If
        End If

    End Function

#End Region

#Region "セル内の文字の配置関連"

    ''' <summary>
    ''' セルの配置が作業ブックと模範ブックで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index(1始まり)</param>
    ''' <param name="columnLetter">評価対象作業ブックの列名</param>
    ''' <param name="row2"></param>
    ''' <param name="columnLetter2"></param>
    ''' <param name="answerSheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellAlignment( _
                               ByVal sheetIndex As Integer, _
                               ByVal row As Integer, _
                               ByVal columnLetter As String, _
                               ByVal row2 As Integer, _
                               ByVal columnLetter2 As String, _
                               ByVal answerSheetIndex As Integer) As Boolean

        ' Same rectangle walk as the border range check: columns outer and rows inner, identical
        ' coordinates on both sheets, the first mismatch stops the walk, and a reversed range
        ' matches trivially.
        Dim col1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Dim col2 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter2)

        For col As Integer = col1 To col2
            For r As Integer = row To row2
                If Not Me.IsSameCellAlignment(sheetIndex, r, col, answerSheetIndex) Then
                    'セルの配置が異なっていた場合は falseを返し終了
                    Return False
                End If
            Next
        Next

        ' Every cell in the rectangle matched, or the rectangle held no cells.
        Return True
    End Function

    Protected Function IsSameCellAlignment( _
                                ByVal sheetIndex As Integer, _
                                ByVal row As Integer, _
                                ByVal columnLetter As String, _
                                ByVal answerSheetIndex As Integer) As Boolean

        ' Letter overload. It converts once and defers to the numeric overload, which holds the
        ' guard and the alignment rules.
        Dim col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Return Me.IsSameCellAlignment(sheetIndex, row, col, answerSheetIndex)
    End Function

    ''' <summary>
    ''' セルの配置が作業ブックと模範ブックで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellAlignment(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Checked first so the GetCellFormat lookups never receive -1.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'ワークブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        ' Either format may be Nothing. The branches below follow the same missing-format rules as
        ' the wrap-text check.
        Dim workCellFormat As CellFormat = Me.WorkDocument.GetCellFormat(sheetIndex, row, col)
        Dim answerCellFormat As CellFormat = Me.AnswerDocument.GetCellFormat(answerSheetIndex, row, col)

        If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then
            'ワーク、模範ともに、評価対象のセルに配置の設定が行われていない場合
            Return True
        End If

        If Me.IsExistEither(workCellFormat, answerCellFormat) Then
            'ワークシートまたは模範シートの片方にだけ書式設定が行われている場合、
            'ApplyAlignment属性が一方に存在しない、もしくはfalseに設定されていれば
            'それは設定が省略されている規定値が一方に設定されているのであり、
            '仮にAlignment要素が存在していたとしても配置設定は一致したものとみなす。
            If workCellFormat Is Nothing _
                AndAlso (answerCellFormat.ApplyAlignment Is Nothing OrElse Not answerCellFormat.ApplyAlignment.Value) Then
                ' Example: the work cell has no format, and the answer format has ApplyAlignment
                ' False with a centered Horizontal value. The answer alignment counts as not
                ' applied, so the cells match.
                Return True
            ElseIf answerCellFormat Is Nothing _
                AndAlso (workCellFormat.ApplyAlignment Is Nothing OrElse Not workCellFormat.ApplyAlignment.Value) Then
                ' Mirror case: the work format is the lone side and does not apply alignment, so
                ' its Alignment element is disregarded.
                Return True
            Else
                ' The lone format applies alignment explicitly, which the side without a format
                ' cannot match.
                Return False
            End If
        Else
            ' 配置に関する記述があるかを確認
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFormat.ApplyAlignment, answerCellFormat.ApplyAlignment) Then
                ' The ApplyAlignment flags disagree, so the alignment children are not compared at
                ' all.
                Return False

            Else
                ' Alignment children are compared only when the answer sets ApplyAlignment True.
                ' Otherwise any Alignment elements present are ignored and the cells match.
                If answerCellFormat.ApplyAlignment IsNot Nothing AndAlso answerCellFormat.ApplyAlignment.Value Then
                    ' Either Alignment may be Nothing. IsSameAlignment treats two missing ones as
                    ' equal and decides the other cases itself.
                    Dim work As DocumentFormat.OpenXml.Spreadsheet.Alignment = workCellFormat.Alignment
                    Dim answer As DocumentFormat.OpenXml.Spreadsheet.Alignment = answerCellFormat.Alignment

                    If Not Me.IsSameAlignment(work, answer) Then
                        Return False
                    End If
                End If

                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Only the Horizontal, Vertical and Indent attributes decide the result. Other alignment
    ''' attributes, such as WrapText or text rotation, are not consulted here, which is why wrap
    ''' text has its own check. IsSameCellStyleFull also uses this method for style-level formats.
    ''' </summary>
    Protected Function IsSameAlignment(ByVal work As Alignment, ByVal answer As Alignment) As Boolean

        '配置
        If work Is Nothing AndAlso answer Is Nothing Then
            '配置はどちらも設定されていない(標準配置)
            Return True
        End If

        ' Must precede the attribute reads below, which dereference both work and answer.
        If Me.IsExistEither(work, answer) Then
            'ワークブックまたは模範ブックのどちらかにだけ配置の設定がされているので不一致
            Return False
        End If

        '水平配置
        If Not Me.IsSameVal_OpenXmlSimpleType( _
            work.Horizontal, answer.Horizontal) Then

            ' Horizontal values differ, so Vertical and Indent are not examined.
            Return False
        End If

        '垂直配置
        If Not Me.IsSameVal_OpenXmlSimpleType( _
            work.Vertical, answer.Vertical) Then

            ' Vertical values differ; Indent is not examined.
            Return False
        End If

        'インデント
        If Not Me.IsSameVal_OpenXmlSimpleType( _
            work.Indent, answer.Indent) Then

            Return False
        End If

        '一致と判断する
        Return True
    End Function
#End Region

#Region "背景パターンあれこれ"

    ''' <summary>
    ''' セルの背景の塗りつぶしパターン、色などあれこれが
    ''' 作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="columnLetter">作業ブックの列名</param>
    ''' <param name="row2"></param>
    ''' <param name="columnLetter2"></param>
    ''' <param name="answerSheetIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellFill( _
        ByVal sheetIndex As Integer, _
        ByVal row As Integer, _
        ByVal columnLetter As String, _
        ByVal row2 As Integer, _
        ByVal columnLetter2 As String, _
        ByVal answerSheetIndex As Integer) As Boolean

        ' Same rectangle walk as the border and alignment range checks: columns outer, rows inner,
        ' first mismatch stops the walk, and a reversed range matches trivially.
        Dim col1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Dim col2 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter2)

        For col As Integer = col1 To col2
            For r As Integer = row To row2
                If Not Me.IsSameCellFill(sheetIndex, r, col, answerSheetIndex) Then
                    '塗りつぶし設定が異なっていた場合は falseを返し終了
                    Return False
                End If
            Next
        Next

        ' Every cell in the rectangle has a matching fill, or the rectangle held no cells.
        Return True
    End Function

    ''' <summary>
    ''' セルの背景の塗りつぶしパターン、色などあれこれが
    ''' 作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="columnLetter">作業ブックの列名</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellFill( _
        ByVal sheetIndex As Integer, _
        ByVal row As Integer, _
        ByVal columnLetter As String, _
        ByVal answerSheetIndex As Integer) As Boolean

        ' Letter overload. It converts once and defers to the numeric overload.
        Dim col As Integer = SpreadsheetDocument.GetColumnNumberFromLetter(columnLetter)
        Return Me.IsSameCellFill(sheetIndex, row, col, answerSheetIndex)
    End Function

    ''' <summary>
    ''' セルの背景の塗りつぶしパターン、色などあれこれが
    ''' 作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellFill(ByVal sheetIndex As Integer, _
                                      ByVal row As Integer, _
                                      ByVal col As Integer, _
                                      ByVal answerSheetIndex As Integer) As Boolean

        Dim workCellFormat As CellFormat = Me.WorkDocument.GetCellFormat(sheetIndex, row, col)
        Dim answerCellFormat As CellFormat = Me.AnswerDocument.GetCellFormat(answerSheetIndex, row, col)

        ' The result depends only on the Fill elements fetched for each cell, at the same row and
        ' column on both sheets.
        Dim workFill As Fill = Me.WorkDocument.GetFill(sheetIndex, row, col)
        Dim answerFill As Fill = Me.AnswerDocument.GetFill(answerSheetIndex, row, col)

        ' The fill rules live in IsSameFill so that style-level fills in IsSameCellStyleFull
        ' follow the same rules.
        Return Me.IsSameFill(workFill, answerFill)
    End Function


    ''' <summary>
    ''' セルの背景の塗りつぶしパターン、色などあれこれが
    ''' 作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="workFill">作業ブックのFill</param>
    ''' <param name="answerFill">模範ブックのFill</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSameFill(ByVal workFill As Fill, ByVal answerFill As Fill) As Boolean
        If workFill Is Nothing AndAlso answerFill Is Nothing Then
            'ワークブックと模範ブックとも塗りつぶしの指定がない場合は一致とみなす
            Return True
        ElseIf workFill Is Nothing OrElse answerFill Is Nothing Then
            'ワークブックか模範ブックの片方のみ塗りつぶしの指定がある場合
            If workFill IsNot Nothing AndAlso workFill.PatternFill IsNot Nothing AndAlso workFill.PatternFill.PatternType IsNot Nothing Then
                ' A lone fill whose PatternFill has PatternType None is treated as no fill, so the
                ' result is True; any other pattern type on the lone side is a mismatch. Example:
                ' the answer fill is absent and the work pattern is solid, giving False; a work
                ' pattern of none gives True.
                Return workFill.PatternFill.PatternType.Value = PatternValues.None
            ElseIf answerFill IsNot Nothing AndAlso answerFill.PatternFill IsNot Nothing AndAlso answerFill.PatternFill.PatternType IsNot Nothing Then
                ' Mirror case: the answer fill is the lone side, and it matches only when its
                ' pattern type is None.
                Return answerFill.PatternFill.PatternType.Value = PatternValues.None
            End If
        End If

        ' These two early exits reject a gradient or pattern that the answer defines and the work
        ' lacks. The checks run one way only, so a gradient or pattern present only in the work
        ' fill does not by itself cause a mismatch.
        If answerFill.GradientFill IsNot Nothing AndAlso workFill.GradientFill Is Nothing Then
            Return False
        End If

        If answerFill.PatternFill IsNot Nothing AndAlso workFill.PatternFill Is Nothing Then
            Return False
        End If

        ' Gradient attributes are compared in the order Degree, Bottom, Left, Right, Top, Type.
        ' The gradient's child stop elements and their colors are not examined.
        If answerFill.GradientFill IsNot Nothing Then
            If workFill.GradientFill Is Nothing Then
                Return False

            Else
                '着色パターン傾斜型設定の一致を確認する
                If Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answerFill.GradientFill.Degree, workFill.GradientFill.Degree) Then
                    Return False
                ElseIf Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answerFill.GradientFill.Bottom, workFill.GradientFill.Bottom) Then
                    Return False
                ElseIf Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answerFill.GradientFill.Left, workFill.GradientFill.Left) Then
                    Return False
                ElseIf Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answerFill.GradientFill.Right, workFill.GradientFill.Right) Then
                    Return False
                ElseIf Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answerFill.GradientFill.Top, workFill.GradientFill.Top) Then
                    Return False
                ElseIf Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of GradientValues))(answerFill.GradientFill.Type, workFill.GradientFill.Type) Then
                    Return False
                End If
            End If
        End If

        ' The pattern type must agree before any colors are looked at. After that, the background
        ' color and then the foreground color are compared, each only when the answer defines it.
        If answerFill.PatternFill IsNot Nothing Then
            If workFill.PatternFill Is Nothing Then
                Return False
            Else
                'パターン設定の一致を確認する
                If Not IsSameVal_OpenXmlSimpleType(Of EnumValue(Of PatternValues))(answerFill.PatternFill.PatternType, workFill.PatternFill.PatternType) Then
                    Return False
                Else
                    '背景色の一致を確認する
                    Dim work As BackgroundColor = _
                        workFill.PatternFill.Elements(Of BackgroundColor)().FirstOrDefault

                    ' The work side scans the PatternFill children for the first BackgroundColor,
                    ' while the answer side reads the typed property. A Nothing on either side is
                    ' handled just below.
                    Dim answer As BackgroundColor = answerFill.PatternFill.BackgroundColor

                    ' When the answer has no background color, this check is skipped and the work
                    ' may carry any background color. Otherwise Rgb, Theme and Tint are compared
                    ' in that order.
                    If answer IsNot Nothing Then
                        If work Is Nothing Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(answer.Rgb, work.Rgb) Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)(answer.Theme, work.Theme) Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answer.Tint, work.Tint) Then
                            Return False
                        End If
                    End If

                    '模様の色の一致を確認する
                    Dim workForeColor As ForegroundColor = workFill.PatternFill.ForegroundColor
                    Dim answerForeColor As ForegroundColor = answerFill.PatternFill.ForegroundColor

                    ' The foreground (pattern) color follows the same rules as the background
                    ' color: it is checked only when the answer has one, then Rgb, Theme and Tint
                    ' are compared in turn.
                    If answerForeColor IsNot Nothing Then
                        If workForeColor Is Nothing Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of HexBinaryValue)(answerForeColor.Rgb, workForeColor.Rgb) Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of UInt32Value)(answerForeColor.Theme, workForeColor.Theme) Then
                            Return False

                        ElseIf Not IsSameVal_OpenXmlSimpleType(Of DoubleValue)(answerForeColor.Tint, workForeColor.Tint) Then
                            Return False
                        End If
                    End If

                End If
            End If
        End If

        ' Reached when every fill element the answer defines has an equal counterpart in the work
        ' fill.
        Return True
    End Function

#End Region

#Region "数値の表示形式あれこれ"
    ''' <summary>
    ''' 数値の表示形式があれこれが作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellStyle(ByVal sheetIndex As Integer, ByVal row As Integer, ByVal col As Integer) As Boolean
        ' Overloads without an answer index reuse sheetIndex for the answer workbook. Overloads
        ' without codes pass an empty list, so any difference in format code becomes a mismatch.
        Return Me.IsSameCellStyle(sheetIndex, row, col, sheetIndex, New List(Of String))
    End Function

    ''' <summary>
    ''' 数値の表示形式があれこれが作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="expectedNumberFormatCode">期待する書式設定の表示形式コード</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellStyle(ByVal sheetIndex As Integer, _
                                          ByVal row As Integer, _
                                          ByVal col As Integer, _
                                          ByVal expectedNumberFormatCode As String) As Boolean

        ' A null or empty argument adds nothing, which leaves the list empty, so no alternative
        ' code is accepted.
        Dim expectedNumberFormatCodes As New List(Of String)
        If Not String.IsNullOrEmpty(expectedNumberFormatCode) Then
            expectedNumberFormatCodes.Add(expectedNumberFormatCode)
        End If

        ' Same sheet index on both sides, with the one-element or empty list built above.
        Return Me.IsSameCellStyle(sheetIndex, row, col, sheetIndex, expectedNumberFormatCodes)
    End Function

    ''' <summary>
    ''' 数値の表示形式があれこれが作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="expectedNumberFormatCodes">期待する書式設定の表示形式コード一覧</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks>
    ''' 指定した表示形式の表示形式コードの配列に、結果書式の表示形式コードが含まれていれば一致とみなす。
    ''' </remarks>
    Protected Function IsSameCellStyle(ByVal sheetIndex As Integer, _
                                          ByVal row As Integer, _
                                          ByVal col As Integer, _
                                          ByVal expectedNumberFormatCodes As List(Of String)) As Boolean

        ' Passes the caller's list unchanged and reuses sheetIndex as the answer sheet.
        Return Me.IsSameCellStyle(sheetIndex, row, col, sheetIndex, expectedNumberFormatCodes)
    End Function

    ''' <summary>
    ''' 数値の表示形式があれこれが作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellStyle(ByVal sheetIndex As Integer, _
                                       ByVal row As Integer, _
                                       ByVal col As Integer, _
                                       ByVal answerSheetIndex As Integer) As Boolean

        ' An empty list means the work and answer format codes must be equal for the cells to
        ' match.
        Return Me.IsSameCellStyle(sheetIndex, row, col, answerSheetIndex, New List(Of String))
    End Function

    ''' <summary>
    ''' 数値の表示形式があれこれが作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <param name="expectedNumberFormatCode">期待する書式設定の表示形式コード</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellStyle(ByVal sheetIndex As Integer, _
                                          ByVal row As Integer, _
                                          ByVal col As Integer, _
                                          ByVal answerSheetIndex As Integer, _
                                          ByVal expectedNumberFormatCode As String) As Boolean

        ' As in the single-code overload, a null or empty code leaves the list empty.
        Dim expectedNumberFormatCodes As New List(Of String)
        If Not String.IsNullOrEmpty(expectedNumberFormatCode) Then
            expectedNumberFormatCodes.Add(expectedNumberFormatCode)
        End If

        ' All style overloads end in the five-argument overload below, which holds the only guard
        ' and comparison logic.
        Return Me.IsSameCellStyle(sheetIndex, row, col, answerSheetIndex, expectedNumberFormatCodes)
    End Function

    ''' <summary>
    ''' 数値の表示形式があれこれが作業ブックシートと模範ブックシートで同じか確認します。
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="row">評価対象作業ブックの行index</param>
    ''' <param name="col">作業ブックの列index</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <param name="expectedNumberFormatCodes">期待する書式設定の表示形式コード一覧</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks>
    ''' 指定した表示形式の表示形式コードの配列に、結果書式の表示形式コードが含まれていれば一致とみなす。
    ''' </remarks>
    Protected Function IsSameCellStyle(ByVal sheetIndex As Integer, _
                                          ByVal row As Integer, _
                                          ByVal col As Integer, _
                                          ByVal answerSheetIndex As Integer, _
                                          ByVal expectedNumberFormatCodes As List(Of String)) As Boolean
        ' Checked before any lookup, so no document is queried with -1.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            'ワークブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        ' After the next check, both formats exist, and only the number format and style name
        ' decide the result. Font, fill and border are not compared here.
        Dim workCellFormat As CellFormat = Me.WorkDocument.GetCellFormat(sheetIndex, row, col)
        Dim answerCellFormat As CellFormat = Me.AnswerDocument.GetCellFormat(answerSheetIndex, row, col)

        If workCellFormat Is Nothing AndAlso answerCellFormat Is Nothing Then
            'ワークも模範も標準書式なら一致
            Return True
        ElseIf workCellFormat Is Nothing OrElse answerCellFormat Is Nothing Then
            'いずれか片方だけ標準書式なら不一致
            Return False
        End If

        ' Style names are fetched for both cells but used only when neither side has a numbering
        ' format. So two cells that show the default number format still differ if they use
        ' different named cell styles.
        Dim workCellStyleName As String = Me.WorkDocument.GetCellStyleName(sheetIndex, row, col)
        Dim answerCellStyleName As String = Me.AnswerDocument.GetCellStyleName(answerSheetIndex, row, col)

        '表示形式を取得する
        Dim workNumberingFormat As NumberingFormat = Me.WorkDocument.GetNumberingFormat(workCellFormat)
        ' A Nothing on one side or both selects among the four branches below.
        Dim answerNumberingFormat As NumberingFormat = Me.AnswerDocument.GetNumberingFormat(answerCellFormat)

        If workNumberingFormat Is Nothing AndAlso answerNumberingFormat Is Nothing Then
            'セルスタイル名による書式の一致を確認する
            If Not workCellStyleName.Equals(answerCellStyleName) Then
                '同じセルスタイルが使用されていない場合、たとえ同じフォーマットコードであっても
                '一致とは判定しない
                Return False
            End If
        End If

        ' If only the work side has a numbering format, it is accepted only when its FormatCode is
        ' one of the expected codes. Example: expected {"0.0%"}, work code "0.0%", answer has
        ' none, so the cells match. With an empty list, Contains fails and the result is False. If
        ' only the answer has a format, the result is always False.
        If workNumberingFormat IsNot Nothing AndAlso answerNumberingFormat Is Nothing Then
            If expectedNumberFormatCodes Is Nothing Then
                Return False
            Else
                'ワーク側にのみ期待表示形式コードに含まれない書式設定があれば非一致
                If Not expectedNumberFormatCodes.Contains(workNumberingFormat.FormatCode.Value) Then
                    Return False
                End If
            End If
        ElseIf workNumberingFormat Is Nothing AndAlso answerNumberingFormat IsNot Nothing Then
            'モデル側にだけ書式設定があれば非一致
            Return False
        ElseIf workNumberingFormat IsNot Nothing AndAlso answerNumberingFormat IsNot Nothing Then
            '両方とも表示形式設定が行われている場合

            If Not workNumberingFormat.FormatCode.Value.Equals(answerNumberingFormat.FormatCode.Value) Then
                'ワークと模範書式設定のフォーマットコードが一致していない場合
                'セルの結果書式の表示形式コードが期待表示形式コードのいずれかと一致しない場合
                If expectedNumberFormatCodes IsNot Nothing _
                    AndAlso Not expectedNumberFormatCodes.Contains(workNumberingFormat.FormatCode.Value) Then

                    '期待表示形式コードのいずれとも一致しない
                    '⇒非一致
                    Return False
                End If
            End If
        Else
            'ワークも模範も表示形式設定なし
        End If

        ' Reached when the codes are equal, when neither side has a number format and the style
        ' names match, or when the work code is among the expected alternatives. Example: work
        ' "#,##0", answer "#,##0.00", expected {"#,##0"}: the codes differ, but the work code is
        ' listed, so the cells match.
        Return True
    End Function

    ''' <summary>
    ''' セルの数値表示形式以外の設定も含めて同じかどうかを返します。
    ''' </summary>
    ''' <param name="work">作業ブックのセルスタイル</param>
    ''' <param name="answer">模範ブックのセルスタイル</param>
    ''' <returns>一致する場合はtrue、一致しない場合はfalseを返す。</returns>
    ''' <remarks></remarks>
    Protected Function IsSameCellStyleFull(ByVal work As CellStyle,
                                                ByVal answer As CellStyle) As Boolean


        ' Once both styles exist, Name, Hidden and OutlineLevel are always compared. The
        ' formatting behind the style is compared only when the answer style has a FormatId.
        If work Is Nothing AndAlso answer Is Nothing Then
            Return True
        End If

        '片方が標準で他方がそうでない場合は
        If Me.IsExistEither(work, answer) Then
            '片方は nothing でもう一方があるのは条件不一致とする
            Return False
        End If

        'セルスタイル名の一致を確認する
        If Not Me.IsSameVal_OpenXmlSimpleType(work.Name, answer.Name) Then
            Return False
        End If

        '非表示設定の一致を確認する
        If Not Me.IsSameVal_OpenXmlSimpleType(work.Hidden, answer.Hidden) Then
            Return False
        End If

        ' セルのアウトラインレベルが一致しているか確認する
        If Not Me.IsSameVal_OpenXmlSimpleType(work.OutlineLevel, answer.OutlineLevel) Then
            Return False
        End If

        ' The work and answer FormatIds are resolved separately, each in its own document, so the
        ' ids need not be equal; only the formats they lead to are compared. The six Apply flags
        ' come first, then the number format, font, fill, border and alignment.
        If answer.FormatId IsNot Nothing Then
            'ワークブック側のセルスタイルの組み込みスタイルが変更されているか確認
            Dim workCellFmt As CellFormat = Me.WorkDocument.GetCellStyleFormat(CInt(work.FormatId.Value))
            Dim answerCellFmt As CellFormat = Me.AnswerDocument.GetCellStyleFormat(CInt(answer.FormatId.Value))

            '書式設定の適用属性を確認する
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFmt.ApplyAlignment, answerCellFmt.ApplyAlignment) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFmt.ApplyBorder, answerCellFmt.ApplyBorder) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFmt.ApplyFill, answerCellFmt.ApplyFill) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFmt.ApplyFont, answerCellFmt.ApplyFont) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFmt.ApplyNumberFormat, answerCellFmt.ApplyNumberFormat) Then
                Return False
            End If
            If Not Me.IsSameVal_OpenXmlSimpleType(workCellFmt.ApplyProtection, answerCellFmt.ApplyProtection) Then
                Return False
            End If

            '表示形式の一致を確認する
            Dim workNumberingFormat As NumberingFormat = Me.WorkDocument.GetNumberingFormat(workCellFmt)
            Dim answerNumberingFormat As NumberingFormat = Me.AnswerDocument.GetNumberingFormat(answerCellFmt)

            ' IsSameNumberingFormat decides this step, and it takes no list of expected codes, so
            ' the alternative-code rule of IsSameCellStyle does not apply to style formats.
            If Not Me.IsSameNumberingFormat(workNumberingFormat, answerNumberingFormat) Then
                Return False
            End If

            'フォントの一致を確認する
            Dim workFontFormat As Font = Me.WorkDocument.GetFont(workCellFmt)
            Dim answerFontFormat As Font = Me.AnswerDocument.GetFont(answerCellFmt)

            ' Font comparison is delegated entirely to IsSameFont.
            If Not Me.IsSameFont(workFontFormat, answerFontFormat) Then
                Return False
            End If

            '背景色などの一致を確認する
            Dim workFill As Fill = Me.WorkDocument.GetFill(workCellFmt)
            Dim answerFill As Fill = Me.AnswerDocument.GetFill(answerCellFmt)

            ' IsSameFill's rules apply: a lone fill with pattern None counts as no fill, and
            ' gradients or colors present only in the work style format do not fail this step.
            If Not Me.IsSameFill(workFill, answerFill) Then
                Return False
            End If

            '罫線の一致を確認する
            Dim workBorder As Border = Me.WorkDocument.GetBorder(workCellFmt)
            Dim answerBorder As Border = Me.AnswerDocument.GetBorder(answerCellFmt)

            ' Reuses IsSameBorder, so all nine border sides of the style formats must agree.
            If Not Me.IsSameBorder(workBorder, answerBorder) Then
                Return False
            End If

            'セル内の文字の配置の一致を確認する
            Dim workAlignment As Alignment = Me.WorkDocument.GetAlignment(workCellFmt)
            Dim answerAlignment As Alignment = Me.AnswerDocument.GetAlignment(answerCellFmt)

            ' As in IsSameAlignment, only the horizontal, vertical and indent settings take part.
            If Not Me.IsSameAlignment(workAlignment, answerAlignment) Then
                Return False
            End If

        End If

        ' Also reached without any format comparison when the answer style has no FormatId.
        Return True

    End Function
#End Region

#Region "HeaderFooter"

    ''' <summary>
    ''' 指定されたworksheetに設定されている印刷時のヘッダー、フッター情報が
    ''' 真の解答と同じであることを調べる
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 現在カスタムヘッダー/フッターの設定以外のものに対応していない
    ''' </remarks>
    Protected Function IsSameHeaderFooter(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Checked before GetWorkSheet is called, so no sheet is requested with -1.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            '作業ブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        '作業ブックの指定されたworksheetに設定されている情報を調べる
        Dim workHeaderFooter As HeaderFooter =
            WorkDocument.GetWorkSheet(sheetIndex).Elements(Of HeaderFooter)().FirstOrDefault
        '解答なブックの指定されたworksheetに設定されている情報を調べる
        Dim answerHeaderFooter As HeaderFooter =
            AnswerDocument.GetWorkSheet(answerSheetIndex).Elements(Of HeaderFooter)().FirstOrDefault

        ' A work sheet with no HeaderFooter element fails at once, whatever the answer sheet
        ' holds.
        If workHeaderFooter Is Nothing Then
            Return False

        Else
            ' Only the odd-page header and footer are compared; even-page and first-page texts are
            ' not. The text is compared as an exact string including its section codes, so
            ' "&CTitle" and "&LTitle" differ.
            If answerHeaderFooter.OddHeader IsNot Nothing AndAlso workHeaderFooter.OddHeader Is Nothing Then
                Return False

            ElseIf answerHeaderFooter.OddHeader Is Nothing AndAlso workHeaderFooter.OddHeader IsNot Nothing Then
                Return False

            ElseIf answerHeaderFooter.OddHeader IsNot Nothing AndAlso workHeaderFooter.OddHeader IsNot Nothing Then
                ' String.Equals is ordinal and case-sensitive, so header texts that differ only in
                ' letter case do not match.
                If Not answerHeaderFooter.OddHeader.Text.Equals(workHeaderFooter.OddHeader.Text) Then
                    Return False
                End If
            End If

            ' The footer is checked with the same three cases as the header: present on one side
            ' only fails, both present must match exactly, and both absent passes.
            If answerHeaderFooter.OddFooter IsNot Nothing AndAlso workHeaderFooter.OddFooter Is Nothing Then
                Return False

            ElseIf answerHeaderFooter.OddFooter Is Nothing AndAlso workHeaderFooter.OddFooter IsNot Nothing Then
                Return False

            ElseIf answerHeaderFooter.OddFooter IsNot Nothing AndAlso workHeaderFooter.OddFooter IsNot Nothing Then
                If Not answerHeaderFooter.OddFooter.Text.Equals(workHeaderFooter.OddFooter.Text) Then
                    Return False
                End If
            End If
        End If

        ' Both odd-page header and odd-page footer agreed, or were absent on both sides.
        Return True
    End Function

    ''' <summary>
    ''' 指定されたworksheetに設定されている印刷時のヘッダー、フッター情報が
    ''' 真の解答と同じであることを調べる
    ''' </summary>
    ''' <param name="sheetName">評価対象シートのシート名</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 現在カスタムヘッダー/フッターの設定以外のものに対応していない
    ''' </remarks>
    Protected Function IsSameHeaderFooter(ByVal sheetName As String) As Boolean
        ' The same sheet name is looked up in each workbook. If either lookup yields -1, the index
        ' overload returns False before reading any sheet.
        Return Me.IsSameHeaderFooter( _
            WorkDocument.GetSheetIndex(sheetName), AnswerDocument.GetSheetIndex(sheetName))
    End Function

#End Region

#Region "PageSetup"

    ''' <summary>
    ''' 指定されたworksheetに設定されている印刷時のページ設定情報が
    ''' 真の解答と同じであることを調べる
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function IsSamePageSetup(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Checked first so GetPageSetup never receives -1.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            '作業ブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        '作業ブックの指定されたworksheetに設定されている情報を調べる
        Dim workPageSetup As PageSetup = WorkDocument.GetPageSetup(sheetIndex)
        '解答なブックの指定されたworksheetに設定されている情報を調べる
        Dim answerPageSetup As PageSetup = AnswerDocument.GetPageSetup(answerSheetIndex)

        ' Seven attributes take part, in this order: Orientation, BlackAndWhite, CellComments,
        ' Draft, Errors, PageOrder, Scale. Paper size, fit-to-page counts and the other PageSetup
        ' attributes are not compared.
        If workPageSetup Is Nothing AndAlso answerPageSetup Is Nothing Then
            'ページ設定なしなら一致
            Return True
            '片方が標準で他方がそうでない場合は
        ElseIf Me.IsExistEither(workPageSetup, answerPageSetup) Then
            '片方は nothing でもう一方があるのは条件不一致とする
            Return False
        Else

            'ページの向き
            If Not Me.IsSameVal_OpenXmlSimpleType(workPageSetup.Orientation, answerPageSetup.Orientation) Then
                Return False
            End If

            ' 白黒印刷
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPageSetup.BlackAndWhite, answerPageSetup.BlackAndWhite) Then
                Return False
            End If

            ' コメント
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPageSetup.CellComments, answerPageSetup.CellComments) Then
                Return False
            End If

            ' ドラフト品質
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPageSetup.Draft, answerPageSetup.Draft) Then
                Return False
            End If

            ' セルのエラー
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPageSetup.Errors, answerPageSetup.Errors) Then
                Return False
            End If

            ' ページの印刷順序
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPageSetup.PageOrder, answerPageSetup.PageOrder) Then
                Return False
            End If

            ' 拡大縮小
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPageSetup.Scale, answerPageSetup.Scale) Then
                Return False
            End If

        End If

        ' Reached when both sheets lack a PageSetup, or when all seven compared attributes agreed.
        Return True
    End Function

#End Region

#Region "指定されたシートに設定されている印刷範囲が真の解答と同じであることを調べる"

    ''' <summary>
    ''' 指定されたシートに設定されている印刷範囲が真の解答と同じであることを調べる
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    Protected Function IsSamePrintArea(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        '作業ブックの指定されたシートに設定されている印刷範囲を調べる
        Dim workPrintArea As DefinedName =
            WorkDocument.GetDefinedNames(sheetIndex).FirstOrDefault(Function(n) n.Name.Value.Equals("_xlnm.Print_Area"))
        '模範ブックの指定されたシートに設定されている印刷範囲を調べる
        Dim answerPrintArea As DefinedName =
            AnswerDocument.GetDefinedNames(answerSheetIndex).FirstOrDefault(Function(n) n.Name.Value.Equals("_xlnm.Print_Area"))

        ' The built-in defined name _xlnm.Print_Area holds the print range as formula text, and
        ' the texts are compared as exact strings. So "Sheet1!$A$1:$D$20" and "Sheet1!A1:D20"
        ' differ even though they cover the same cells.
        If workPrintArea Is Nothing AndAlso answerPrintArea Is Nothing Then
            Return True

            '片方が標準で他方がそうでない場合は
        ElseIf Me.IsExistEither(workPrintArea, answerPrintArea) Then
            '片方は nothing でもう一方があるのは条件不一致とする
            Return False
        Else
            '印刷範囲同士を比較する
            If Not answerPrintArea.InnerText.Equals(workPrintArea.InnerText) Then
                Return False
            End If
        End If

        ' Both print areas are absent, or their texts are identical.
        Return True
    End Function

#End Region

#Region "指定されたシートに設定されている印刷オプションが真の解答と同じであることを調べる"

    ''' <summary>
    ''' 指定されたシートに設定されている印刷オプションが真の解答と同じであることを調べる
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <param name="isOnlyPageCenteringCheck">シートの中央配置のみをチェックする場合trueを、全ての印刷設定をチェックする場合省略もしくはfalseを指定します</param>
    ''' <returns></returns>
    Protected Function IsSamePrintOptions(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer, Optional ByVal isOnlyPageCenteringCheck As Boolean = False) As Boolean
        ' Checked first so GetPrintOptions never receives -1.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            '作業ブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        '作業ブックの指定されたシートに設定されている印刷オプションを調べる
        Dim workPrintOptions As PrintOptions = WorkDocument.GetPrintOptions(sheetIndex)
        '解答なブックの指定されたシートに設定されている印刷オプションを調べる
        Dim answerPrintOptions As PrintOptions = AnswerDocument.GetPrintOptions(answerSheetIndex)

        ' HorizontalCentered and VerticalCentered are compared whenever both elements exist.
        ' GridLines, GridLinesSet and Headings are compared only when isOnlyPageCenteringCheck is
        ' False. Example: with the flag True, a work sheet that prints gridlines still matches an
        ' answer that does not, as long as the centering agrees.
        If workPrintOptions Is Nothing AndAlso answerPrintOptions Is Nothing Then
            '印刷設定なしかつ解答もデフォルトなら一致
            Return True

            '片方が標準で他方がそうでない場合は
        ElseIf Me.IsExistEither(workPrintOptions, answerPrintOptions) Then
            '片方は nothing でもう一方があるのは条件不一致とする
            Return False
        Else
            '水平方向中央配置
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPrintOptions.HorizontalCentered, answerPrintOptions.HorizontalCentered) Then
                Return False
            End If

            '垂直方向中央配置
            If Not Me.IsSameVal_OpenXmlSimpleType( _
                workPrintOptions.VerticalCentered, answerPrintOptions.VerticalCentered) Then
                Return False
            End If

            '中央配置のみを判定する場合はここまで
            If Not isOnlyPageCenteringCheck Then
                '枠線
                If Not Me.IsSameVal_OpenXmlSimpleType( _
                    workPrintOptions.GridLines, answerPrintOptions.GridLines) Then
                    Return False
                End If

                '枠線を印刷する
                If Not Me.IsSameVal_OpenXmlSimpleType( _
                    workPrintOptions.GridLinesSet, answerPrintOptions.GridLinesSet) Then
                    Return False
                End If

                '行列番号
                If Not Me.IsSameVal_OpenXmlSimpleType( _
                    workPrintOptions.Headings, answerPrintOptions.Headings) Then
                    Return False
                End If
            End If
        End If

        ' Reached when both sheets lack print options, or when every attribute selected by the
        ' flag agreed.
        Return True
    End Function

#End Region

#Region "指定されたシートに設定されている文書の向きが真の解答と同じであることを調べる"

    ''' <summary>
    ''' 指定されたシートに設定されている文書の向きが真の解答と同じであることを調べる
    ''' </summary>
    ''' <param name="sheetIndex">評価対象作業ブックのシートインデックス</param>
    ''' <param name="answerSheetIndex">評価対象模範ブックのシートインデックス</param>
    ''' <returns></returns>
    Protected Function IsSamePageOrientation(ByVal sheetIndex As Integer, ByVal answerSheetIndex As Integer) As Boolean
        ' Checked first so GetPageSetup never receives -1.
        If sheetIndex = -1 OrElse answerSheetIndex = -1 Then
            '作業ブックか模範ブックに評価対象シートがなければ常に非一致
            Return False
        End If

        '作業ブックの指定されたシートに設定されている文書の向きを調べる
        Dim workPageSetup As PageSetup = WorkDocument.GetPageSetup(sheetIndex)
        '模範ブックの指定されたシートに設定されている文書の向きを調べる
        Dim answerPageSetup As PageSetup = AnswerDocument.GetPageSetup(answerSheetIndex)

        ' Same presence rules as IsSamePageSetup, but only Orientation is compared, so a differing
        ' scale or page order still counts as a match.
        If workPageSetup Is Nothing AndAlso answerPageSetup Is Nothing Then
            Return True
        ElseIf Me.IsExistEither(workPageSetup, answerPageSetup) Then
            Return False
        Else
            '文書の向き
            If Not Me.IsSameVal_OpenXmlSimpleType(workPageSetup.Orientation, answerPageSetup.Orientation) Then
                Return False
            End If
        End If

        ' Both PageSetup elements are absent, or their orientations agree.
        Return True
    End Function

#End Region

End Class
