' Passes only when the roaming building-blocks template exists and opens as a package with a
' glossary part and root element, and holds no glossary entry named exactly "問い合わせ". VerifyInner
' gets the file location from the shared GetBuildingBlocksInfo. That method joins the roaming
' building-blocks folder from SettingsWorkerBase to the fixed template name, and being Friend
' Shared it can be called without an instance. Only the saved template is read; no answer document
' takes part.
Imports System.IO
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 2-25-01 [挨拶文] に、校閲者 [問い合わせ] を使用した変更履歴が含まれない新しいビルディングブロックを作成し、変更を保存する
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_25_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Joined to the roaming building-blocks folder by GetBuildingBlocksInfo, so changing it
    ''' changes which template the check opens.
    ''' </summary>
    Private Const BuildingBlocksFileName As String = "Building Blocks_Mogi2.dotx"

    Protected Overrides Function VerifyInner() As Boolean
        ' 2-25-01 [挨拶文] に、校閲者 [問い合わせ] を使用した変更履歴が含まれない
        ' ファイルが存在する前提
        Dim FileInfo As System.IO.FileInfo = GetBuildingBlocksInfo()
        ' A missing template fails the check instead of counting as "no entry present".
        If (FileInfo.Exists = False) Then
            ' ない場合、エラー
            Return False
        End If

        ' ビルディングブロックを開く
        Using docp As Packaging.WordprocessingDocument = Packaging.WordprocessingDocument.Open(GetBuildingBlocksInfo.FullName, False)
            ' The package was opened read-only (second argument False), so the check does not
            ' alter the template.
            If (docp Is Nothing) Then
                Return False
            End If
            If (docp.MainDocumentPart Is Nothing) Then
                Return False
            End If
            ' A template without a glossary part holds no building blocks at all and still fails.
            If (docp.MainDocumentPart.GlossaryDocumentPart Is Nothing) Then
                Return False
            End If
            ' 用語集ドキュメントパートのルート要素がない場合はエラー
            If (docp.MainDocumentPart.GlossaryDocumentPart.RootElement Is Nothing) Then
                Return False
            End If
            ' Descendants searches the glossary at any depth; names without a val attribute are
            ' skipped, and only a whole-string match counts.
            Dim dpn As DocPartName = (From n In docp.MainDocumentPart.GlossaryDocumentPart.RootElement.Descendants(Of DocPartName)() Where (Not n.Val Is Nothing) AndAlso n.Val.Value = "問い合わせ").FirstOrDefault()
            ' Finding the entry means it was saved, which fails; the check passes only when no
            ' such name exists.
            If (dpn Is Nothing = False) Then
                ' [問い合わせ] がある場合、エラー
                Return False
            End If
            ' ない場合、OK
            Return True
        End Using

    End Function

    Friend Shared Function GetBuildingBlocksInfo() As FileInfo
        ' ビルディングブロックの保存場所
        Dim documetpath As DirectoryInfo = SettingsWorkerBase.GetRoamingBuildingBlocksPath

        Return New System.IO.FileInfo(Path.Combine(documetpath.FullName, BuildingBlocksFileName))
    End Function
End Class
