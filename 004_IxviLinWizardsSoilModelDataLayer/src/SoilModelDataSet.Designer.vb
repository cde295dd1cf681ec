Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("SoilModelDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class SoilModelDataSet
    Inherits Global.System.Data.DataSet
    
    Private tablex0_InputProperties As x0_InputPropertiesDataTable
    
    Private tablex0_Layer As x0_LayerDataTable
    
    Private tablex0_PleInput As x0_PleInputDataTable
    
    Private tablex0_PleOutput As x0_PleOutputDataTable
    
    Private tablex0_Profile As x0_ProfileDataTable
    
    Private tablex0_ProfileLayers As x0_ProfileLayersDataTable
    
    Private tablex0_SoilPoints As x0_SoilPointsDataTable
    
    Private tablex0_LayerFolder As x0_LayerFolderDataTable
    
    Private tablex0_QuestionResults As x0_QuestionResultsDataTable
    
    Private tablex0_Answer As x0_AnswerDataTable
    
    Private tablex0_TableInfo As x0_TableInfoDataTable
    
    Private tablex0_Question As x0_QuestionDataTable
    
    Private tablex0_QuestionAnswers As x0_QuestionAnswersDataTable
    
    Private relationx0_InputProperties_x0_PleInput1 As Global.System.Data.DataRelation
    
    Private relationx0_Profile_x0_ProfileLayers As Global.System.Data.DataRelation
    
    Private relationx0_PleInput_x0_SoilPoints As Global.System.Data.DataRelation
    
    Private relationx0_Profile_x0_SoilPoints1 As Global.System.Data.DataRelation
    
    Private relationx0_Profile_x0_SoilPoints2 As Global.System.Data.DataRelation
    
    Private relationx0_InputProperties_x0_PleInput2 As Global.System.Data.DataRelation
    
    Private relationx0_Question_x0_QuestionAnswers As Global.System.Data.DataRelation
    
    Private relationx0_Answer_x0_QuestionResults As Global.System.Data.DataRelation
    
    Private relationx0_Answer_x0_QuestionAnswers As Global.System.Data.DataRelation
    
    Private relationx0_Question_x0_QuestionResults As Global.System.Data.DataRelation
    
    Private relationx0_Layer_x0_ProfileLayers As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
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
            If (Not (ds.Tables("x0_InputProperties")) Is Nothing) Then
                MyBase.Tables.Add(New x0_InputPropertiesDataTable(ds.Tables("x0_InputProperties")))
            End If
            If (Not (ds.Tables("x0_Layer")) Is Nothing) Then
                MyBase.Tables.Add(New x0_LayerDataTable(ds.Tables("x0_Layer")))
            End If
            If (Not (ds.Tables("x0_PleInput")) Is Nothing) Then
                MyBase.Tables.Add(New x0_PleInputDataTable(ds.Tables("x0_PleInput")))
            End If
            If (Not (ds.Tables("x0_PleOutput")) Is Nothing) Then
                MyBase.Tables.Add(New x0_PleOutputDataTable(ds.Tables("x0_PleOutput")))
            End If
            If (Not (ds.Tables("x0_Profile")) Is Nothing) Then
                MyBase.Tables.Add(New x0_ProfileDataTable(ds.Tables("x0_Profile")))
            End If
            If (Not (ds.Tables("x0_ProfileLayers")) Is Nothing) Then
                MyBase.Tables.Add(New x0_ProfileLayersDataTable(ds.Tables("x0_ProfileLayers")))
            End If
            If (Not (ds.Tables("x0_SoilPoints")) Is Nothing) Then
                MyBase.Tables.Add(New x0_SoilPointsDataTable(ds.Tables("x0_SoilPoints")))
            End If
            If (Not (ds.Tables("x0_LayerFolder")) Is Nothing) Then
                MyBase.Tables.Add(New x0_LayerFolderDataTable(ds.Tables("x0_LayerFolder")))
            End If
            If (Not (ds.Tables("x0_QuestionResults")) Is Nothing) Then
                MyBase.Tables.Add(New x0_QuestionResultsDataTable(ds.Tables("x0_QuestionResults")))
            End If
            If (Not (ds.Tables("x0_Answer")) Is Nothing) Then
                MyBase.Tables.Add(New x0_AnswerDataTable(ds.Tables("x0_Answer")))
            End If
            If (Not (ds.Tables("x0_TableInfo")) Is Nothing) Then
                MyBase.Tables.Add(New x0_TableInfoDataTable(ds.Tables("x0_TableInfo")))
            End If
            If (Not (ds.Tables("x0_Question")) Is Nothing) Then
                MyBase.Tables.Add(New x0_QuestionDataTable(ds.Tables("x0_Question")))
            End If
            If (Not (ds.Tables("x0_QuestionAnswers")) Is Nothing) Then
                MyBase.Tables.Add(New x0_QuestionAnswersDataTable(ds.Tables("x0_QuestionAnswers")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_InputProperties() As x0_InputPropertiesDataTable
        Get
            Return Me.tablex0_InputProperties
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_Layer() As x0_LayerDataTable
        Get
            Return Me.tablex0_Layer
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_PleInput() As x0_PleInputDataTable
        Get
            Return Me.tablex0_PleInput
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_PleOutput() As x0_PleOutputDataTable
        Get
            Return Me.tablex0_PleOutput
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_Profile() As x0_ProfileDataTable
        Get
            Return Me.tablex0_Profile
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_ProfileLayers() As x0_ProfileLayersDataTable
        Get
            Return Me.tablex0_ProfileLayers
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_SoilPoints() As x0_SoilPointsDataTable
        Get
            Return Me.tablex0_SoilPoints
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_LayerFolder() As x0_LayerFolderDataTable
        Get
            Return Me.tablex0_LayerFolder
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_QuestionResults() As x0_QuestionResultsDataTable
        Get
            Return Me.tablex0_QuestionResults
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_Answer() As x0_AnswerDataTable
        Get
            Return Me.tablex0_Answer
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_TableInfo() As x0_TableInfoDataTable
        Get
            Return Me.tablex0_TableInfo
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_Question() As x0_QuestionDataTable
        Get
            Return Me.tablex0_Question
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property x0_QuestionAnswers() As x0_QuestionAnswersDataTable
        Get
            Return Me.tablex0_QuestionAnswers
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As SoilModelDataSet = CType(MyBase.Clone,SoilModelDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("x0_InputProperties")) Is Nothing) Then
                MyBase.Tables.Add(New x0_InputPropertiesDataTable(ds.Tables("x0_InputProperties")))
            End If
            If (Not (ds.Tables("x0_Layer")) Is Nothing) Then
                MyBase.Tables.Add(New x0_LayerDataTable(ds.Tables("x0_Layer")))
            End If
            If (Not (ds.Tables("x0_PleInput")) Is Nothing) Then
                MyBase.Tables.Add(New x0_PleInputDataTable(ds.Tables("x0_PleInput")))
            End If
            If (Not (ds.Tables("x0_PleOutput")) Is Nothing) Then
                MyBase.Tables.Add(New x0_PleOutputDataTable(ds.Tables("x0_PleOutput")))
            End If
            If (Not (ds.Tables("x0_Profile")) Is Nothing) Then
                MyBase.Tables.Add(New x0_ProfileDataTable(ds.Tables("x0_Profile")))
            End If
            If (Not (ds.Tables("x0_ProfileLayers")) Is Nothing) Then
                MyBase.Tables.Add(New x0_ProfileLayersDataTable(ds.Tables("x0_ProfileLayers")))
            End If
            If (Not (ds.Tables("x0_SoilPoints")) Is Nothing) Then
                MyBase.Tables.Add(New x0_SoilPointsDataTable(ds.Tables("x0_SoilPoints")))
            End If
            If (Not (ds.Tables("x0_LayerFolder")) Is Nothing) Then
                MyBase.Tables.Add(New x0_LayerFolderDataTable(ds.Tables("x0_LayerFolder")))
            End If
            If (Not (ds.Tables("x0_QuestionResults")) Is Nothing) Then
                MyBase.Tables.Add(New x0_QuestionResultsDataTable(ds.Tables("x0_QuestionResults")))
            End If
            If (Not (ds.Tables("x0_Answer")) Is Nothing) Then
                MyBase.Tables.Add(New x0_AnswerDataTable(ds.Tables("x0_Answer")))
            End If
            If (Not (ds.Tables("x0_TableInfo")) Is Nothing) Then
                MyBase.Tables.Add(New x0_TableInfoDataTable(ds.Tables("x0_TableInfo")))
            End If
            If (Not (ds.Tables("x0_Question")) Is Nothing) Then
                MyBase.Tables.Add(New x0_QuestionDataTable(ds.Tables("x0_Question")))
            End If
            If (Not (ds.Tables("x0_QuestionAnswers")) Is Nothing) Then
                MyBase.Tables.Add(New x0_QuestionAnswersDataTable(ds.Tables("x0_QuestionAnswers")))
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
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablex0_InputProperties = CType(MyBase.Tables("x0_InputProperties"),x0_InputPropertiesDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_InputProperties) Is Nothing) Then
                Me.tablex0_InputProperties.InitVars
            End If
        End If
        Me.tablex0_Layer = CType(MyBase.Tables("x0_Layer"),x0_LayerDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_Layer) Is Nothing) Then
                Me.tablex0_Layer.InitVars
            End If
        End If
        Me.tablex0_PleInput = CType(MyBase.Tables("x0_PleInput"),x0_PleInputDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_PleInput) Is Nothing) Then
                Me.tablex0_PleInput.InitVars
            End If
        End If
        Me.tablex0_PleOutput = CType(MyBase.Tables("x0_PleOutput"),x0_PleOutputDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_PleOutput) Is Nothing) Then
                Me.tablex0_PleOutput.InitVars
            End If
        End If
        Me.tablex0_Profile = CType(MyBase.Tables("x0_Profile"),x0_ProfileDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_Profile) Is Nothing) Then
                Me.tablex0_Profile.InitVars
            End If
        End If
        Me.tablex0_ProfileLayers = CType(MyBase.Tables("x0_ProfileLayers"),x0_ProfileLayersDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_ProfileLayers) Is Nothing) Then
                Me.tablex0_ProfileLayers.InitVars
            End If
        End If
        Me.tablex0_SoilPoints = CType(MyBase.Tables("x0_SoilPoints"),x0_SoilPointsDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_SoilPoints) Is Nothing) Then
                Me.tablex0_SoilPoints.InitVars
            End If
        End If
        Me.tablex0_LayerFolder = CType(MyBase.Tables("x0_LayerFolder"),x0_LayerFolderDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_LayerFolder) Is Nothing) Then
                Me.tablex0_LayerFolder.InitVars
            End If
        End If
        Me.tablex0_QuestionResults = CType(MyBase.Tables("x0_QuestionResults"),x0_QuestionResultsDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_QuestionResults) Is Nothing) Then
                Me.tablex0_QuestionResults.InitVars
            End If
        End If
        Me.tablex0_Answer = CType(MyBase.Tables("x0_Answer"),x0_AnswerDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_Answer) Is Nothing) Then
                Me.tablex0_Answer.InitVars
            End If
        End If
        Me.tablex0_TableInfo = CType(MyBase.Tables("x0_TableInfo"),x0_TableInfoDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_TableInfo) Is Nothing) Then
                Me.tablex0_TableInfo.InitVars
            End If
        End If
        Me.tablex0_Question = CType(MyBase.Tables("x0_Question"),x0_QuestionDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_Question) Is Nothing) Then
                Me.tablex0_Question.InitVars
            End If
        End If
        Me.tablex0_QuestionAnswers = CType(MyBase.Tables("x0_QuestionAnswers"),x0_QuestionAnswersDataTable)
        If (initTable = true) Then
            If (Not (Me.tablex0_QuestionAnswers) Is Nothing) Then
                Me.tablex0_QuestionAnswers.InitVars
            End If
        End If
        Me.relationx0_InputProperties_x0_PleInput1 = Me.Relations("x0_InputProperties_x0_PleInput1")
        Me.relationx0_Profile_x0_ProfileLayers = Me.Relations("x0_Profile_x0_ProfileLayers")
        Me.relationx0_PleInput_x0_SoilPoints = Me.Relations("x0_PleInput_x0_SoilPoints")
        Me.relationx0_Profile_x0_SoilPoints1 = Me.Relations("x0_Profile_x0_SoilPoints1")
        Me.relationx0_Profile_x0_SoilPoints2 = Me.Relations("x0_Profile_x0_SoilPoints2")
        Me.relationx0_InputProperties_x0_PleInput2 = Me.Relations("x0_InputProperties_x0_PleInput2")
        Me.relationx0_Question_x0_QuestionAnswers = Me.Relations("x0_Question_x0_QuestionAnswers")
        Me.relationx0_Answer_x0_QuestionResults = Me.Relations("x0_Answer_x0_QuestionResults")
        Me.relationx0_Answer_x0_QuestionAnswers = Me.Relations("x0_Answer_x0_QuestionAnswers")
        Me.relationx0_Question_x0_QuestionResults = Me.Relations("x0_Question_x0_QuestionResults")
        Me.relationx0_Layer_x0_ProfileLayers = Me.Relations("x0_Layer_x0_ProfileLayers")
    End Sub
    
End Class
