' Checks that a PDF with the expected name exists in the user's Personal folder; VerifyInner and
' VerifyRealInner differ only in the file name. VerifyFile deletes what it finds in every case,
' and passes only when the file exists and its size is between 50 and 100 KB inclusive.
Imports System.IO
Imports Zalrovan.Mos.Core

''' <summary>作成したOfficeファイルをPDFファイルに変換するVerifier</summary>
Public Class Verifier1_39_01
    Inherits AbstractSpreadsheetVerifier

    Protected Overrides Function VerifyInner() As Boolean
        '
        '        =================================
        ' 正解：「e01-39.pdf」が作成されているかを確認する.
        '        =================================
        '
        Return VerifyFile("e01-39.pdf")
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        '
        '        =================================
        ' 正解：「成績最優秀者_bp.pdf」が作成されているかを確認する.
        '        =================================
        '
        Return VerifyFile("成績最優秀者_bp.pdf")
    End Function

    ''' <summary>
    ''' ファイルの存在を確認後、ファイルを削除
    ''' </summary>
    ''' <param name="fileName">ファイル名</param>
    ''' <returns>True：成功.<para/>False：失敗</returns>
    Private Function VerifyFile(fileName As String) As Boolean

        Dim dir As DirectoryInfo = New DirectoryInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.Personal))

        ' ファイル存在確認
        Dim fileInfo As FileInfo = New FileInfo(Path.Combine(dir.FullName, fileName))

        If fileInfo.Exists Then

            ' Dividing the byte length by 1024 gives kilobytes as a Double: 51,200 bytes gives
            ' exactly 50 and passes, while 102,401 bytes gives just over 100 and fails.
            Dim size As Double = fileInfo.Length / 1024
            Dim isSize50 As Boolean = 50 <= size AndAlso size <= 100

            ' ファイルを削除
            fileInfo.Delete()

            ' The size result is taken before deletion, so the file is removed whether or not it
            ' passes.
            Return isSize50

        Else

            ' 生成ファイルがあれば削除
            Dim searchFileName As String = Path.GetFileNameWithoutExtension(fileName) & ".*"

            ' The pattern is the base name followed by .*, so for e01-39.pdf every e01-39.* file
            ' in the folder is deleted, and the check still fails.
            For Each f As FileInfo In dir.GetFiles(searchFileName)
                f.Delete()
            Next

        End If

        Return False

    End Function

End Class
