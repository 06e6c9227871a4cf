' Compares the work document with the answer document on several points. These are the document
' protection attributes (enforcement, formatting, edit type), three settings elements
' (StyleLockStylesPart, StyleLockThemesPart, AutoFormatOverride) and the justification of the
' paragraph found by the text "商品名". It returns False at the first difference.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' 3-07-01 [商品名] スタイルの編集を無効にし、編集が必要な人のために機能に従って編集を有効にする
''' </summary>
''' <remarks></remarks>
Public Class Verifier3_07_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        'ドキュメントの保護設定(強制保護)
        Dim work_prt As DocumentProtection = MyBase.WorkDocument.Settings.DocumentProtection
        ' Both documents must carry a DocumentProtection element, since its attributes are read
        ' without null checks.
        Dim answer_prt As DocumentProtection = MyBase.AnswerDocument.Settings.DocumentProtection

        '保護方法の設定
        ' 強制保護ON
        If Me.IsSameVal_OpenXmlSimpleType(work_prt.Enforcement, answer_prt.Enforcement) = False Then
            Return False
        End If
        'スタイル属性変更の禁止 OFF
        If Me.IsSameVal_OpenXmlSimpleType(work_prt.Formatting, answer_prt.Formatting) = False Then
            Return False
        End If

        ' ドキュメント入力用スタイル   OFF
        If Me.IsSameVal_OpenXmlLeafElement(Of StyleLockStylesPart)(MyBase.WorkDocument.Settings.StyleLockStylesPart, MyBase.AnswerDocument.Settings.StyleLockStylesPart) = False Then
            Return False
        End If

        ' 許可する編集の種類　ユーザーの編集は許可する
        If Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of DocumentProtectionValues))(work_prt.Edit, answer_prt.Edit) = False Then
            ' Edit is compared as a typed enum value, so the allowed-edit kind must be exactly the
            ' answer's.
            Return False
        End If

        '追加確認項目、スタイルの自動更新

        'ドキュメントの入力を補助する

        ' ドキュメントでのスタイルの自動更新　チェック
        If Me.IsSameVal_OpenXmlLeafElement(Of StyleLockThemesPart)(MyBase.WorkDocument.Settings.StyleLockThemesPart, MyBase.AnswerDocument.Settings.StyleLockThemesPart) = False Then
            Return False
        End If

        ' [商品名]スタイルの形式を自動で更新 OFF
        If Me.IsSameVal_OpenXmlLeafElement(Of AutoFormatOverride)(MyBase.WorkDocument.Settings.AutoFormatOverride, MyBase.AnswerDocument.Settings.AutoFormatOverride) = False Then
            Return False
        End If

        '配置の確認
        Dim wParagraph As Paragraph = MyBase.WorkDocument.GetParagraph("商品名", False, False, True)
        ' Each document must have a matching paragraph with paragraph properties, because
        ' Justification is read directly from both.
        Dim aParagraph As Paragraph = MyBase.AnswerDocument.GetParagraph("商品名", False, False, True)

        ' Justificationの比較
        If Me.IsSameVal_OpenXmlLeafElement(Of Justification)(wParagraph.ParagraphProperties.Justification, aParagraph.ParagraphProperties.Justification) = False Then
            Return False
        End If

        ' Passes only when all protection attributes, settings elements and the justification
        ' match.
        Return True

    End Function

End Class
