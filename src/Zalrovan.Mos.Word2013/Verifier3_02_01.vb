' Checks run formatting in the work document against a reference RunProperties taken from the
' answer document. VerifyInner uses the first RunProperties in the answer body as the reference
' and checks every RunProperties in the work body. VerifyRealInner narrows both sides to runs
' whose enclosing paragraph contains one of TargetTextsReal. In both, font size must match and
' bold, italic and underline must be absent, and each method returns False at the first failing
' run.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Zalrovan.Mos.Core

''' <summary>
''' Section3の検証処理クラス
''' </summary>
Public Class Verifier3_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' 検証実処理用 取得する文字列
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly Property TargetTextsReal As List(Of String)
        Get
            ' 段落に含まれる文字列
            Static texts As List(Of String)
            ' Built once per instance on first access. Unlike the list in Verifier3_01_01, the
            ' second phrase here ends with 。, so a paragraph without it does not match.
            If texts Is Nothing Then
                texts = New List(Of String)
                texts.Add("株式会社染谷ビルメンテナンス")
                texts.Add("今後ともよろしくお願い申し上げます。")
                texts.Add("お買い上げの明細")
                texts.Add("受注番号")
            End If
            Return texts
        End Get
    End Property

    ''' <summary>
    ''' 検証処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyInner() As Boolean

        ' 回答例で最初に検出されたランプロパティを基準の書式とする
        Dim ansRpr As RunProperties = _
            AnswerDocument.Body _
                .Descendants(Of RunProperties).FirstOrDefault
        ' Only the EastAsiaTheme attribute of RunFonts and the FontSize element are taken from the
        ' reference; other font attributes are not compared in this method.
        Dim ansRfs As RunFonts = ansRpr.RunFonts
        Dim ansFs As FontSize = ansRpr.FontSize

        ' ユーザー回答と書式の比較
        For Each wRpr As RunProperties In WorkDocument.Body.Descendants(Of RunProperties)()
            Dim wRfs As RunFonts = wRpr.RunFonts
            Dim wFs As FontSize = wRpr.FontSize
            ' フォントテーマの比較
            If Not IsSameVal_OpenXmlSimpleType(wRfs.EastAsiaTheme, ansRfs.EastAsiaTheme) Then
                Return False
            End If
            ' フォントサイズの比較
            If Not IsSameVal_OpenXmlLeafElement(wFs, ansFs) Then
                Return False
            End If
            ' フォント太字の比較.太字はファイルの仕様を考慮した上で不要と判断
            If wRpr.Bold IsNot Nothing Then
                Return False
            End If
            ' フォント斜体の比較.斜体はファイルの仕様を考慮した上で不要と判断
            If wRpr.Italic IsNot Nothing Then
                Return False
            End If
            ' フォント下線の比較.下線はファイルの仕様を考慮した上で不要と判断
            If wRpr.Underline IsNot Nothing Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 検証実処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' デフォルトのパラメーターを取得
        Dim ansRprs As List(Of RunProperties) = New List(Of RunProperties)
        ' 回答例内の目標段落内に出現するすべてのランプロパティを取得
        For Each text As String In TargetTextsReal
            ' The loop variable is copied into t so that each query's lambda captures its own
            ' value.
            Dim t As String = text
            Dim tgtPrss As IEnumerable(Of RunProperties) = AnswerDocument.Body.Descendants(Of RunProperties)() _
                .Where(Function(rpr)
                           ' A RunProperties counts when the nearest Paragraph above it has text
                           ' containing the phrase. Every run of that paragraph is therefore
                           ' taken, including runs that do not hold the phrase.
                           Return rpr.Ancestors(Of Paragraph).FirstOrDefault().InnerText.Contains(t)
                       End Function)
            ' Every phrase must be found in the answer; a single missing phrase ends the check
            ' with False.
            If tgtPrss.Count = 0 Then
                Return False
            End If
            ansRprs.AddRange(tgtPrss)
        Next

        ' デフォルトパラメーターを取得(回答例内)
        Dim aRpr As RunProperties = ansRprs.FirstOrDefault
        Dim aRfs As RunFonts = aRpr.RunFonts
        Dim aFSize As FontSize = aRpr.FontSize

        ' 次に, 
        ' ユーザー回答の目標段落中に存在するすべてのランプロパティに, 
        ' 同様に「取得された」デフォルト値が付与されていることを確認する.
        Dim wRprs As List(Of RunProperties) = New List(Of RunProperties)()
        For Each text As String In TargetTextsReal
            Dim t As String = text
            Dim tgtWrs As IEnumerable(Of RunProperties) = WorkDocument.Body.Descendants(Of RunProperties)() _
                .Where(Function(rpr)
                           Return rpr.Ancestors(Of Paragraph).FirstOrDefault().InnerText.Contains(t)
                       End Function)
            ' A phrase missing from the work document fails, so a deleted target paragraph cannot
            ' pass by leaving no runs to check.
            If tgtWrs.Count = 0 Then
                Return False
            End If
            wRprs.AddRange(tgtWrs)
        Next

        ' 検証を行う
        For Each wRpr As RunProperties In wRprs
            Dim wRfs As RunFonts = wRpr.RunFonts
            Dim wFsize As FontSize = wRpr.FontSize
            ' Here the whole RunFonts element is compared, not only its East Asian theme as in
            ' VerifyInner.
            If Not IsSameVal_OpenXmlLeafElement(wRfs, aRfs) Then
                Return False
            End If
            If Not IsSameVal_OpenXmlLeafElement(wFsize, aFSize) Then
                Return False
            End If
            ' フォント太字の比較.太字はファイルの仕様を考慮した上で不要と判断
            If wRpr.Bold IsNot Nothing Then
                Return False
            End If
            ' フォント斜体の比較.斜体はファイルの仕様を考慮した上で不要と判断
            If wRpr.Italic IsNot Nothing Then
                Return False
            End If
            ' フォント下線の比較.下線はファイルの仕様を考慮した上で不要と判断
            If wRpr.Underline IsNot Nothing Then
                Return False
            End If
        Next

        Return True
    End Function

End Class
