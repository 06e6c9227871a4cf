' Scores an answer document against a reference document. isSuccess picks the work file and the
' reference file from the question row and the test mode, and opens each through the subclass's
' two open methods. It then runs the subclass checks in an order fixed by the mode and disposes
' the OpenXml documents in its Finally. The protected IsSame* helpers compare OpenXml elements and
' simple-type values with null-tolerant rules, so subclasses can build their checks from them.
Imports System.IO
Imports Jp.Co.Zalrovan.Mos.Actions.Data
Imports DocumentFormat.OpenXml.Wordprocessing
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Drawing
Imports DocumentFormat.OpenXml.Packaging

''' <summary>
''' OpenXmlを検証するためのVerifierの抽象クラスです。
''' </summary>
Public MustInherit Class AbstractVerifier
    Implements IDisposable

    ''' <summary>
    ''' isSuccess sets the question row and mode at the start of every call.
    ''' AnswerDocumentForPractice and Mode read them, so those members only give meaningful results
    ''' while a verification is running.
    ''' </summary>
    Private _questionRow As MosDataSet.QuestionRow
    Private _mode As TestMode
    Protected _workFile As FileInfo
    ''' <summary>
    ''' Each file is opened twice, once through OpenOpenXmlDocument and once through
    ''' OpenOfficeDocument, so a subclass can inspect it through either model.
    ''' </summary>
    Protected _workDocument As OpenXmlDocument
    Protected _workOfficeDocument As Jp.Co.Sbs.OpenXmlLibrary.OfficeDocument
    Protected _answerFile As FileInfo
    Protected _answerDocument As OpenXmlDocument
    Private _answerDocumentForPractice As OpenXmlDocument

    Protected _answerOfficeDocument As Jp.Co.Sbs.OpenXmlLibrary.OfficeDocument

#Region "Constructor"
    ''' <summary>
    ''' Subclasses supply the actual check plus the two ways of opening a file. isSuccess calls both
    ''' open methods for the work file and for the answer file before any check runs.
    ''' </summary>
    Protected MustOverride Function VerifyInner() As Boolean
    Protected MustOverride Function OpenOpenXmlDocument(ByVal file As FileInfo) As OpenXmlDocument
    Protected MustOverride Function OpenOfficeDocument(ByVal file As FileInfo) As Jp.Co.Sbs.OpenXmlLibrary.OfficeDocument
#End Region

