' Compares tab colours through the base IsSameTabColor for two named worksheets, in order. The
' first mismatch returns False, and True requires both to match.
Imports Zalrovan.Mos.Core

''' <summary>シートの見出しタブに色を設定できているかどうか検証するVerifier</summary>
Public Class Verifier2_05_01
    Inherits AbstractSpreadsheetVerifier

    ''' <returns>検証結果</returns>
    ''' <remarks>検証に必要な情報
    ''' （編集後エクセル）（解答用エクセル）
    ''' ・シートのタブの色
    ''' </remarks>
    Protected Overrides Function VerifyInner() As Boolean
        '        ==============================
        ' 正解：1シート目の色をチェックする.
        '        ==============================

        If Not IsSameTabColor("売上記録") Then

            Return False
        End If


        '        ==============================
        ' 正解：2シート目の色をチェックする.
        '        ==============================
        If Not IsSameTabColor("売上集計") Then

            Return False
        End If

        Return True

    End Function
End Class
