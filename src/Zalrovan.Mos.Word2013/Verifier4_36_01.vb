' Checks that the work was saved as a PDF file in the user's Documents folder and that a registry
' value read through WordRegistry is zero. VerifyInner and VerifyRealInner differ only in the
' expected file name. Both delegate to VerifyFile, which deletes what it finds, so repeating a
' check after a success reports False.
Imports Zalrovan.Mos.Core
Public Class Verifier4_36_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' <para>「ファイルの種類」がPDFであること。</para>
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        If Not VerifyFile("w04-36.pdf") Then
            Return False
        End If
        Dim Val As Integer = WordRegistry(Of Integer).ViewFixedFormat.GetValueByRegistry()
        If Val <> 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' <para>「ファイルの種類」がPDFであること。尚、現実環境には標準拡張子（pdf）で保存する必要がある</para>
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean
        If Not VerifyFile("バザーのお知らせ_w04.pdf") Then
            Return False
        End If
        Dim Val As Integer = WordRegistry(Of Integer).ViewFixedFormat.GetValueByRegistry()
        If Val <> 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' If the exact file is found, it is deleted and True is returned. Otherwise every file sharing
    ''' the base name, with any extension, is deleted and False is returned. For example, when
    ''' checking for w04-36.pdf, a stray w04-36.docx is removed.
    ''' </summary>
    Private Function VerifyFile(ByVal fileName As String) As Boolean
        Dim folder As System.IO.DirectoryInfo _
                = New System.IO.DirectoryInfo(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments))
        Dim file As System.IO.FileInfo _
                = New System.IO.FileInfo(System.IO.Path.Combine(folder.FullName, fileName))
        If file.Exists Then
            file.Delete()
            Return True
        Else
            Dim pattern As String = System.IO.Path.GetFileNameWithoutExtension(fileName) & ".*"
            Dim matchFiles As System.IO.FileInfo() _
                    = folder.GetFiles(pattern)
            For Each f In matchFiles
                f.Delete()
            Next
            Return False
        End If
    End Function

End Class
