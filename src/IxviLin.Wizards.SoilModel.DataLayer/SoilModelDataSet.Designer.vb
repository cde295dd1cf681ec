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
    
    Private Sub InitClass()
        Me.DataSetName = "SoilModelDataSet"
        Me.tablex0_InputProperties = New x0_InputPropertiesDataTable() : MyBase.Tables.Add(Me.tablex0_InputProperties)
        Me.tablex0_Layer = New x0_LayerDataTable() : MyBase.Tables.Add(Me.tablex0_Layer)
        Me.tablex0_PleInput = New x0_PleInputDataTable() : MyBase.Tables.Add(Me.tablex0_PleInput)
        Me.tablex0_PleOutput = New x0_PleOutputDataTable() : MyBase.Tables.Add(Me.tablex0_PleOutput)
        Me.tablex0_Profile = New x0_ProfileDataTable() : MyBase.Tables.Add(Me.tablex0_Profile)
        Me.tablex0_ProfileLayers = New x0_ProfileLayersDataTable() : MyBase.Tables.Add(Me.tablex0_ProfileLayers)
        Me.tablex0_SoilPoints = New x0_SoilPointsDataTable() : MyBase.Tables.Add(Me.tablex0_SoilPoints)
        Me.tablex0_LayerFolder = New x0_LayerFolderDataTable() : MyBase.Tables.Add(Me.tablex0_LayerFolder)
        Me.tablex0_QuestionResults = New x0_QuestionResultsDataTable() : MyBase.Tables.Add(Me.tablex0_QuestionResults)
        Me.tablex0_Answer = New x0_AnswerDataTable() : MyBase.Tables.Add(Me.tablex0_Answer)
        Me.tablex0_TableInfo = New x0_TableInfoDataTable() : MyBase.Tables.Add(Me.tablex0_TableInfo)
        Me.tablex0_Question = New x0_QuestionDataTable() : MyBase.Tables.Add(Me.tablex0_Question)
        Me.tablex0_QuestionAnswers = New x0_QuestionAnswersDataTable() : MyBase.Tables.Add(Me.tablex0_QuestionAnswers)
        ' Relations only, no foreign key constraints: the tables are loaded children first and
        ' soil points hold placeholder profile ids (-1, -12, -13) that have no profile row.
        Me.relationx0_InputProperties_x0_PleInput1 = AddRelation("x0_InputProperties_x0_PleInput1", "x0_InputProperties", "prop_id", "x0_PleInput", "prop_id1")
        Me.relationx0_Profile_x0_ProfileLayers = AddRelation("x0_Profile_x0_ProfileLayers", "x0_Profile", "profile_id", "x0_ProfileLayers", "profile_id")
        Me.relationx0_PleInput_x0_SoilPoints = AddRelation("x0_PleInput_x0_SoilPoints", "x0_PleInput", "Input_id", "x0_SoilPoints", "ident_id")
        Me.relationx0_Profile_x0_SoilPoints1 = AddRelation("x0_Profile_x0_SoilPoints1", "x0_Profile", "profile_id", "x0_SoilPoints", "profile_id1")
        Me.relationx0_Profile_x0_SoilPoints2 = AddRelation("x0_Profile_x0_SoilPoints2", "x0_Profile", "profile_id", "x0_SoilPoints", "profile_id2")
        Me.relationx0_InputProperties_x0_PleInput2 = AddRelation("x0_InputProperties_x0_PleInput2", "x0_InputProperties", "prop_id", "x0_PleInput", "prop_id2")
        Me.relationx0_Question_x0_QuestionAnswers = AddRelation("x0_Question_x0_QuestionAnswers", "x0_Question", "question_id", "x0_QuestionAnswers", "question_id")
        Me.relationx0_Answer_x0_QuestionResults = AddRelation("x0_Answer_x0_QuestionResults", "x0_Answer", "answer_id", "x0_QuestionResults", "answer_id")
        Me.relationx0_Answer_x0_QuestionAnswers = AddRelation("x0_Answer_x0_QuestionAnswers", "x0_Answer", "answer_id", "x0_QuestionAnswers", "answer_id")
        Me.relationx0_Question_x0_QuestionResults = AddRelation("x0_Question_x0_QuestionResults", "x0_Question", "question_id", "x0_QuestionResults", "question_id")
        Me.relationx0_Layer_x0_ProfileLayers = AddRelation("x0_Layer_x0_ProfileLayers", "x0_Layer", "layer_id", "x0_ProfileLayers", "layer_id")
    End Sub

    Private Function AddRelation(name As String, parent As String, parentColumn As String, child As String, childColumn As String) As Global.System.Data.DataRelation
        Dim relation As New Global.System.Data.DataRelation(name, MyBase.Tables(parent).Columns(parentColumn), MyBase.Tables(child).Columns(childColumn), False)
        Me.Relations.Add(relation)
        Return relation
    End Function

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub

    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New SoilModelDataSet()
        Dim type As New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        xs.Add(ds.GetSchemaSerializable())
        Return type
    End Function

    ''' <summary>
    ''' A table with the columns of its project table, in that order, given as "name:type" with
    ''' type i (Integer), d (Double), s (String) or b (Boolean); a trailing * marks an auto-number key.
    ''' </summary>
    Public MustInherit Class SoilModelDataTable(Of TRow As Global.System.Data.DataRow)
        Inherits Global.System.Data.TypedTableBase(Of TRow)

        Protected Sub New(ByVal name As String, ByVal key As String, ByVal columns As String)
            MyBase.New()
            Me.TableName = name
            For Each spec As String In columns.Split(" "c)
                Dim parts() As String = spec.TrimEnd("*"c).Split(":"c)
                Dim column As New Global.System.Data.DataColumn(parts(0), ColumnType(parts(1)))
                If spec.EndsWith("*") Then
                    ' Negative until saved, when the database numbers the row; far below the
                    ' placeholder ids -1, -12 and -13.
                    column.AutoIncrement = True
                    column.AutoIncrementSeed = -1000
                    column.AutoIncrementStep = -1
                End If
                Me.Columns.Add(column)
            Next
            Me.PrimaryKey = Global.System.Array.ConvertAll(key.Split(","c), Function(k) Me.Columns(k))
        End Sub

        Protected Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            Me.CaseSensitive = table.CaseSensitive
            Me.Locale = table.Locale
            Me.Namespace = table.Namespace
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        Private Shared Function ColumnType(ByVal code As String) As Global.System.Type
            Select Case code
                Case "i" : Return GetType(Integer)
                Case "d" : Return GetType(Double)
                Case "b" : Return GetType(Boolean)
                Case Else : Return GetType(String)
            End Select
        End Function

        Friend Sub InitVars()
        End Sub
    End Class

    Partial Public Class x0_InputPropertiesDataTable
        Inherits SoilModelDataTable(Of x0_InputPropertiesRow)

        Public Sub New()
            MyBase.New("x0_InputProperties", "prop_id", "prop_id:i* G-level:d W-level:d Diam:d Wall:d Epipe:d IsVertical:b")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_InputPropertiesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_InputPropertiesRow)
        End Function
    End Class

    Partial Public Class x0_InputPropertiesRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_LayerDataTable
        Inherits SoilModelDataTable(Of x0_LayerRow)

        Public Sub New()
            MyBase.New("x0_Layer", "layer_id", "layer_id:i leafAtNode:i layer_name:s layer_type:i layer_subtype:i layerIsLocked:b useInProject:b gamma:d gamma_sat:d phi:d delta:d c':d cu:d fm:d kvmin:d mu:d mu_compr:d G:d UF:d E:d layer_color:i layer_description:s")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_LayerRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_LayerRow)
        End Function
    End Class

    Partial Public Class x0_LayerRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_PleInputDataTable
        Inherits SoilModelDataTable(Of x0_PleInputRow)

        Public Sub New()
            MyBase.New("x0_PleInput", "Input_id", "Input_id:i* ID_string:s ID_number:i toggle_type:i X-co:d Y-co:d Z-co:d prop_id1:i prop_id2:i")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_PleInputRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_PleInputRow)
        End Function
    End Class

    Partial Public Class x0_PleInputRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Function Isprop_id2Null() As Boolean
            Return Me.IsNull("prop_id2")
        End Function
    End Class

    Partial Public Class x0_PleOutputDataTable
        Inherits SoilModelDataTable(Of x0_PleOutputRow)

        Public Sub New()
            MyBase.New("x0_PleOutput", "Output_id", "Output_id:i*")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_PleOutputRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_PleOutputRow)
        End Function
    End Class

    Partial Public Class x0_PleOutputRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_ProfileDataTable
        Inherits SoilModelDataTable(Of x0_ProfileRow)

        Public Sub New()
            MyBase.New("x0_Profile", "profile_id", "profile_id:i* profile_name:s profile_description:s fixedTop:d")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_ProfileRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_ProfileRow)
        End Function
    End Class

    Partial Public Class x0_ProfileRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_ProfileLayersDataTable
        Inherits SoilModelDataTable(Of x0_ProfileLayersRow)

        Public Sub New()
            MyBase.New("x0_ProfileLayers", "profilelayer_id", "profilelayer_id:i* profile_id:i layer_id:i layer_order:i layer_height:d")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_ProfileLayersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_ProfileLayersRow)
        End Function
    End Class

    Partial Public Class x0_ProfileLayersRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_SoilPointsDataTable
        Inherits SoilModelDataTable(Of x0_SoilPointsRow)

        Public Sub New()
            MyBase.New("x0_SoilPoints", "ident_id", "ident_id:i profile_id1:i profile_id2:i soilnb1:i soilnb2:i install_method1:i install_method2:i deformation_speed1:i deformation_speed2:i")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_SoilPointsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_SoilPointsRow)
        End Function
    End Class

    Partial Public Class x0_SoilPointsRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_LayerFolderDataTable
        Inherits SoilModelDataTable(Of x0_LayerFolderRow)

        Public Sub New()
            MyBase.New("x0_LayerFolder", "layerFolderID", "layerFolderID:i layerFolderText:s layerFolderAtNode:i")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_LayerFolderRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_LayerFolderRow)
        End Function
    End Class

    Partial Public Class x0_LayerFolderRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_QuestionResultsDataTable
        Inherits SoilModelDataTable(Of x0_QuestionResultsRow)

        Public Sub New()
            MyBase.New("x0_QuestionResults", "question_id,answer_id", "question_id:i answer_id:i answer_text:s")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_QuestionResultsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_QuestionResultsRow)
        End Function
    End Class

    Partial Public Class x0_QuestionResultsRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_AnswerDataTable
        Inherits SoilModelDataTable(Of x0_AnswerRow)

        Public Sub New()
            MyBase.New("x0_Answer", "answer_id", "answer_id:i answer_text:s answer_rtf:s")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_AnswerRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_AnswerRow)
        End Function
    End Class

    Partial Public Class x0_AnswerRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_TableInfoDataTable
        Inherits SoilModelDataTable(Of x0_TableInfoRow)

        Public Sub New()
            MyBase.New("x0_TableInfo", "table_name", "table_name:s occurence:i timestamp:s")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_TableInfoRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_TableInfoRow)
        End Function
    End Class

    Partial Public Class x0_TableInfoRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_QuestionDataTable
        Inherits SoilModelDataTable(Of x0_QuestionRow)

        Public Sub New()
            MyBase.New("x0_Question", "question_id", "question_id:i question_text:s question_information:s")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_QuestionRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_QuestionRow)
        End Function
    End Class

    Partial Public Class x0_QuestionRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

    Partial Public Class x0_QuestionAnswersDataTable
        Inherits SoilModelDataTable(Of x0_QuestionAnswersRow)

        Public Sub New()
            MyBase.New("x0_QuestionAnswers", "question_id,answer_id", "question_id:i answer_id:i")
        End Sub

        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New(table)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New x0_QuestionAnswersRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(x0_QuestionAnswersRow)
        End Function
    End Class

    Partial Public Class x0_QuestionAnswersRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class

End Class
