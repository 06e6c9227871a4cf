' Checks that the work document has a table caption with the expected text and that the drawing
' named by DocPropertieName carries the expected Title; the first failing check returns False.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Validation
Imports Zalrovan.Mos.Core

''' <summary>
''' 「総合演習２」の検証を行う WordprocessingDocumentVerifier をあらわします。
''' </summary>
Public Class Verifier6_17_01
  Inherits AbstractWordprocessingDocumentVerifier

  ' 表の見出し
  Private Const TableCaption As String = "肥料の種類"

  ' プロパティ名
  Private Const DocPropertieName As String = "図 2"

  ' プロパティついたテキスト
  Private Const DocPropertieTitle As String = "マーガレット"


  Protected Overrides Function VerifyInner() As Boolean

    ' 見出し文字列があるか
    Dim workTableCaption = Me.WorkDocument.Body _
        .Descendants(Of Wordprocessing.TableCaption) _
        .FirstOrDefault(Function(caption As Wordprocessing.TableCaption) _
                          (TableCaption.Equals(caption.Val.Value)))
    ' TableCaption inside the lambda is the string constant, not the element type, and the first
    ' caption with an equal value is enough.
    If workTableCaption Is Nothing Then
      Return False
    End If

    ' プロパティが存在するか
    Dim nvDocProperties = Me.WorkDocument.Body _
        .Descendants(Of Drawing.Wordprocessing.DocProperties) _
        .FirstOrDefault(Function(docpr As Drawing.Wordprocessing.DocProperties) _
                          (DocPropertieName.Equals(CStr(docpr.Name))))
    'プロパティを検査
    If Not DocPropertieTitle.Equals(nvDocProperties.Title.Value) Then
      ' Only the first drawing whose Name matches is checked, and its Title must equal the
      ' constant exactly.
      Return False
    End If

    'すべてのテストにパスしました
    Return True
  End Function

End Class
