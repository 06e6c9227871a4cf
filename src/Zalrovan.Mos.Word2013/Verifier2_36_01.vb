' Passes when Word's ruler registry value is off and the work session's last recorded zoom is
' exactly 120 percent. The registry is checked first.
Imports Zalrovan.Mos.Core

''' <summary>
''' Section2の検証処理クラス
''' </summary>
Public Class Verifier2_36_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' ルーラーが非表示か
        Dim setting As Integer = WordRegistry(Of Integer).Ruler.GetValueByRegistry
        ' vbFalse is 0, so any nonzero registry value fails.
        If setting <> vbFalse Then
            Return False
        End If
        ' 拡大率が120パーセントか
        If WorkOfficeManager.LastStatus.ZoomPercentage <> 120 Then
            Return False
        End If

        Return True
    End Function

End Class
