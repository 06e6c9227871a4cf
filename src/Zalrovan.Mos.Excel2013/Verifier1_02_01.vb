Imports Jp.Co.Sbs.OpenXmlLibrary.Excel

Imports Zalrovan.Mos.Core


Public Class Verifier1_02_01
    Inherits AbstractSpreadsheetVerifier

    Private Const SheetIndex As Integer = 1

    Private Shared _checkColumnList As List(Of String)
    ''' <summary>
    ''' The same list instance is returned on every call, so changing it would alter every later
    ''' check.
    ''' </summary>
    Private Shared ReadOnly Property CheckColumnList As List(Of String)
        Get
            If _checkColumnList Is Nothing Then
                _checkColumnList = New List(Of String)()
                _checkColumnList.Add("A")
                _checkColumnList.Add("B")
                _checkColumnList.Add("C")
                _checkColumnList.Add("D")
                _checkColumnList.Add("E")
                _checkColumnList.Add("F")
                _checkColumnList.Add("G")
                _checkColumnList.Add("J")
            End If

            Return _checkColumnList
        End Get
    End Property

    Private Shared _ngCheckColumnList As List(Of String)
    Private Shared ReadOnly Property NgCheckColumnList As List(Of String)
        Get
            If _ngCheckColumnList Is Nothing Then
                _ngCheckColumnList = New List(Of String)()
                _ngCheckColumnList.Add("H")
                _ngCheckColumnList.Add("I")
            End If

            Return _ngCheckColumnList
        End Get
    End Property


    ''' <summary>
    ''' Differs from CheckColumnList: F and J are absent and H is present.
    ''' </summary>
    Private Shared _realCheckColumnList As List(Of String)
    Private Shared ReadOnly Property RealCheckColumnList As List(Of String)
        Get
            If _realCheckColumnList Is Nothing Then
                _realCheckColumnList = New List(Of String)()
                _realCheckColumnList.Add("A")
                _realCheckColumnList.Add("B")
                _realCheckColumnList.Add("C")
                _realCheckColumnList.Add("D")
                _realCheckColumnList.Add("E")
                _realCheckColumnList.Add("G")
                _realCheckColumnList.Add("H")
            End If

            Return _realCheckColumnList
        End Get
    End Property


    Protected Overrides Function VerifyInner() As Boolean
        ' Returns at the first column that fails, so later columns are not examined.
        For Each column In CheckColumnList
            If column.Equals("A") Then
                '何故かWidthを取得すると小数点が表示される為、整数のみ比較
                Dim workColumn As IXLColumn = WorkOfficeDocument.Worksheet(SheetIndex).Column(column)
                Dim answerColumn As IXLColumn = AnswerOfficeDocument.Worksheet(SheetIndex).Column(column)
                Dim workWidth = workColumn.Width
                ' AwayFromZero rounds halves up, so 8.5 becomes 9 where banker's rounding would
                ' give 8, and 8.43 becomes 8.
                workWidth = Math.Round(workWidth, 0, MidpointRounding.AwayFromZero)
                Dim answerWidth = answerColumn.Width
                answerWidth = Math.Round(answerWidth, 0, MidpointRounding.AwayFromZero)
                If Not workWidth = answerWidth Then
                    Return False
                End If
            Else
                Dim workColumn = WorkDocument.GetColumn(0, column)
                Dim answerColumn = AnswerDocument.GetColumn(0, column)
                If workColumn Is Nothing Then
                    'error.NotFound.Range=1-1.Column
                    Return False
                End If

                ' BestFit is nullable. An unset flag fails here, while VerifyInnerMistake accepts
                ' it.
                If workColumn.BestFit Is Nothing Then
                    'error.Invalid1.Column=A,1-1.Column.BestFit
                    Return False
                End If

                ' True must meet True and False must meet False; any mismatch fails.
                If Not workColumn.BestFit.Value.Equals(answerColumn.BestFit.Value) Then
                    'error.NotEquals1.Column=A,1-1.Column.BestFit
                    Return False
                End If

            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Passes unless a listed column has BestFit set to True. A column with no definition or no
    ''' BestFit is skipped.
    ''' </summary>
    Protected Overrides Function VerifyInnerMistake() As Boolean
        'NGは「書式なしの設定」を設定されていないことのチェック
        For Each column In NgCheckColumnList
            Dim workColumn = WorkDocument.GetColumn(0, column)
            Dim answerColumn = AnswerDocument.GetColumn(0, column)
            If workColumn Is Nothing Then
                Continue For
            End If

            If workColumn.BestFit Is Nothing Then
                Continue For
            End If

            If workColumn.BestFit.Value Then
                Return False
            End If

        Next
        Return True
    End Function

    Protected Overrides Function VerifyRealInner() As Boolean
        'realCheckColumnList only
        For Each column In RealCheckColumnList

            If column.Equals("A") Then
                '何故かWidthを取得すると小数点が表示される為、整数のみ比較
                Dim workColumn = WorkDocument.GetColumn(0, column)
                Dim workXlColumn = WorkOfficeDocument.Worksheet(SheetIndex).Column(column)
                Dim workWidth = workXlColumn.Width
                workWidth = Math.Round(workWidth, 0, MidpointRounding.AwayFromZero)
                ' Compares against 6 after the same rounding, so a width of 5.71 passes, while 6.5
                ' rounds to 7 and fails.
                If Not workWidth = 6 Then ''行幅
                    Return False
                End If
            Else
                Dim workColumn = WorkDocument.GetColumn(0, column)

                If workColumn Is Nothing Then
                    'error.NotFound.Range=1-1.Column
                    Return False
                End If

                If workColumn.BestFit Is Nothing Then
                    'error.Invalid1.Column=A,1-1.Column.BestFit
                    Return False
                End If

                ' Unlike VerifyInner, the required value is fixed at True rather than taken from
                ' the answer.
                If Not workColumn.BestFit.Value.Equals(True) Then
                    'error.NotEquals1.Column=A,1-1.Column.BestFit
                    Return False
                End If

            End If
        Next

        Return True

    End Function
End Class
