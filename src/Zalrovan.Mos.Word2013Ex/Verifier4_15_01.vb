' Checks the formatting of the last table in the body. Every paragraph in its first row must have
' the expected font for ASCII, East Asian and high-ANSI text, bold, complex-script bold and font
' size "24", all read from the paragraph-mark run properties. No other row may have Bold there.
Imports Zalrovan.Mos.Core
Imports Zalrovan.Mos.Core.VerifierHelper
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class Verifier4_15_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>検定処理</summary>
    Protected Overrides Function VerifyInner() As Boolean

        '表を取得する
        Dim targetTable As Table = WorkDocument.Body.Elements(Of Table)().LastOrDefault()

        '先頭の行を取得する
        Dim headerRow As TableRow = targetTable.Elements(Of TableRow)().FirstOrDefault()

        '先頭の行に含まれるセルについて、段落内の文字書式を検証する。
        For Each cell As TableCell In headerRow.Elements(Of TableCell)()
            For Each p As Paragraph In cell.Elements(Of Paragraph)()
                ' Only the paragraph mark's run properties are read, not those of the text runs.
                ' Header paragraphs need ParagraphProperties, mark run properties, RunFonts and
                ' FontSize present, because the code dereferences them directly.
                Dim mrrp As ParagraphMarkRunProperties = p.ParagraphProperties.ParagraphMarkRunProperties
                Dim runfonts As RunFonts = mrrp.Elements(Of RunFonts).FirstOrDefault

                'フォントの検証
                If Not "ＭＳ ゴシック".Equals(runfonts.Ascii.Value) Then
                    Return False
                End If
                If Not "ＭＳ ゴシック".Equals(runfonts.EastAsia.Value) Then
                    Return False
                End If
                If Not "ＭＳ ゴシック".Equals(runfonts.HighAnsi.Value) Then
                    Return False
                End If

                '太字の検証
                If mrrp.Elements(Of Bold).Count() = 0 Then
                    ' Only the presence of the element counts here, so a Bold element carrying any
                    ' val passes.
                    Return False
                End If
                If mrrp.Elements(Of BoldComplexScript).Count() = 0 Then
                    Return False
                End If

                'フォントサイズの検証
                If Not "24".Equals(mrrp.Elements(Of FontSize).FirstOrDefault.Val.Value) Then
                    ' FontSize is measured in half-points in Open XML, so "24" requires 12 pt; the
                    ' comparison is made on the raw string.
                    Return False
                End If
            Next
        Next

        '先頭の行以外の行について、太字が設定されていないことを検証する。
        For Each row As TableRow In targetTable.Elements(Of TableRow)()
            ' Skips the header row, which was checked above.
            If row.Equals(headerRow) Then
                Continue For
            End If

            For Each cell As TableCell In row.Elements(Of TableCell)()
                For Each p As Paragraph In cell.Elements(Of Paragraph)()
                    ' Unlike header paragraphs, body paragraphs without properties or without mark
                    ' run properties are accepted.
                    If p.ParagraphProperties Is Nothing Then
                        Continue For
                    End If

                    If p.ParagraphProperties.ParagraphMarkRunProperties Is Nothing Then
                        Continue For
                    End If

                    ' Only Bold is checked for body rows; BoldComplexScript there does not fail.
                    If p.ParagraphProperties.ParagraphMarkRunProperties.GetFirstChild(Of Bold)() IsNot Nothing Then
                        Return False
                    End If
                Next
            Next
        Next

        '正常終了
        Return True

    End Function

End Class
