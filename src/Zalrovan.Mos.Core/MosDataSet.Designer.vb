<System.Serializable(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.ComponentModel.ToolboxItem(true),  _
 System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 System.Xml.Serialization.XmlRootAttribute("MosDataSet"),  _
 System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class MosDataSet
    Inherits Global.System.Data.DataSet
    
    Private tableAnswerMethod As AnswerMethodDataTable
    
    Private tableGenre As GenreDataTable
    
    Private tableQuestion As QuestionDataTable
    
    Private tableQuestionGroup As QuestionGroupDataTable
    
    Private tableQuestionTask As QuestionTaskDataTable
    
    Private tableTest As TestDataTable
    
    Private tableTestResult As TestResultDataTable
    
    Private tableTestResultDetail As TestResultDetailDataTable
    
    Private tableTestResultImage As TestResultImageDataTable
    
    Private tableUpdateInfo As UpdateInfoDataTable
    
    Private tableLastUpdate As LastUpdateDataTable
    
    Private relationFK_AnswerMethod_Question As Global.System.Data.DataRelation
    
    Private relationFK_Question_Genre As Global.System.Data.DataRelation
    
    Private relationFK_Question_QuestionGroup As Global.System.Data.DataRelation
    
    Private relationFK_Question_Test As Global.System.Data.DataRelation
    
    Private relationFK_QuestionGroup_Test As Global.System.Data.DataRelation
    
    Private relationFK_QuestionTask_Question As Global.System.Data.DataRelation
    
    Private relationFK_TestResult_Test As Global.System.Data.DataRelation
    
    Private relationFK_TestResultDetail_Question As Global.System.Data.DataRelation
    
    Private relationFK_TestResultDetail_TestResult As Global.System.Data.DataRelation
    
    Private relationFK_TestResultImage_Test As Global.System.Data.DataRelation
    
    Private relationQuestionGroup_TestResultImage As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("AnswerMethod")) Is Nothing) Then
                MyBase.Tables.Add(New AnswerMethodDataTable(ds.Tables("AnswerMethod")))
            End If
            If (Not (ds.Tables("Genre")) Is Nothing) Then
                MyBase.Tables.Add(New GenreDataTable(ds.Tables("Genre")))
            End If
            If (Not (ds.Tables("Question")) Is Nothing) Then
                MyBase.Tables.Add(New QuestionDataTable(ds.Tables("Question")))
            End If
            If (Not (ds.Tables("QuestionGroup")) Is Nothing) Then
                MyBase.Tables.Add(New QuestionGroupDataTable(ds.Tables("QuestionGroup")))
            End If
            If (Not (ds.Tables("QuestionTask")) Is Nothing) Then
                MyBase.Tables.Add(New QuestionTaskDataTable(ds.Tables("QuestionTask")))
            End If
            If (Not (ds.Tables("Test")) Is Nothing) Then
                MyBase.Tables.Add(New TestDataTable(ds.Tables("Test")))
            End If
            If (Not (ds.Tables("TestResult")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultDataTable(ds.Tables("TestResult")))
            End If
            If (Not (ds.Tables("TestResultDetail")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultDetailDataTable(ds.Tables("TestResultDetail")))
            End If
            If (Not (ds.Tables("TestResultImage")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultImageDataTable(ds.Tables("TestResultImage")))
            End If
            If (Not (ds.Tables("UpdateInfo")) Is Nothing) Then
                MyBase.Tables.Add(New UpdateInfoDataTable(ds.Tables("UpdateInfo")))
            End If
            If (Not (ds.Tables("LastUpdate")) Is Nothing) Then
                MyBase.Tables.Add(New LastUpdateDataTable(ds.Tables("LastUpdate")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property AnswerMethod() As AnswerMethodDataTable
        Get
            Return Me.tableAnswerMethod
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Genre() As GenreDataTable
        Get
            Return Me.tableGenre
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Question() As QuestionDataTable
        Get
            Return Me.tableQuestion
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property QuestionGroup() As QuestionGroupDataTable
        Get
            Return Me.tableQuestionGroup
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property QuestionTask() As QuestionTaskDataTable
        Get
            Return Me.tableQuestionTask
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Test() As TestDataTable
        Get
            Return Me.tableTest
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TestResult() As TestResultDataTable
        Get
            Return Me.tableTestResult
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TestResultDetail() As TestResultDetailDataTable
        Get
            Return Me.tableTestResultDetail
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TestResultImage() As TestResultImageDataTable
        Get
            Return Me.tableTestResultImage
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property UpdateInfo() As UpdateInfoDataTable
        Get
            Return Me.tableUpdateInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property LastUpdate() As LastUpdateDataTable
        Get
            Return Me.tableLastUpdate
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As MosDataSet = CType(MyBase.Clone,MosDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("AnswerMethod")) Is Nothing) Then
                MyBase.Tables.Add(New AnswerMethodDataTable(ds.Tables("AnswerMethod")))
            End If
            If (Not (ds.Tables("Genre")) Is Nothing) Then
                MyBase.Tables.Add(New GenreDataTable(ds.Tables("Genre")))
            End If
            If (Not (ds.Tables("Question")) Is Nothing) Then
                MyBase.Tables.Add(New QuestionDataTable(ds.Tables("Question")))
            End If
            If (Not (ds.Tables("QuestionGroup")) Is Nothing) Then
                MyBase.Tables.Add(New QuestionGroupDataTable(ds.Tables("QuestionGroup")))
            End If
            If (Not (ds.Tables("QuestionTask")) Is Nothing) Then
                MyBase.Tables.Add(New QuestionTaskDataTable(ds.Tables("QuestionTask")))
            End If
            If (Not (ds.Tables("Test")) Is Nothing) Then
                MyBase.Tables.Add(New TestDataTable(ds.Tables("Test")))
            End If
            If (Not (ds.Tables("TestResult")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultDataTable(ds.Tables("TestResult")))
            End If
            If (Not (ds.Tables("TestResultDetail")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultDetailDataTable(ds.Tables("TestResultDetail")))
            End If
            If (Not (ds.Tables("TestResultImage")) Is Nothing) Then
                MyBase.Tables.Add(New TestResultImageDataTable(ds.Tables("TestResultImage")))
            End If
            If (Not (ds.Tables("UpdateInfo")) Is Nothing) Then
                MyBase.Tables.Add(New UpdateInfoDataTable(ds.Tables("UpdateInfo")))
            End If
            If (Not (ds.Tables("LastUpdate")) Is Nothing) Then
                MyBase.Tables.Add(New LastUpdateDataTable(ds.Tables("LastUpdate")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableAnswerMethod = CType(MyBase.Tables("AnswerMethod"),AnswerMethodDataTable)
        If (initTable = true) Then
            If (Not (Me.tableAnswerMethod) Is Nothing) Then
                Me.tableAnswerMethod.InitVars
            End If
        End If
        Me.tableGenre = CType(MyBase.Tables("Genre"),GenreDataTable)
        If (initTable = true) Then
            If (Not (Me.tableGenre) Is Nothing) Then
                Me.tableGenre.InitVars
            End If
        End If
        Me.tableQuestion = CType(MyBase.Tables("Question"),QuestionDataTable)
        If (initTable = true) Then
            If (Not (Me.tableQuestion) Is Nothing) Then
                Me.tableQuestion.InitVars
            End If
        End If
        Me.tableQuestionGroup = CType(MyBase.Tables("QuestionGroup"),QuestionGroupDataTable)
        If (initTable = true) Then
            If (Not (Me.tableQuestionGroup) Is Nothing) Then
                Me.tableQuestionGroup.InitVars
            End If
        End If
        Me.tableQuestionTask = CType(MyBase.Tables("QuestionTask"),QuestionTaskDataTable)
        If (initTable = true) Then
            If (Not (Me.tableQuestionTask) Is Nothing) Then
                Me.tableQuestionTask.InitVars
            End If
        End If
        Me.tableTest = CType(MyBase.Tables("Test"),TestDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTest) Is Nothing) Then
                Me.tableTest.InitVars
            End If
        End If
        Me.tableTestResult = CType(MyBase.Tables("TestResult"),TestResultDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTestResult) Is Nothing) Then
                Me.tableTestResult.InitVars
            End If
        End If
        Me.tableTestResultDetail = CType(MyBase.Tables("TestResultDetail"),TestResultDetailDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTestResultDetail) Is Nothing) Then
                Me.tableTestResultDetail.InitVars
            End If
        End If
        Me.tableTestResultImage = CType(MyBase.Tables("TestResultImage"),TestResultImageDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTestResultImage) Is Nothing) Then
                Me.tableTestResultImage.InitVars
            End If
        End If
        Me.tableUpdateInfo = CType(MyBase.Tables("UpdateInfo"),UpdateInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tableUpdateInfo) Is Nothing) Then
                Me.tableUpdateInfo.InitVars
            End If
        End If
        Me.tableLastUpdate = CType(MyBase.Tables("LastUpdate"),LastUpdateDataTable)
        If (initTable = true) Then
            If (Not (Me.tableLastUpdate) Is Nothing) Then
                Me.tableLastUpdate.InitVars
            End If
        End If
        Me.relationFK_AnswerMethod_Question = Me.Relations("FK_AnswerMethod_Question")
        Me.relationFK_Question_Genre = Me.Relations("FK_Question_Genre")
        Me.relationFK_Question_QuestionGroup = Me.Relations("FK_Question_QuestionGroup")
        Me.relationFK_Question_Test = Me.Relations("FK_Question_Test")
        Me.relationFK_QuestionGroup_Test = Me.Relations("FK_QuestionGroup_Test")
        Me.relationFK_QuestionTask_Question = Me.Relations("FK_QuestionTask_Question")
        Me.relationFK_TestResult_Test = Me.Relations("FK_TestResult_Test")
        Me.relationFK_TestResultDetail_Question = Me.Relations("FK_TestResultDetail_Question")
        Me.relationFK_TestResultDetail_TestResult = Me.Relations("FK_TestResultDetail_TestResult")
        Me.relationFK_TestResultImage_Test = Me.Relations("FK_TestResultImage_Test")
        Me.relationQuestionGroup_TestResultImage = Me.Relations("QuestionGroup_TestResultImage")
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "MosDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/MosDataSet.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableAnswerMethod = New AnswerMethodDataTable()
        MyBase.Tables.Add(Me.tableAnswerMethod)
        Me.tableGenre = New GenreDataTable()
        MyBase.Tables.Add(Me.tableGenre)
        Me.tableQuestion = New QuestionDataTable()
        MyBase.Tables.Add(Me.tableQuestion)
        Me.tableQuestionGroup = New QuestionGroupDataTable()
        MyBase.Tables.Add(Me.tableQuestionGroup)
        Me.tableQuestionTask = New QuestionTaskDataTable()
        MyBase.Tables.Add(Me.tableQuestionTask)
        Me.tableTest = New TestDataTable()
        MyBase.Tables.Add(Me.tableTest)
        Me.tableTestResult = New TestResultDataTable()
        MyBase.Tables.Add(Me.tableTestResult)
        Me.tableTestResultDetail = New TestResultDetailDataTable()
        MyBase.Tables.Add(Me.tableTestResultDetail)
        Me.tableTestResultImage = New TestResultImageDataTable()
        MyBase.Tables.Add(Me.tableTestResultImage)
        Me.tableUpdateInfo = New UpdateInfoDataTable()
        MyBase.Tables.Add(Me.tableUpdateInfo)
        Me.tableLastUpdate = New LastUpdateDataTable()
        MyBase.Tables.Add(Me.tableLastUpdate)
        Me.relationFK_AnswerMethod_Question = New Global.System.Data.DataRelation("FK_AnswerMethod_Question", New Global.System.Data.DataColumn() {Me.tableQuestion.QuestionIdColumn}, New Global.System.Data.DataColumn() {Me.tableAnswerMethod.QuestionIdColumn}, false)
        Me.Relations.Add(Me.relationFK_AnswerMethod_Question)
        Me.relationFK_Question_Genre = New Global.System.Data.DataRelation("FK_Question_Genre", New Global.System.Data.DataColumn() {Me.tableGenre.GenreIdColumn}, New Global.System.Data.DataColumn() {Me.tableQuestion.GenreIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Question_Genre)
        Me.relationFK_Question_QuestionGroup = New Global.System.Data.DataRelation("FK_Question_QuestionGroup", New Global.System.Data.DataColumn() {Me.tableQuestionGroup.QuestionGroupIdColumn}, New Global.System.Data.DataColumn() {Me.tableQuestion.QuestionGroupIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Question_QuestionGroup)
        Me.relationFK_Question_Test = New Global.System.Data.DataRelation("FK_Question_Test", New Global.System.Data.DataColumn() {Me.tableTest.TestIdColumn}, New Global.System.Data.DataColumn() {Me.tableQuestion.TestIdColumn}, false)
        Me.Relations.Add(Me.relationFK_Question_Test)
        Me.relationFK_QuestionGroup_Test = New Global.System.Data.DataRelation("FK_QuestionGroup_Test", New Global.System.Data.DataColumn() {Me.tableTest.TestIdColumn}, New Global.System.Data.DataColumn() {Me.tableQuestionGroup.TestIdColumn}, false)
        Me.Relations.Add(Me.relationFK_QuestionGroup_Test)
        Me.relationFK_QuestionTask_Question = New Global.System.Data.DataRelation("FK_QuestionTask_Question", New Global.System.Data.DataColumn() {Me.tableQuestion.QuestionIdColumn}, New Global.System.Data.DataColumn() {Me.tableQuestionTask.QuestionIdColumn}, false)
        Me.Relations.Add(Me.relationFK_QuestionTask_Question)
        Me.relationFK_TestResult_Test = New Global.System.Data.DataRelation("FK_TestResult_Test", New Global.System.Data.DataColumn() {Me.tableTest.TestIdColumn}, New Global.System.Data.DataColumn() {Me.tableTestResult.TestIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TestResult_Test)
        Me.relationFK_TestResultDetail_Question = New Global.System.Data.DataRelation("FK_TestResultDetail_Question", New Global.System.Data.DataColumn() {Me.tableQuestion.QuestionIdColumn}, New Global.System.Data.DataColumn() {Me.tableTestResultDetail.QuestionIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TestResultDetail_Question)
        Me.relationFK_TestResultDetail_TestResult = New Global.System.Data.DataRelation("FK_TestResultDetail_TestResult", New Global.System.Data.DataColumn() {Me.tableTestResult.TestResultIdColumn}, New Global.System.Data.DataColumn() {Me.tableTestResultDetail.TestResultIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TestResultDetail_TestResult)
        Me.relationFK_TestResultImage_Test = New Global.System.Data.DataRelation("FK_TestResultImage_Test", New Global.System.Data.DataColumn() {Me.tableTest.TestIdColumn}, New Global.System.Data.DataColumn() {Me.tableTestResultImage.TestIdColumn}, false)
        Me.Relations.Add(Me.relationFK_TestResultImage_Test)
        Me.relationQuestionGroup_TestResultImage = New Global.System.Data.DataRelation("QuestionGroup_TestResultImage", New Global.System.Data.DataColumn() {Me.tableQuestionGroup.QuestionGroupIdColumn}, New Global.System.Data.DataColumn() {Me.tableTestResultImage.QuestionGroupIdColumn}, false)
        Me.Relations.Add(Me.relationQuestionGroup_TestResultImage)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeAnswerMethod() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeGenre() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeQuestion() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeQuestionGroup() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeQuestionTask() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTest() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTestResult() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTestResultDetail() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTestResultImage() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeUpdateInfo() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeLastUpdate() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
End Class
