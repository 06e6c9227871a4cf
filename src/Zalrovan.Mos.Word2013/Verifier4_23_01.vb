' Checks that the work document's first table matches the answer's first table in row count, in
' cells per row and in the text of every cell, stopping at the first difference.
Imports Zalrovan.Mos.Core
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

''' <summary>
''' O 4.4.3. 表内に行を追加する
''' </summary>
''' <remarks></remarks>
Public Class Verifier4_23_01
    Inherits AbstractWordprocessingDocumentVerifier

    ''' <summary>
    ''' (1)実践モードでは表が1つであることを検証する。<br/>
    ''' (2)表の行数、各行のセル数、各セルの文字列が修正後の表と一致しているかを検証する。
    ''' </summary>
    ''' <returns></returns>
    Protected Overrides Function VerifyInner() As Boolean
        ' The single-table rule applies only in real mode. In other modes the first table
        ' is used even if the document has more.
        If Mode = TestMode.Real Then
            If WorkDocument.GetTables().Count <> 1 Then
                Return False
            End If
        End If

        Dim workTable As Table = WorkDocument.GetTables().ElementAtOrDefault(0)
        Dim answerTable As Table = AnswerDocument.GetTables().ElementAtOrDefault(0) '修正後の表を取得する

        ' Elements returns direct TableRow children only, so rows of tables nested inside cells
        ' are not counted.
        Dim workRows As IEnumerable(Of TableRow) = workTable.Elements(Of TableRow)()
        Dim answerRows As IEnumerable(Of TableRow) = answerTable.Elements(Of TableRow)() '修正後の行を取得する

        '修正前と修正後の行数を比較する
        If workRows.Count <> answerRows.Count Then
            Return False
        End If

        For i As Integer = 0 To answerRows.Count - 1
            Dim workCells As IEnumerable(Of TableCell) = workRows.ElementAtOrDefault(i).Elements(Of TableCell)() '作業中の表の行内のセルを取得する
            Dim answerCells As IEnumerable(Of TableCell) = answerRows.ElementAtOrDefault(i).Elements(Of TableCell)() '修正後の表の行内のセルを取得する

            ' Equal cell counts let cells be paired by index below.
            If workCells.Count <> answerCells.Count Then
                Return False
            End If

            For j As Integer = 0 To answerCells.Count() - 1
                ' InnerText joins the text of all paragraphs in a cell without separators, so
                ' cells holding "A" and "B" in two paragraphs compare equal to a cell holding
                ' "AB".
                Dim workCell As TableCell = workCells.ElementAtOrDefault(j)
                Dim answerCell As TableCell = answerCells.ElementAtOrDefault(j)

                'もともとあったセル内の文字と修正後のセル内の文字を比較する
                If Not answerCell.InnerText.Equals(workCell.InnerText) Then
                    Return False
                End If
            Next

        Next

        ' Reached only when all rows and cells matched.
        Return True
    End Function
End Class
