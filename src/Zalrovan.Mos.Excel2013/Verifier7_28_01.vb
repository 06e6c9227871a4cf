' Checks the single picture on the 注文数分析 sheet of the work document against the answer document.
' Both methods locate the sheet by name in each document. They require exactly one picture in the
' work sheet and the same count in the answer, then read each picture's image properties.
' VerifyInner needs the image layer XML to be identical. It also needs every shape-property
' element of the work picture to appear by name in the answer picture. VerifyInnerMistake fails if
' the work picture has any sharpen/soften setting. IsNeedMistakeCheckAtReal returns True, marking
' that second check as needed.
Imports DocumentFormat.OpenXml.Office2010.Drawing
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml.Drawing.Spreadsheet

''' <summary>
''' 検定処理.[グラフ追加A-2]
''' </summary>
Public Class Verifier7_28_01
    Inherits AbstractSpreadsheetVerifier

#Region "field"


    Private Const TargetSheetName As String = "注文数分析"


#End Region

#Region "Types"
#End Region

#Region "Verify"

    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean
        Dim sheetIndexAtWorkDocument = MyBase.WorkDocument.GetSheetIndex(Verifier7_28_01.TargetSheetName)
        Dim sheetIndexAtAnswerDocument = MyBase.AnswerDocument.GetSheetIndex(Verifier7_28_01.TargetSheetName)


        Dim pictureListAtWorkDocument As List(Of Picture) = MyBase.WorkDocument.GetPictures(sheetIndexAtWorkDocument)
        Dim pictureListAtAnswerDocument As List(Of Picture) = MyBase.AnswerDocument.GetPictures(sheetIndexAtAnswerDocument)

        ' The work sheet must hold exactly one picture; zero or two both fail.
        If pictureListAtWorkDocument.Count <> 1 Then
            Return False
        End If

        ' With the work count fixed at 1, this means the answer must also have exactly one, so the
        ' FirstOrDefault calls below both find a picture.
        If pictureListAtWorkDocument.Count <> pictureListAtAnswerDocument.Count Then
            Return False
        End If

        Dim pictureAtWorkDocument As Picture = pictureListAtWorkDocument.FirstOrDefault
        Dim pictureAtAnswerDocument As Picture = pictureListAtAnswerDocument.FirstOrDefault

        Dim PropAtWorkDocument = Me.WorkDocument.GetImageProperties(pictureAtWorkDocument)
        Dim PropAtAnswerDocument = Me.AnswerDocument.GetImageProperties(pictureAtAnswerDocument)


        ' A True result ends the check as failed before ImageLayer is read from either property
        ' set.
        If IsExistEither(Of ImageProperties)(PropAtWorkDocument, PropAtAnswerDocument) Then

            Return False
        End If

        'クイック スタイルの図の効果を検定します
        Dim workImgLeyer As ImageLayer = PropAtWorkDocument.ImageLayer
        Dim answerImgLeyer As ImageLayer = PropAtAnswerDocument.ImageLayer
        ' Compares the serialized XML as text, so any difference in attributes, order or
        ' whitespace counts as a mismatch.
        If workImgLeyer.InnerXml.Equals(answerImgLeyer.InnerXml) = False Then
            Return False
        End If
        '2.0修正.20120926.ページ罫線の枠が設定されていない-----------------------------begin
        '図の形式タブ＞図のスタイル＞図の枠線を検定します

        '2.2修正 2013/8/7 ext start
        For Each e1 As DocumentFormat.OpenXml.OpenXmlElement In pictureAtWorkDocument.ShapeProperties.ChildElements
            If pictureAtAnswerDocument.ShapeProperties.ChildElements.FirstOrDefault(Function(e As DocumentFormat.OpenXml.OpenXmlElement) e.LocalName.Equals(e1.LocalName)) Is Nothing Then
                Return False
            End If
        Next
        '2.2修正 2013/8/7 ext end

        '2.0修正.20120926.ページ罫線の枠が設定されていない-----------------------------end

        Return True
    End Function

    ''' <summary>
    ''' みっつめの検定処理を行う.
    ''' <br/>ソフトエッジのみに検定の不備あり箇所を含む問題を検定する.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        Dim sheetIndexAtWorkDocument = MyBase.WorkDocument.GetSheetIndex(Verifier7_28_01.TargetSheetName)
        Dim sheetIndexAtAnswerDocument = MyBase.AnswerDocument.GetSheetIndex(Verifier7_28_01.TargetSheetName)

        Dim pictureListAtWorkDocument As List(Of Picture) = MyBase.WorkDocument.GetPictures(sheetIndexAtWorkDocument)
        Dim pictureListAtAnswerDocument As List(Of Picture) = MyBase.AnswerDocument.GetPictures(sheetIndexAtAnswerDocument)

        If pictureListAtWorkDocument.Count <> 1 Then
            Return False
        End If

        If pictureListAtWorkDocument.Count <> pictureListAtAnswerDocument.Count Then
            Return False
        End If

        Dim pictureAtWorkDocument As Picture = pictureListAtWorkDocument.FirstOrDefault
        Dim pictureAtAnswerDocument As Picture = pictureListAtAnswerDocument.FirstOrDefault


        Dim PropAtWorkDocument = Me.WorkDocument.GetImageProperties(pictureAtWorkDocument)
        Dim PropAtAnswerDocument = Me.AnswerDocument.GetImageProperties(pictureAtAnswerDocument)


        If IsExistEither(Of ImageProperties)(PropAtWorkDocument, PropAtAnswerDocument) Then
            Return False
        End If

        ' Looks only at the work document; any SharpenSoften element at any depth fails the check.
        If PropAtWorkDocument.Descendants(Of DocumentFormat.OpenXml.Office2010.Drawing.SharpenSoften).Count <> 0 Then

            Return False

        End If

        Return True
    End Function
#End Region

#Region "検定補助処理"
#End Region

#Region "Declare"

    ''' <summary>
    ''' みっつめの検定処理を行うフラグを取得する.
    ''' </summary>
    Protected Overrides ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            ' True here declares that VerifyInnerMistake is needed for this verifier.
            Return True
        End Get
    End Property

#End Region

End Class
