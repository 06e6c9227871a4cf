''' <summary>
''' スプレッドシート2.23.1の検証を行います。
''' </summary>
Public Class Verifier2_23_01
    Inherits Core.AbstractSpreadsheetVerifier

    ''' <summary>
    ''' The sheet name also appears literally in the three area formats below, so renaming the sheet
    ''' means changing all four strings.
    ''' </summary>
    Private Const TargetSheetName As String = "売上集計"

    ''' <summary>
    ''' {0} and {1} are the first and last row numbers; for example
    ''' String.Format(H8DefinedNameAreaFormat, 9, 62) gives 売上集計!$H$9:$H$62, which is later compared
    ''' as exact text with a defined name's InnerText.
    ''' </summary>
    Private Const H8DefinedNameAreaFormat As String = "売上集計!$H${0}:$H${1}"
    Private Const I8DefinedNameAreaFormat As String = "売上集計!$I${0}:$I${1}"
    Private Const J8DefinedNameAreaFormat As String = "売上集計!$J${0}:$J${1}"

    ''' <summary>
    ''' 検証を実行します。
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' Only the work file's sheet index is needed, since the name lookups below search the work
        ' file alone.
        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        ' "作業:"から名前をとるため、作業に対してセルの文字列をつかむ
        If Not IsSameString(work_sheet_index, 8, "H", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(work_sheet_index, 8, "I", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(work_sheet_index, 8, "J", SheetIndexType.Document) Then
            Return False
        End If

        ' These values are read only after the three IsSameString checks above have passed, and
        ' each becomes the key for finding a defined name.
        Dim work_h8_str As String = WorkDocument.GetCellValue(work_sheet_index, 8, "H")
        Dim work_i8_str As String = WorkDocument.GetCellValue(work_sheet_index, 8, "I")
        Dim work_j8_str As String = WorkDocument.GetCellValue(work_sheet_index, 8, "J")

        ' 作業時点で設定されている支店表名から探す
        Dim h8_work_definedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(work_h8_str))
        Dim i8_work_definedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(work_i8_str))
        Dim j8_work_definedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(work_j8_str))

        ' FirstOrDefault returns Nothing when no defined name equals the cell text (String.Equals
        ' is case-sensitive), and that case fails the check.
        If h8_work_definedName Is Nothing Then
            Return False
        End If

        If i8_work_definedName Is Nothing Then
            Return False
        End If

        If j8_work_definedName Is Nothing Then
            Return False
        End If

        ' H8 
        If Not h8_work_definedName.InnerText.Equals(String.Format(H8DefinedNameAreaFormat, 9, 62)) Then
            ' Only the range from row 9 to row 62 is accepted here, and the text must match
            ' exactly, including the sheet name and the $ markers, so a reference written without
            ' $ fails.
            Return False
        End If

        ' I8 
        If Not i8_work_definedName.InnerText.Equals(String.Format(I8DefinedNameAreaFormat, 9, 62)) Then
            Return False
        End If

        ' J8 
        If Not j8_work_definedName.InnerText.Equals(String.Format(J8DefinedNameAreaFormat, 9, 62)) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' 検証するかどうかを示す値を取得します。
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal As Boolean
        Get
            ' This fixed True overrides the base property and is paired with the
            ' VerifyInnerMistake override at the end of this class.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' 実データにおいて、検証を実行します。
    ''' </summary>
    ''' <remarks>
    ''' 大半の問題において、実データに対する検証は、VerifyInner()メソッドの結果と同じですので、
    ''' その場合は、実装する必要はありません。<br/>
    ''' しかし、ひとつの問題に対して複数の解答パターンを許容する場合、GUID設定が複数個存在するといった場合など、
    ''' 両者の検証内容が異なる場合は、本メソッドをオーバーライドしてください。
    ''' </remarks>
    Protected Overrides Function VerifyRealInner() As Boolean
        ' The same steps as VerifyInner, except that the range comparison at the end accepts a
        ' second end row.
        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        If Not IsSameString(work_sheet_index, 8, "H", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(work_sheet_index, 8, "I", SheetIndexType.Document) Then
            Return False
        End If

        If Not IsSameString(work_sheet_index, 8, "J", SheetIndexType.Document) Then
            Return False
        End If

        Dim work_h8_val As String = WorkDocument.GetCellValue(work_sheet_index, 8, "H")
        Dim work_i8_val As String = WorkDocument.GetCellValue(work_sheet_index, 8, "I")
        Dim work_j8_val As String = WorkDocument.GetCellValue(work_sheet_index, 8, "J")

        Dim h8_work_definedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(work_h8_val))
        Dim i8_work_definedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(work_i8_val))
        Dim j8_work_definedName As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(work_j8_val))

        '' 名前が設定されていない
        If h8_work_definedName Is Nothing Then
            Return False
        End If

        '' 名前が設定されていない
        If i8_work_definedName Is Nothing Then
            Return False
        End If

        '' 名前が設定されていない
        If j8_work_definedName Is Nothing Then
            Return False
        End If

        ' Either end row 62 or end row 65 is accepted; for example 売上集計!$H$9:$H$65 passes, while
        ' the start row must still be 9.
        If Not (h8_work_definedName.InnerText.Equals(String.Format(H8DefinedNameAreaFormat, 9, 62)) OrElse h8_work_definedName.InnerText.Equals(String.Format(H8DefinedNameAreaFormat, 9, 65))) Then
            Return False
        End If

        If Not (i8_work_definedName.InnerText.Equals(String.Format(I8DefinedNameAreaFormat, 9, 62)) OrElse i8_work_definedName.InnerText.Equals(String.Format(I8DefinedNameAreaFormat, 9, 65))) Then
            Return False
        End If

        If Not (j8_work_definedName.InnerText.Equals(String.Format(J8DefinedNameAreaFormat, 9, 62)) OrElse j8_work_definedName.InnerText.Equals(String.Format(J8DefinedNameAreaFormat, 9, 65))) Then
            Return False
        End If

        Return True

    End Function

    '2.22.1のG8セルに別の値を入力し、その値が定義されている場合、間違って書式設定
    ''' <summary>
    ''' 間違った操作をしていないかどうかを検証します。
    ''' </summary>
    ''' <returns>
    ''' 検証を達成した場合、True。<br/>
    ''' 間違った操作をしてしまった場合、False。
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        ' G8's text is used as a name key: the check fails if any defined name in the work file
        ' equals that text, and passes when none does.
        Dim work_sheet_index As Integer = WorkDocument.GetSheetIndex(TargetSheetName)

        Dim g8s As String = WorkDocument.GetCellValue(work_sheet_index, 8, "G")

        ' If the value read from G8 is Nothing, String.Equals returns False for every name, so g8
        ' is Nothing and the method returns True.
        Dim g8 As DocumentFormat.OpenXml.Spreadsheet.DefinedName = WorkDocument.GetDefinedNames(work_sheet_index).FirstOrDefault(Function(definedName) definedName.Name.Value.Equals(g8s))

        If g8 IsNot Nothing Then
            Return False
        End If

        Return True
    End Function

End Class