#Region "Properties"
    ''' <summary>
    ''' モードを取得します。
    ''' </summary>
    ''' <returns></returns>
    Protected ReadOnly Property Mode() As TestMode
        Get
            Return Me._mode
        End Get
    End Property

    ''' <summary>
    ''' WorkFileに対応するOfficeManagerを返します。
    ''' </summary>
    ''' <returns></returns>
    Protected ReadOnly Property WorkOfficeManager() As AbstractOfficeManager
        Get
            ' Resolved from the file name on every access, not cached. It needs _workFile, so it
            ' only works after isSuccess has set it.
            Return OfficeManagerFactory.GetManagerByFileName(Me._workFile.Name)
        End Get
    End Property


    ''' <summary>
    ''' Default False. A subclass that returns True makes Real mode run VerifyInnerMistake after
    ''' VerifyRealInner passes, just as Practice mode does.
    ''' </summary>
    Protected Overridable ReadOnly Property IsNeedMistakeCheckAtReal() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Practiceマークのための模範解答を取得します。
    ''' </summary>
    ''' <returns></returns>
    Protected ReadOnly Property AnswerDocumentForPractice() As OpenXmlDocument
        Get
            ' Opened on first access, so only checks that read it pay for opening the model
            ' answer. It is disposed and reset in the Finally of isSuccess and in Dispose.
            If Me._answerDocumentForPractice Is Nothing Then
                Me._answerDocumentForPractice = Me.OpenOpenXmlDocument(FileUtility.GetAnswerFileInfo(_questionRow))
            End If
            Return Me._answerDocumentForPractice
        End Get
    End Property

    ''' <summary>
    ''' 採点対象のファイルを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property WorkFile() As FileInfo
        Get
            Return Me._workFile
        End Get
    End Property

    ''' <summary>
    ''' 模範解答ファイルを取得します。
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property AnswerFile() As FileInfo
        Get
            Return Me._answerFile
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    '''　ファイルが問題の設問に対して正解していればTrueが返ります。
    ''' </summary>
    ''' <param name="questionRow"></param>
    ''' <param name="workFile"></param>
    ''' <returns></returns>
    Public Function isSuccess(ByVal questionRow As MosDataSet.QuestionRow, _
                               ByVal workFile As IO.FileInfo, _
                               ByVal mode As TestMode) As Boolean

        'Modeを設定。LoadDocumentで利用します。
        Me._questionRow = questionRow
        Me._mode = mode

        ' In Real mode with debug-real enabled, the workFile argument is ignored. The file is
        ' replaced either by the last saved answer for the question or by the configured debug
        ' path.
        If mode = TestMode.Real AndAlso TestManager.Instance.IsDebugReal Then
            If TestManager.Instance.DebugRealPath Is Nothing Then
                'DebugReal時にWorkPathが指定されていないとき

                'Realで、DebugRealが有効の場合は最後に保存したファイルを検証する
                Me._workFile = FileUtility.GetLastAnswerFileInfo(questionRow)
            Else
                'Realで、DebugRealPathが指定されている場合はそのファイルを検証する
                Me._workFile = TestManager.Instance.DebugRealPath
            End If
        Else

            'workFileを設定
            Me._workFile = workFile
        End If

        ' The reference differs by mode. Practice compares with the model answer, and every other
        ' mode compares with the last answer file for the question.
        If mode = TestMode.Practice Then
            'Practice時は模範解答と比較

            'answerFileの設定
            Me._answerFile = FileUtility.GetAnswerFileInfo(questionRow)
        Else
            'Real時は問題作成時の初期ファイルと比較

            'answerFileの設定（Realの場合はWorkFileのもとになったファイルと比較を行う
            Me._answerFile = FileUtility.GetLastAnswerFileInfo(questionRow)
        End If

        ' The outer Try covers opening the documents. An exception while opening any of the four
        ' documents returns False, and its Finally still disposes whatever was opened.
        Try
            'Documentのオープン処理
            'Practice時は、模範解答1つ
            'Real時は、問題作成時のファイル
            Me._workDocument = Me.OpenOpenXmlDocument(Me._workFile)
            Me._workOfficeDocument = Me.OpenOfficeDocument(Me._workFile)
            Me._answerDocument = Me.OpenOpenXmlDocument(Me._answerFile)
            Me._answerOfficeDocument = Me.OpenOfficeDocument(Me._answerFile)

            ' Timing covers only the verification, not the document opening. The Debug.WriteLine
            ' output only appears in builds that define DEBUG.
            Dim stopWatch As Stopwatch = New Stopwatch()
            stopWatch.Start()

            Try
                ' When the manager reports it cannot verify, the result is False without running
                ' any subclass check.
                If Not Me.WorkOfficeManager.CanVerify Then
                    Return False
                End If

                ' Practice order: VerifyInner must pass first, and only then does the mistake
                ' check decide the result. For example, VerifyInner True and VerifyInnerMistake
                ' False gives False.
                If mode = TestMode.Practice Then
                    'Practice時は、模範解答と比較するため、ミスチェックを行う
                    If Not Me.VerifyInner Then
                        Return False
                    End If
                    Return Me.VerifyInnerMistake()
                End If

                ' Real mode with IsNeedMistakeCheckAtReal True runs VerifyRealInner and then
                ' VerifyInnerMistake. Otherwise VerifyRealInner alone decides.
                If IsNeedMistakeCheckAtReal Then
                    'Real時にミスチェックすべきタスクの場合は、問題作成時のファイルと比較し、タスクを行っている場合はミスチェックを行う
                    If Not Me.VerifyRealInner Then
                        Return False
                    End If
                    Return Me.VerifyInnerMistake()
                End If

                Return Me.VerifyRealInner
            Catch ex As Exception
                ' Any exception thrown by a check counts as an incorrect answer rather than
                ' propagating to the caller.
                Return False
            Finally
                stopWatch.Stop()
                Debug.WriteLine(String.Format("Verify Time:{0}", stopWatch.Elapsed))
            End Try
        Catch ex As Exception
            Return False
        Finally
            ' The lazily opened practice answer is reset to Nothing here, so the next isSuccess
            ' call opens it again for the new question row.
            If Me._workDocument IsNot Nothing Then
                Me._workDocument.Dispose()
            End If
            If Me._answerDocument IsNot Nothing Then
                Me._answerDocument.Dispose()
            End If
            If Me._answerDocumentForPractice IsNot Nothing Then
                Me._answerDocumentForPractice.Dispose()
                Me._answerDocumentForPractice = Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' 検証を行います。
    ''' </summary>
    ''' <returns></returns>
    Protected Overridable Function VerifyInnerMistake() As Boolean
        ' Default True, so subclasses without a mistake check pass once their main check passes.
        Return True
    End Function

    ''' <summary>
    ''' Real時の判定を行います。
    ''' </summary>
    ''' <returns></returns>
    Protected Overridable Function VerifyRealInner() As Boolean
        ' By default Real mode uses the same check as Practice. Override this when comparing
        ' against the last saved answer needs different logic.
        Return Me.VerifyInner()
    End Function
#End Region

#Region "IDisp実装"
    ''' <summary>
    ''' Set after the first Dispose call, so repeated calls do nothing.
    ''' </summary>
    Protected isDisposedValue As Boolean

    ''' <summary>
    ''' The flag is set even when disposing is False. In that case the managed documents are left
    ''' alone.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.isDisposedValue Then
            If disposing Then

                If Me._workDocument IsNot Nothing Then
                    Me._workDocument.Dispose()
                End If
                If Me._answerDocument IsNot Nothing Then
                    Me._answerDocument.Dispose()
                End If
                If Me._answerDocumentForPractice IsNot Nothing Then
                    Me._answerDocumentForPractice.Dispose()
                    Me._answerDocumentForPractice = Nothing
                End If
            End If
        End If
        Me.isDisposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' No finalizer is declared here, but this call stops any finalizer a subclass adds from
        ' running after an explicit Dispose.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "共通処理"
    ''' <summary>
    ''' SpacingBetweenLines型の比較を行います。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSame(ByVal arg0 As SpacingBetweenLines, ByVal arg1 As SpacingBetweenLines) As Boolean
        ' Two missing elements count as equal, and a missing element never equals a present one.
        ' Every IsSame helper below follows the same rule.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' Only After, Line and LineRule take part in the comparison. Each is compared by its text
        ' through IsSameVal_OpenXmlSimpleType.
        If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.After, arg1.After) Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(Of StringValue)(arg0.Line, arg1.Line) Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of LineSpacingRuleValues))(arg0.LineRule, arg1.LineRule) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' ProofState（スペルチェックか文章校正かが記載されている）を検証します。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSame(ByVal arg0 As ProofState, ByVal arg1 As ProofState) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ProofingStateValues))(arg0.Spelling, arg1.Spelling) Then
            Return False
        End If

        If Not Me.IsSameVal_OpenXmlSimpleType(Of EnumValue(Of ProofingStateValues))(arg0.Grammar, arg1.Grammar) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Collectionの内容が一致すればtrueを返します。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSameCollection(Of T)(ByVal arg0 As IEnumerable(Of T), ByVal arg1 As IEnumerable(Of T), ByVal equals As Func(Of T, T, Boolean)) As Boolean
        ' Checks containment, not equality. Each item of arg0 must match some item of arg1 under
        ' the given function. Extra items in arg1 are ignored, and several arg0 items may match
        ' the same arg1 item. An empty arg0 always gives True.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' The nested loop makes the cost the product of both lengths. For example, 3 items against
        ' 4 items means up to 12 calls to equals.
        For Each item0 As T In arg0
            Dim isSame As Boolean = False
            For Each item1 As T In arg1
                If equals(item0, item1) Then
                    isSame = True
                    Exit For
                End If
            Next
            If Not isSame Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' OpenXmlのEnum型かStedt型の値をチェックします。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        ' Nothing against Nothing is equal, but one Nothing against a present value is not.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If
        ' When both values are declared but empty, they are equal. Otherwise their serialized text
        ' decides.
        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        End If

        Return arg0.InnerText = arg1.InnerText
    End Function

    ''' <summary>
    ''' Tolerant integer comparison. arg0 matches when it lies within arg1 plus or minus
    ''' permissibleRange.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T, ByVal permissibleRange As Integer) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        End If

        ' The exact text comparison is kept as the fallback for when either side does not parse as
        ' an integer.
        Dim isSameStr As Boolean = arg0.InnerText = arg1.InnerText

        Dim arg0Int As Integer
        Dim arg1Int As Integer
        If Not Integer.TryParse(arg0.InnerText, arg0Int) Then
            Return isSameStr
        End If
        If Not Integer.TryParse(arg1.InnerText, arg1Int) Then
            Return isSameStr
        End If

        ' With range 20 and arg1 "240", arg0 "255" passes because 220 <= 255 <= 260. An arg0 of
        ' "261" fails.
        Return (arg1Int - permissibleRange <= arg0Int AndAlso arg0Int <= arg1Int + permissibleRange)
    End Function

    ''' <summary>
    ''' Compares the RGB hex value and then the RGB percentage portions. If both colors lack an RGB
    ''' hex child, they are equal without looking further.
    ''' </summary>
    Protected Function IsSameVal_Color2Type(Of T As Color2Type)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' A hex child on only one side means the colors differ.
        If arg0.RgbColorModelHex Is Nothing AndAlso arg1.RgbColorModelHex Is Nothing Then
            Return True
        ElseIf arg0.RgbColorModelHex Is Nothing OrElse arg1.RgbColorModelHex Is Nothing Then
            Return False
        End If
        If Not Me.IsSameVal_OpenXmlSimpleType(arg0.RgbColorModelHex.Val, arg1.RgbColorModelHex.Val) Then
            Return False
        End If
        ' Once the hex values agree, missing percentage children on both sides count as a match. A
        ' percentage child on only one side counts as a mismatch.
        If arg0.RgbColorModelPercentage Is Nothing AndAlso arg1.RgbColorModelPercentage Is Nothing Then
            Return True
        ElseIf arg0.RgbColorModelPercentage Is Nothing OrElse arg1.RgbColorModelPercentage Is Nothing Then
            Return False
        End If

        If Not Me.IsSameInt32Value(arg0.RgbColorModelPercentage.RedPortion, arg1.RgbColorModelPercentage.RedPortion) Then
            Return False
        End If
        If Not Me.IsSameInt32Value(arg0.RgbColorModelPercentage.GreenPortion, arg1.RgbColorModelPercentage.GreenPortion) Then
            Return False
        End If
        If Not Me.IsSameInt32Value(arg0.RgbColorModelPercentage.BluePortion, arg1.RgbColorModelPercentage.BluePortion) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' The same tolerance rule as the Integer overload, applied to Double values.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T, ByVal permissibleRange As Double) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        End If

        Dim isSameStr As Boolean = arg0.InnerText = arg1.InnerText

        Dim arg0Double As Double
        Dim arg1Double As Double
        ' Double.TryParse uses the current culture, so decimal separators follow the machine's
        ' settings. Text that does not parse falls back to the exact text comparison.
        If Not Double.TryParse(arg0.InnerText, arg0Double) Then
            Return isSameStr
        End If
        If Not Double.TryParse(arg1.InnerText, arg1Double) Then
            Return isSameStr
        End If

        Return (arg1Double - permissibleRange <= arg0Double AndAlso arg0Double <= arg1Double + permissibleRange)
    End Function

    ''' <summary>
    ''' Unsigned variant. The lower bound needs special handling because unsigned subtraction below
    ''' zero would overflow.
    ''' </summary>
    Protected Function IsSameVal_OpenXmlSimpleType(Of T As OpenXmlSimpleType)(ByVal arg0 As T, ByVal arg1 As T, ByVal permissibleRange As UInt32) As Boolean
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        End If

        Dim isSameStr As Boolean = arg0.InnerText = arg1.InnerText

        Dim arg0Int As UInt32
        Dim arg1Int As UInt32
        If Not UInt32.TryParse(arg0.InnerText, arg0Int) Then
            Return isSameStr
        End If
        If Not UInt32.TryParse(arg1.InnerText, arg1Int) Then
            Return isSameStr
        End If

        ' When arg1 is smaller than the range, the lower bound is skipped. With range 10 and arg1
        ' 5, the accepted values are 0 to 15. With arg1 30, they are 20 to 40.
        Return ((arg1Int < permissibleRange OrElse arg1Int - permissibleRange <= arg0Int) AndAlso arg0Int <= arg1Int + permissibleRange)
    End Function

    ''' <summary>
    ''' OpenXmlの属性だけの要素（値の要素）の値をチェックします。属性は順序を問わず、テキストも比較します。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSameVal_OpenXmlLeafElement(Of T As OpenXmlElement)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        ' A leaf matches when its attribute set and its text are both identical. Element type and
        ' child structure are not checked beyond InnerText.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' AndAlso skips the text comparison when the attributes already differ.
        Return Me.IsSameAttributes(arg0, arg1) AndAlso arg0.InnerText = arg1.InnerText
    End Function

    ''' <summary>
    ''' OpenXmlの値の要素をチェックします。テキストが整数なら、arg1 ± permissibleRange の範囲を一致とします。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <param name="permissibleRange">許容範囲</param>
    ''' <returns></returns>
    Protected Function IsSameVal_OpenXmlLeafElement(Of T As OpenXmlElement)(ByVal arg0 As T, ByVal arg1 As T, ByVal permissibleRange As UInt32) As Boolean
        ' Attributes must match exactly, and only the text gets the tolerance.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        If Not Me.IsSameAttributes(arg0, arg1) Then
            Return False
        End If

        ' Text that does not parse as an integer (e.g. an empty leaf) falls back to an exact match.
        Dim arg0Long As Long
        Dim arg1Long As Long
        If Not Long.TryParse(arg0.InnerText, arg0Long) OrElse Not Long.TryParse(arg1.InnerText, arg1Long) Then
            Return arg0.InnerText = arg1.InnerText
        End If
        ' Both values are Long, so the difference cannot overflow for UInt32-sized inputs. For
        ' example, text "100" against "95" with range 5 gives |5| <= 5, which is True.
        Return System.Math.Abs(arg0Long - arg1Long) <= permissibleRange
    End Function

    ''' <summary>
    ''' 2つの要素の属性が順序を問わず一致すればTrueを返します。
    ''' </summary>
    Private Function IsSameAttributes(ByVal arg0 As OpenXmlElement, ByVal arg1 As OpenXmlElement) As Boolean
        ' Each attribute becomes a "namespace:name=value" string, sorted ordinally, so attribute
        ' order in the XML does not matter.
        Dim attributes0 = arg0.GetAttributes().Select(Function(a) a.NamespaceUri & ":" & a.LocalName & "=" & a.Value).OrderBy(Function(a) a, StringComparer.Ordinal)
        Dim attributes1 = arg1.GetAttributes().Select(Function(a) a.NamespaceUri & ":" & a.LocalName & "=" & a.Value).OrderBy(Function(a) a, StringComparer.Ordinal)
        ' SequenceEqual also compares counts. An attribute present on only one element makes the
        ' result False.
        Return attributes0.SequenceEqual(attributes1)
    End Function

    ''' <summary>
    ''' StringValue型の値をチェックします。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSameValue(Of T As StringValue)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        ' Lenient rule: if either side has no value, the result is True. Only two present values
        ' are compared, by exact string equality.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If
        ' For example, an unset arg0 against arg1 "center" gives True, and "left" against "center"
        ' gives False.
        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        ElseIf Not arg0.HasValue Then
            Return True
        ElseIf Not arg1.HasValue Then
            Return True
        End If

        Return arg0.Value = arg1.Value
    End Function

    ''' <summary>
    ''' Int32Value型の値をチェックします。
    ''' </summary>
    ''' <param name="arg0"></param>
    ''' <param name="arg1"></param>
    ''' <returns></returns>
    Protected Function IsSameInt32Value(Of T As Int32Value)(ByVal arg0 As T, ByVal arg1 As T) As Boolean
        ' Same lenient rule as IsSameValue, but for integers. A missing value on either side is a
        ' match, and two present values must be equal.
        If arg0 Is Nothing AndAlso arg1 Is Nothing Then
            Return True
        ElseIf arg0 Is Nothing OrElse arg1 Is Nothing Then
            Return False
        End If

        ' For example, an unset arg1 against arg0 50 gives True, and 50 against 51 gives False. No
        ' tolerance is applied here.
        If Not arg0.HasValue AndAlso Not arg1.HasValue Then
            Return True
        ElseIf Not arg0.HasValue Then
            Return True
        ElseIf Not arg1.HasValue Then
            Return True
        End If
        Return arg0.Value = arg1.Value
    End Function
#End Region

End Class
