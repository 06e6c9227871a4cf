' Checks the document's mail-merge settings in the settings part. It must be a form letter, and
' its connection string must point at an existing file whose full path equals the resource file
' resolved for FileName. Its data-source object must map the FieldMapDataName column to
' FieldMapDataMappedName at column FieldMapDataColumn. Each step returns False on the first
' mismatch.
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.FileUtility


''' <summary>［差し込み文書］タブ-［文書の作成］-［差し込み印刷の開始］コマンドから［宛名に使用するリストの選択］ダイアログボックスを呼び出すことができること。</summary>
Public Class Verifier1_22_01
    Inherits AbstractWordprocessingDocumentVerifier
    ''' <summary>dataSource=お客さま名簿_bp.xlsx</summary>
    Private Const FileName As String = "お客さま名簿_bp.xlsx"
    ''' <summary>columnIndex=5</summary>
    Private Const FieldMapDataName As String = "保護者名"
    ''' <summary>
    ''' Together with FieldMapDataName, these describe the one field-map entry the data-source
    ''' object must contain.
    ''' </summary>
    Private Const FieldMapDataMappedName As String = "名"
    Private Const FieldMapDataColumn As UInt32 = 5UI

    Protected Overrides Function VerifyInner() As Boolean
        Dim mailMergeSettings As DocumentFormat.OpenXml.Wordprocessing.MailMerge = Me.WorkDocument.Settings.Base.Elements(Of DocumentFormat.OpenXml.Wordprocessing.MailMerge).FirstOrDefault()
        If mailMergeSettings Is Nothing Then Return False
        If Not mailMergeSettings.MainDocumentType.Val.Value.Equals(DocumentFormat.OpenXml.Wordprocessing.MailMergeDocumentValues.FormLetter) Then Return False

        If mailMergeSettings.ConnectString Is Nothing Then Return False

        Dim connection = mailMergeSettings.ConnectString.Val.Value
        ' Captures everything after "Data Source=" up to the next semicolon. For example,
        ' "Provider=X;Data Source=C:\a\b.xlsx;Mode=Y" yields C:\a\b.xlsx. If Data Source is the
        ' last entry with no trailing semicolon, nothing matches and the result is empty.
        Dim dataSourcePath = Regex.Match(connection, "Data Source=(?<DataSource>[^;]*);").Groups("DataSource").Value
        If String.IsNullOrEmpty(dataSourcePath) Then Return False

        Dim fi As New FileInfo(dataSourcePath)
        If Not fi.Exists Then Return False

        Dim filePath = ResourceFileInDocument(New FileInfo(FileName))
        ' This is an ordinal, case-sensitive comparison of absolute paths, so the same file
        ' reached through different casing counts as a mismatch.
        If Not String.Equals(fi.FullName, filePath.FullName) Then Return False

        Dim sourceObject = mailMergeSettings.DataSourceObject
        If sourceObject Is Nothing Then Return False

        ' Entries without a Name element are skipped before comparing, and only the first entry
        ' with the expected name is checked.
        Dim mapData = sourceObject.Elements(Of FieldMapData).Where(Function(w) w.Name IsNot Nothing AndAlso FieldMapDataName.Equals(w.Name.Val.Value)).FirstOrDefault()
        If mapData Is Nothing Then Return False

        If Not FieldMapDataMappedName.Equals(mapData.MappedName.Val.Value) Then Return False
        If Not mapData.ColumnIndex.Val.Value = FieldMapDataColumn Then Return False

        Return True

    End Function

End Class
