' Compares the picture on the 優勝集計 sheet with the answer file's picture by shape and effect. After
' requiring exactly one picture on both sheets, it compares whether a PresetGeometry is present
' and its Preset value. It then requires an EffectList on both pictures and compares the
' serialized XML of their Reflection elements.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet
Imports DocumentFormat.OpenXml.Drawing

''' <summary>
''' グラフィック要素の操作 1
''' 「優勝集計」シートの画像が次のようであること。
'''	解答ファイルと同じ図形の効果とスタイルが設定されている
''' </summary>
Public Class Verifier6_10_01
    Inherits AbstractSpreadsheetVerifier

    ''' <summary>
    ''' 目的のワークシート名
    ''' </summary>
    Private Const WorkSheetName As String = "優勝集計"

    ''' <summary>
    ''' 検証処理の内部実装
    ''' </summary>
    Protected Overrides Function VerifyInner() As Boolean
        ' 解答ファイルに該当シートが存在するか
        Dim sheetIndex As Integer = Me.WorkDocument.GetSheetIndex(WorkSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(WorkSheetName)

        Dim workPics As List(Of Spreadsheet.Picture) = Me.WorkDocument.GetPictures(sheetIndex)
        Dim answerPics As List(Of Spreadsheet.Picture) = Me.AnswerDocument.GetPictures(answerSheetIndex)

        ' 「優勝集計」シートに画像が1点貼り付けられていること
        If workPics.Count <> 1 Then
            Return False
        End If

        ' 必ず一枚のため、ない場合も不正解とする
        If workPics.Count <> answerPics.Count Then
            Return False
        End If

        Dim wPic As Spreadsheet.Picture = workPics.FirstOrDefault()
        Dim aPic As Spreadsheet.Picture = answerPics.FirstOrDefault()

        '   図形のスタイル: 解答ファイルと同じ図形のスタイルが設定されている
        Dim wPreset As PresetGeometry = wPic.ShapeProperties.GetFirstChild(Of PresetGeometry)()
        Dim aPreset As PresetGeometry = aPic.ShapeProperties.GetFirstChild(Of PresetGeometry)()

        ' A preset on only one side fails. IsSameVal_OpenXmlSimpleType then compares the preset
        ' shape type.
        If Me.IsExistEither(wPreset, aPreset) Then
            Return False
        End If
        '図形の種類が異なる場合、不正解とする
        If Not Me.IsSameVal_OpenXmlSimpleType(wPreset.Preset, aPreset.Preset) Then
            Return False
        End If

        '   効果の各オプション : 解答ファイルと同じ図形の効果が設定されている

        ' 設定された効果を取得する
        Dim wEffectList As EffectList = wPic.ShapeProperties.Elements(Of EffectList)().FirstOrDefault()
        Dim aEffectList As EffectList = aPic.ShapeProperties.Elements(Of EffectList)().FirstOrDefault()

        ' 設定された効果を確認する
        ' 設定されていない場合は不正解とする
        If wEffectList Is Nothing OrElse aEffectList Is Nothing Then
            Return False
        End If

        ' 反射の効果を比較する
        If wEffectList.Reflection.OuterXml <> aEffectList.Reflection.OuterXml Then
            Return False
        End If

        Return True

    End Function

End Class
