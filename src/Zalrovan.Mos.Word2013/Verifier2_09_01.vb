' Checks the first-line indent of the listed paragraphs against the answer document, and that it
' was applied nowhere else. VerifyInner requires each target paragraph to match the answer's
' first-line indent in both units and to have no left indent. VerifyInnerMistake takes the answer
' indent of the first target text as a reference. It then requires every worked-document paragraph
' carrying that indent to contain one of the target texts.
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

Public Class Verifier2_09_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 適用対象テキスト
    ''' </summary>
    Private ReadOnly Property TargetTexts As List(Of String)
        Get
            '指定すると検索できないもの
            '・『渓谷散歩』講座一覧
            '・・・中央渓谷は住宅街や幹線道路の近くに
            Static dv As List(Of String)
            ' Static local in an instance property: the list is built on the first read by a
            ' verifier instance and reused on every later read by it.
            If dv Is Nothing Then
                dv = New List(Of String)
                dv.Add("おかげさまで大変ご好評を頂き、")
                dv.Add("今回は『渓谷散歩』をテーマに、")
                dv.Add("中央渓谷は住宅街や幹線道路の近くにありながら、")
                dv.Add("『渓谷散歩』では、歴史や地理などに詳しい講師をお迎えし、")
                dv.Add("また、「秋の日の　渓谷散歩　日は落ちぬ」")
            End If
            Return dv
        End Get
    End Property

    ''' <summary>
    ''' 入力チェック
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        For Each t In TargetTexts
            Dim pp1 As ParagraphProperties = MyBase.WorkDocument.GetParagraphProperties(t, True)
            If pp1 Is Nothing Then Return False
            Dim i1 As Indentation = pp1.Indentation
            '指定されている値を取得
            Dim pp2 As ParagraphProperties = MyBase.AnswerDocument.GetParagraphProperties(t, True)
            Dim i2 As Indentation = pp2.Indentation
            '比較
            If Not MyBase.IsSameVal_OpenXmlSimpleType(i1.FirstLine, i2.FirstLine) Then Return False

            If Not MyBase.IsSameVal_OpenXmlSimpleType(i1.FirstLineChars, i2.FirstLineChars) Then Return False

            '左インデントが設定されていないこと
            If i1.Left IsNot Nothing Then Return False
            If i1.LeftChars IsNot Nothing Then Return False

        Next
        Return True

    End Function


    Protected Overrides Function VerifyInnerMistake() As Boolean
        '先頭行のインデント
        Dim i2 As Indentation = MyBase.AnswerDocument.GetParagraphProperties(TargetTexts(0), True).Indentation

        '入力した可能性のある段落を抽出
        For Each ip In MyBase.WorkDocument.Document.MainDocumentPart.Document.Descendants(Of Paragraph)
            If ip.ParagraphProperties Is Nothing Then Continue For
            If ip.ParagraphProperties.Indentation Is Nothing Then Continue For
            Dim i1 As Indentation = ip.ParagraphProperties.Indentation
            '先頭行の値に一致するもの検索
            If Not MyBase.IsSameVal_OpenXmlSimpleType(i1.FirstLine, i2.FirstLine) Then Continue For
            If Not MyBase.IsSameVal_OpenXmlSimpleType(i1.FirstLineChars, i2.FirstLineChars) Then Continue For
            'テキストを検索
            Dim exist As Boolean = False
            For Each t In TargetTexts
                ' Contains is used rather than equality, so a paragraph counts when a target
                ' fragment appears anywhere in its text.
                If ip.InnerText.Contains(t) Then
                    exist = True
                    Exit For
                End If
            Next
            If Not exist Then Return False
        Next
        Return True
    End Function
End Class
