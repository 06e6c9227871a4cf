' Checks that six known paragraphs were turned into a table. The shared Verify first enforces a
' table count that depends on the mode, then walks the paragraphs looking for the six texts as one
' unbroken, ordered run. The practice check uses Verify alone; the real check falls back to the
' SmartArt check of Verifier7_13_01 when Verify fails.
Imports Zalrovan.Mos.[Core]
Imports OxW = DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' 段落が表に変換されていることを確認する
''' </summary>
''' <remarks>
''' <para>練習ファイル</para>
''' 「1.準備」「同じゲージになるように調整する」「2.パーツを編む」「前身ごろ、後ろ身ごろ、両そでをそれぞれ編む」
''' 「3.パーツを綴じる」「肩、脇、そでをつなげて、仕上げをする」の6つの段落があるときに…
''' <para>
''' 「1.準備」の段落と「同じゲージになるように調整する」の段落が、第1行と第2行の2列からなる表に
''' <br>
''' 「2.パーツを編む」の段落と「前身ごろ、後ろ身ごろ、両そでをそれぞれ編む」の段落が、第3行と第4行の2列からなる表に
''' <br>
''' 「3.パーツを綴じる」の段落と「肩、脇、そでをつなげて、仕上げをする」の段落が、第5行と第6行の2列からなる表に
''' <br>
''' それぞれ変換されていること
''' </para>
''' </remarks>
Public Class Verifier7_02_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' Filled lazily by the properties below; the practice and real lists hold the same six texts.
    ''' </summary>
    Private _targetTexts_Practice As List(Of String)
    Private _targetTexts_Real As List(Of String)

    ''' <summary>
    ''' Built on first call and cached; list order is the order the texts must appear in, and Verify
    ''' matches them by exact string equality with the whole paragraph text.
    ''' </summary>
    Private ReadOnly Property TargetTexts_Practice As List(Of String)
        Get
            If _targetTexts_Practice Is Nothing Then
                _targetTexts_Practice = New List(Of String)
                _targetTexts_Practice.Add("1.準備")
                _targetTexts_Practice.Add("同じゲージになるように調整する")
                _targetTexts_Practice.Add("2.パーツを編む")
                _targetTexts_Practice.Add("前身ごろ、後ろ身ごろ、両そでをそれぞれ編む")
                _targetTexts_Practice.Add("3.パーツを綴じる")
                _targetTexts_Practice.Add("肩、脇、そでをつなげて、仕上げをする")
            End If
            Return _targetTexts_Practice
        End Get
    End Property

    Private ReadOnly Property TargetTexts_Real As List(Of String)
        Get
            If _targetTexts_Real Is Nothing Then
                _targetTexts_Real = New List(Of String)
                _targetTexts_Real.Add("1.準備")
                _targetTexts_Real.Add("同じゲージになるように調整する")
                _targetTexts_Real.Add("2.パーツを編む")
                _targetTexts_Real.Add("前身ごろ、後ろ身ごろ、両そでをそれぞれ編む")
                _targetTexts_Real.Add("3.パーツを綴じる")
                _targetTexts_Real.Add("肩、脇、そでをつなげて、仕上げをする")
            End If
            Return _targetTexts_Real
        End Get
    End Property

    Protected Overrides Function VerifyInner() As Boolean

        ' 表
        Return Verify(TargetTexts_Practice)

    End Function

    ''' <summary>
    ''' The empty Then branch means a table match passes at once; only when it fails is the SmartArt
    ''' check consulted, and its failure fails the task.
    ''' </summary>
    Protected Overrides Function VerifyRealInner() As Boolean

        ' 表
        If Verify(TargetTexts_Real) Then
            ' 段落 
            ' (テキスト変換で段落を分割したとき、 SmartArt にテキストが取り込まれることもある)
        ElseIf Not Verifier7_13_01.VerifySmartArt(WorkDocument, AnswerDocument) Then
            Return False
        End If

        Return True

    End Function

    Private Function Verify(targetTexts As List(Of String)) As Boolean

        ' 表の数を確認する 
        Dim tablesWork As IEnumerable(Of OxW.Table) = WorkDocument.GetTables()
        ' Practice mode fails on any table, and other modes fail unless there is exactly one.
        If Mode = TestMode.Practice Then
            ' 表が存在してはいけない 
            If tablesWork IsNot Nothing AndAlso 0 < tablesWork.Count Then Return False
        Else
            ' メインレイヤーの表は1個。
            If tablesWork IsNot Nothing AndAlso (0 = tablesWork.Count OrElse tablesWork.Count > 1) Then Return False
        End If

        ' A Nothing result from GetTables skips the count rules above, so checking goes on with
        ' the paragraphs.
        Dim paragraphsWork As IEnumerable(Of OxW.Paragraph) = WorkDocument.GetParagraphs()

        ' index is the next target text to match, and hasFoundTarget marks a partial run in
        ' progress.
        Dim index As Integer = 0
        Dim hasFoundTarget As Boolean = False
        For Each paraWork As OxW.Paragraph In paragraphsWork

            ' シャドウィングの探索においてサーチする文字列 (targetTexts(index))が見つかった場合
            If targetTexts(index).Equals(paraWork.InnerText) Then

                index += 1
                hasFoundTarget = True

                ' シャドウィング探索において サーチする文字列 (targetTexts(index))にマッチする部分が無くなった場合
                ' シャドウィングを中断する
            ElseIf hasFoundTarget Then

                ' A broken run restarts from the first text, but the paragraph that broke it is
                ' not retested: with 1.準備, 1.準備, 同じゲージ… the second 1.準備 resets index to 0 and the
                ' following text never matches the first target.
                index = 0
                hasFoundTarget = False

            End If

            ' targetTexts (シャドウィングの探索においてサーチする文字列の集合) にマッチする段落が見つかった場合
            If index = targetTexts.Count Then

                ' OK
                Return True

            End If

        Next

        ' NG
        Return False

    End Function

End Class
