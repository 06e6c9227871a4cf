' Checks fixed labels on a worksheet. VerifyInner compares work and answer strings through
' IsSameString, using sheet index 2 and the arguments 3, A, 10 and B. VerifyRealInner ignores the
' answer. It passes when any of sheet indexes 0, 1 or 2 holds the seven expected labels in A4 to
' A10.
Imports Zalrovan.Mos.Core

Public Class Verifier1_24_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 2


    Protected Overrides Function VerifyInner() As Boolean
        Return IsSameString(SheetIndex, 3, "A", 10, "B", SheetIndexType.OfficeDocument)

    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        ' OrElse stops at the first sheet that matches, so later sheets are not read.
        If IsSaveValueReal2(0) OrElse IsSaveValueReal2(1) OrElse IsSaveValueReal2(2) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' 値一致確認処理
    ''' </summary>
    ''' <param name="targetSheetIndex">シートインデックス</param>
    ''' <param name="row">行番号</param>
    ''' <param name="columnLetter">列名</param>
    ''' <param name="value">期待値</param>
    ''' <returns>値一致の場合True、それ以外False</returns>
    Private Function IsSameValueAs(ByVal targetSheetIndex As Integer, ByVal row As Integer, ByVal columnLetter As String, ByVal value As String) As Boolean
        Dim val As String = WorkDocument.GetCellValue(targetSheetIndex, row, columnLetter)
        ' Calling Equals on the expected value means a missing cell value does not throw; it
        ' simply compares unequal.
        Return value.Equals(val)
    End Function

    ''' <summary>
    ''' 保存時値確認
    ''' </summary>
    ''' <param name="targetSheetIndex">シートインデックス</param>
    ''' <returns>True：保存時値確認に成功</returns>
    Private Function IsSaveValueReal2(ByVal targetSheetIndex As Integer) As Boolean
        Try
            ' Row 4 accepts either of two spellings, while every other row has a single accepted
            ' value.
            If Not Me.IsSameValueAs(targetSheetIndex, 4, "A", "東京本店") AndAlso Not Me.IsSameValueAs(targetSheetIndex, 4, "A", "東京本社") Then
                Return False
            End If
            If Not Me.IsSameValueAs(targetSheetIndex, 5, "A", "神戸支店") Then
                Return False
            End If
            If Not Me.IsSameValueAs(targetSheetIndex, 6, "A", "名古屋支店") Then
                Return False
            End If
            If Not Me.IsSameValueAs(targetSheetIndex, 7, "A", "大阪支店") Then
                Return False
            End If
            If Not Me.IsSameValueAs(targetSheetIndex, 8, "A", "札幌支店") Then
                Return False
            End If
            If Not Me.IsSameValueAs(targetSheetIndex, 9, "A", "横浜支店") Then
                Return False
            End If
            If Not Me.IsSameValueAs(targetSheetIndex, 10, "A", "福岡支店") Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
