' Confirms a replace was done: no body paragraph may contain 毛糸 and at least one must contain 編み糸.
' Body.Elements returns only direct children of the body, so paragraphs inside tables are not
' counted.
Imports Zalrovan.Mos.[Core]
Imports OxW = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 置換が実行されていることを確認する
''' </summary>
''' <remarks>
''' 検索する文字列：「毛糸」
''' <br>
''' 置換後の文字列：「編み糸」
''' </remarks>
Public Class Verifier7_03_01
    Inherits AbstractWordprocessingDocumentVerifier

    Protected Overrides Function VerifyInner() As Boolean

        ' ★文中に「毛糸」という文字列が含まれないこと（「毛糸」が検索・置換されていること） 
        Dim paraNoExpects As Integer = WorkDocument.Body.Elements(Of OxW.Paragraph)().Count(Function(p) p.InnerText.Contains("毛糸"))
        If 0 < paraNoExpects Then Return False

        ' 文中に「編み糸」という文字列が含まれること（置換ダイアログで指定した文字列「編み糸」がヒットすること）
        Dim paraNoExpects2 As Integer = WorkDocument.Body.Elements(Of OxW.Paragraph)().Count(Function(p) p.InnerText.Contains("編み糸"))
        If 0 >= paraNoExpects2 Then Return False

        Return True

    End Function

End Class
