Imports Zalrovan.Mos.Core

Public Class Verifier7_31_01
    Inherits AbstractSpreadsheetVerifier

#Region "field"


    Private Const TargetSheetName As String = "中央町注文数"


#End Region

#Region "Types"
#End Region

#Region "Verify"
    ''' <summary>
    ''' 検定処理を行う.
    ''' </summary>
    ''' <returns>検定結果.問題がなければtrue.</returns>
    Protected Overrides Function VerifyInner() As Boolean
        '2.3追加 2013/11/11 begin
        Dim workSheetIndex As Integer = MyBase.WorkDocument.GetSheetIndex(TargetSheetName)
        Dim answerSheetIndex As Integer = Me.AnswerDocument.GetSheetIndex(TargetSheetName)
        '2.3追加 2013/11/11 end

        '無効なシート名なら False を返す.
        If workSheetIndex < 0 Then
            Return False
        End If

        '「中央町注文数」ワークシートの「A 列から I列」のすべての列の幅を「8（文字）」にする」を検定する.
        '2.17追加 2015/05/30 from
        Dim c1 As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("A")
        ' The column bounds are converted to numbers so the loop can step through them.
        Dim ce As Integer = SpreadsheetDocument.GetColumnNumberFromLetter("I")
        '2.17追加 2015/05/30 to


        For nC As Integer = c1 To ce
            '2.15修正.2014/08/17.30行目まで、35行目までとなっていた ------------------ begin
            For nR As Integer = 1 To 25
                '2.15修正.2014/08/17.30行目まで、35行目までとなっていた -----------------  end
                '2.3修正 2013/11/11 begin
                If IsSameString(workSheetIndex, answerSheetIndex, nR, nC, SheetIndexType.Document) = False Then
                    Return False
                End If
                '2.3修正 2013/11/11 end
            Next

        Next

        Return True

    End Function

#End Region

#Region "検定補助処理"


#End Region

#Region "Declare"

#End Region

End Class
