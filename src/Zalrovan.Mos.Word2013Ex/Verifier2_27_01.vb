' Passes exactly when WorkOfficeManager.LastStatus reports the work document as final; the
' document package itself is not inspected.
Imports Zalrovan.Mos.Core

''' <summary>
''' 2-27-01 ドキュメントを最終版として設定し、再入力を防ぐように設定する
''' </summary>
''' <remarks></remarks>
Public Class Verifier2_27_01
    Inherits AbstractWordprocessingDocumentVerifier

#Region "■　定数宣言　■"

    Private Const CustomPropertyName As String = "_MarkAsFinal"

#End Region


    Protected Overrides Function VerifyInner() As Boolean

        ' 最終版で保存
        Return MyBase.WorkOfficeManager.LastStatus.Final

    End Function

End Class
