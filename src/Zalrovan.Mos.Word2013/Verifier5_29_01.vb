Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Checks that the section break ending the section that starts at the TargetText paragraph is of
''' the continuous type.
''' </summary>
Public Class Verifier5_29_01
    Inherits AbstractWordprocessingDocumentVerifier
    Private Const TargetText As String = "猫の身体"

    ''' <summary>
    ''' Finds the target paragraph, takes the section break held in the paragraph just before it,
    ''' then looks for another section break that shares its revision IDs, falling back to the
    ''' body's last one, and passes only if that break's type is continuous.
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        Dim workTextPara = MyBase.WorkDocument.GetParagraph(TargetText, False, False, True)
        ' The check fails if no paragraph matches the target text.
        If workTextPara Is Nothing Then Return False

        ' The index counts only paragraphs that are direct children of the body.
        Dim index As Integer = MyBase.WorkDocument.Body.Elements(Of Paragraph).IndexOf(workTextPara)
        'オブジェクトの段落の一つ前の段落を取得する
        Dim workPreviousPara = MyBase.WorkDocument.Body.Elements(Of Paragraph).ElementAtOrDefault(index - 1)
        'オブジェクトの段落の一つ前の段落の段落記号（SectionProperties）を取得する
        Dim workSectionProperties = workPreviousPara.Descendants(Of SectionProperties).FirstOrDefault
        ' If the previous paragraph holds no section properties, the target paragraph does not
        ' start a section.
        If workSectionProperties Is Nothing Then Return False
        'すべてのセクションにおいてsectionprops.RsidSectを確認し、workSectionPropertiesのRsidRまたはRsidSectと一致する値を検索する
        Dim workSectionPropertiesTarget = MyBase.WorkDocument.Body.Descendants(Of SectionProperties).Where(Function(s) s.RsidSect IsNot Nothing AndAlso ((workSectionProperties.RsidR IsNot Nothing AndAlso s.RsidSect.Value = workSectionProperties.RsidR.Value) OrElse (workSectionProperties.RsidSect IsNot Nothing AndAlso s.RsidSect.Value = workSectionProperties.RsidSect.Value)) AndAlso Not s.Equals(workSectionProperties)).LastOrDefault
        ' LastOrDefault keeps the match latest in document order; without any match, the body's
        ' final section properties decide.
        If workSectionPropertiesTarget Is Nothing Then
            '「同じ内容のRsidRまたはRsidSectが存在しない」場合は最後のSectionPropertiesを取得する
            workSectionPropertiesTarget = MyBase.WorkDocument.Body.Descendants(Of SectionProperties).LastOrDefault()
        End If
        '該当するsectionpropsの段落区切りが「現在の位置から開始」の設定であることを確認する
        Dim workSectionType = workSectionPropertiesTarget.Elements(Of SectionType).FirstOrDefault
        ' A missing type element means next page in OOXML, so it fails as well.
        If workSectionType IsNot Nothing Then
            ' An explicit type element passes only when its value is continuous.
            If (workSectionType.Val.Value <> SectionMarkValues.Continuous) Then
                Return False
            End If
        Else
            Return False
        End If
        Return True
    End Function
End Class
