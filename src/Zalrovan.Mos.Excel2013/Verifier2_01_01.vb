' Passes only when the work workbook's theme name, converted with CStr, exactly equals a fixed
' theme name; the answer file is not consulted. Any other name, including an unchanged theme,
' fails, and case and character width both matter.
Imports DocumentFormat.OpenXml.Office2010.PowerPoint
Imports Zalrovan.Mos.Core


''' <summary>ワークブックにテーマを適用できているかどうか検証するVerifier</summary>
Public Class Verifier2_01_01
    Inherits AbstractSpreadsheetVerifier

    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （編集後エクセル）（解答用エクセル）
    ''' ・ワークブックテーマの名前
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        '        ==============================================================================
        ' ミス：テーマを変更するときには、「スタイル」でなく「テーマ」を使用すべきです.
        '        ==============================================================================
        Dim themeName As String = CStr(WorkDocument.GetWorkBookTheme().Name)


        '        ===========================
        ' 正解：ワークブックテーマをチェックする.
        '        ===========================

        If Not "スライス".Equals(themeName) Then

            Return False
        End If

        Return True
    End Function
End Class
