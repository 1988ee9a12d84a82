'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("ElteDorDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Private tabletFanRanges As tFanRangesDataTable
    
    Private tabletFanSubCategories As tFanSubCategoriesDataTable
    
    Private tabletUnits As tUnitsDataTable
    
    Private tabletMotors As tMotorsDataTable
    
    Private tabletSoundSpectrum As tSoundSpectrumDataTable
    
    Private tabletDimensionKeyValue As tDimensionKeyValueDataTable
    
    Private tabletGetDimensionDetails As tGetDimensionDetailsDataTable
    
    Private tabletSpeedControllerType As tSpeedControllerTypeDataTable
    
    Private tabletVersion As tVersionDataTable
    
    Private tabletAccessory As tAccessoryDataTable
    
    Private tabletAccessoryAutomation As tAccessoryAutomationDataTable
    
    Private tabletAccessoryLinkage As tAccessoryLinkageDataTable
    
    Private tabletFanSubCategoriesFanRanges As tFanSubCategoriesFanRangesDataTable
    
    Private tabletFanGroups As tFanGroupsDataTable
    
    Private tabletSmokeGroup As tSmokeGroupDataTable
    
    Private tabletSmokeSpill As tSmokeSpillDataTable
    
    Private tabletHeader As tHeaderDataTable
    
    Private tabletFanSelection As tFanSelectionDataTable
    
    Private tabletPoints As tPointsDataTable
    
    Private tabletDimensionDetails As tDimensionDetailsDataTable
    
    Private tabletMotorCurve As tMotorCurveDataTable
    
    Private tabletFanSelection2 As tFanSelection2DataTable
    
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
            If (Not (ds.Tables("tFanRanges")) Is Nothing) Then
                MyBase.Tables.Add(New tFanRangesDataTable(ds.Tables("tFanRanges")))
            End If
            If (Not (ds.Tables("tFanSubCategories")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSubCategoriesDataTable(ds.Tables("tFanSubCategories")))
            End If
            If (Not (ds.Tables("tUnits")) Is Nothing) Then
                MyBase.Tables.Add(New tUnitsDataTable(ds.Tables("tUnits")))
            End If
            If (Not (ds.Tables("tMotors")) Is Nothing) Then
                MyBase.Tables.Add(New tMotorsDataTable(ds.Tables("tMotors")))
            End If
            If (Not (ds.Tables("tSoundSpectrum")) Is Nothing) Then
                MyBase.Tables.Add(New tSoundSpectrumDataTable(ds.Tables("tSoundSpectrum")))
            End If
            If (Not (ds.Tables("tDimensionKeyValue")) Is Nothing) Then
                MyBase.Tables.Add(New tDimensionKeyValueDataTable(ds.Tables("tDimensionKeyValue")))
            End If
            If (Not (ds.Tables("tGetDimensionDetails")) Is Nothing) Then
                MyBase.Tables.Add(New tGetDimensionDetailsDataTable(ds.Tables("tGetDimensionDetails")))
            End If
            If (Not (ds.Tables("tSpeedControllerType")) Is Nothing) Then
                MyBase.Tables.Add(New tSpeedControllerTypeDataTable(ds.Tables("tSpeedControllerType")))
            End If
            If (Not (ds.Tables("tVersion")) Is Nothing) Then
                MyBase.Tables.Add(New tVersionDataTable(ds.Tables("tVersion")))
            End If
            If (Not (ds.Tables("tAccessory")) Is Nothing) Then
                MyBase.Tables.Add(New tAccessoryDataTable(ds.Tables("tAccessory")))
            End If
            If (Not (ds.Tables("tAccessoryAutomation")) Is Nothing) Then
                MyBase.Tables.Add(New tAccessoryAutomationDataTable(ds.Tables("tAccessoryAutomation")))
            End If
            If (Not (ds.Tables("tAccessoryLinkage")) Is Nothing) Then
                MyBase.Tables.Add(New tAccessoryLinkageDataTable(ds.Tables("tAccessoryLinkage")))
            End If
            If (Not (ds.Tables("tFanSubCategoriesFanRanges")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSubCategoriesFanRangesDataTable(ds.Tables("tFanSubCategoriesFanRanges")))
            End If
            If (Not (ds.Tables("tFanGroups")) Is Nothing) Then
                MyBase.Tables.Add(New tFanGroupsDataTable(ds.Tables("tFanGroups")))
            End If
            If (Not (ds.Tables("tSmokeGroup")) Is Nothing) Then
                MyBase.Tables.Add(New tSmokeGroupDataTable(ds.Tables("tSmokeGroup")))
            End If
            If (Not (ds.Tables("tSmokeSpill")) Is Nothing) Then
                MyBase.Tables.Add(New tSmokeSpillDataTable(ds.Tables("tSmokeSpill")))
            End If
            If (Not (ds.Tables("tHeader")) Is Nothing) Then
                MyBase.Tables.Add(New tHeaderDataTable(ds.Tables("tHeader")))
            End If
            If (Not (ds.Tables("tFanSelection")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSelectionDataTable(ds.Tables("tFanSelection")))
            End If
            If (Not (ds.Tables("tPoints")) Is Nothing) Then
                MyBase.Tables.Add(New tPointsDataTable(ds.Tables("tPoints")))
            End If
            If (Not (ds.Tables("tDimensionDetails")) Is Nothing) Then
                MyBase.Tables.Add(New tDimensionDetailsDataTable(ds.Tables("tDimensionDetails")))
            End If
            If (Not (ds.Tables("tMotorCurve")) Is Nothing) Then
                MyBase.Tables.Add(New tMotorCurveDataTable(ds.Tables("tMotorCurve")))
            End If
            If (Not (ds.Tables("tFanSelection2")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSelection2DataTable(ds.Tables("tFanSelection2")))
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
    Public ReadOnly Property tFanRanges() As tFanRangesDataTable
        Get
            Return Me.tabletFanRanges
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tFanSubCategories() As tFanSubCategoriesDataTable
        Get
            Return Me.tabletFanSubCategories
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tUnits() As tUnitsDataTable
        Get
            Return Me.tabletUnits
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tMotors() As tMotorsDataTable
        Get
            Return Me.tabletMotors
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tSoundSpectrum() As tSoundSpectrumDataTable
        Get
            Return Me.tabletSoundSpectrum
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tDimensionKeyValue() As tDimensionKeyValueDataTable
        Get
            Return Me.tabletDimensionKeyValue
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tGetDimensionDetails() As tGetDimensionDetailsDataTable
        Get
            Return Me.tabletGetDimensionDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tSpeedControllerType() As tSpeedControllerTypeDataTable
        Get
            Return Me.tabletSpeedControllerType
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tVersion() As tVersionDataTable
        Get
            Return Me.tabletVersion
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tAccessory() As tAccessoryDataTable
        Get
            Return Me.tabletAccessory
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tAccessoryAutomation() As tAccessoryAutomationDataTable
        Get
            Return Me.tabletAccessoryAutomation
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tAccessoryLinkage() As tAccessoryLinkageDataTable
        Get
            Return Me.tabletAccessoryLinkage
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tFanSubCategoriesFanRanges() As tFanSubCategoriesFanRangesDataTable
        Get
            Return Me.tabletFanSubCategoriesFanRanges
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tFanGroups() As tFanGroupsDataTable
        Get
            Return Me.tabletFanGroups
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tSmokeGroup() As tSmokeGroupDataTable
        Get
            Return Me.tabletSmokeGroup
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tSmokeSpill() As tSmokeSpillDataTable
        Get
            Return Me.tabletSmokeSpill
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tHeader() As tHeaderDataTable
        Get
            Return Me.tabletHeader
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tFanSelection() As tFanSelectionDataTable
        Get
            Return Me.tabletFanSelection
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tPoints() As tPointsDataTable
        Get
            Return Me.tabletPoints
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tDimensionDetails() As tDimensionDetailsDataTable
        Get
            Return Me.tabletDimensionDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tMotorCurve() As tMotorCurveDataTable
        Get
            Return Me.tabletMotorCurve
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property tFanSelection2() As tFanSelection2DataTable
        Get
            Return Me.tabletFanSelection2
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
        Dim cln As ElteDorDataSet = CType(MyBase.Clone,ElteDorDataSet)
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
            If (Not (ds.Tables("tFanRanges")) Is Nothing) Then
                MyBase.Tables.Add(New tFanRangesDataTable(ds.Tables("tFanRanges")))
            End If
            If (Not (ds.Tables("tFanSubCategories")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSubCategoriesDataTable(ds.Tables("tFanSubCategories")))
            End If
            If (Not (ds.Tables("tUnits")) Is Nothing) Then
                MyBase.Tables.Add(New tUnitsDataTable(ds.Tables("tUnits")))
            End If
            If (Not (ds.Tables("tMotors")) Is Nothing) Then
                MyBase.Tables.Add(New tMotorsDataTable(ds.Tables("tMotors")))
            End If
            If (Not (ds.Tables("tSoundSpectrum")) Is Nothing) Then
                MyBase.Tables.Add(New tSoundSpectrumDataTable(ds.Tables("tSoundSpectrum")))
            End If
            If (Not (ds.Tables("tDimensionKeyValue")) Is Nothing) Then
                MyBase.Tables.Add(New tDimensionKeyValueDataTable(ds.Tables("tDimensionKeyValue")))
            End If
            If (Not (ds.Tables("tGetDimensionDetails")) Is Nothing) Then
                MyBase.Tables.Add(New tGetDimensionDetailsDataTable(ds.Tables("tGetDimensionDetails")))
            End If
            If (Not (ds.Tables("tSpeedControllerType")) Is Nothing) Then
                MyBase.Tables.Add(New tSpeedControllerTypeDataTable(ds.Tables("tSpeedControllerType")))
            End If
            If (Not (ds.Tables("tVersion")) Is Nothing) Then
                MyBase.Tables.Add(New tVersionDataTable(ds.Tables("tVersion")))
            End If
            If (Not (ds.Tables("tAccessory")) Is Nothing) Then
                MyBase.Tables.Add(New tAccessoryDataTable(ds.Tables("tAccessory")))
            End If
            If (Not (ds.Tables("tAccessoryAutomation")) Is Nothing) Then
                MyBase.Tables.Add(New tAccessoryAutomationDataTable(ds.Tables("tAccessoryAutomation")))
            End If
            If (Not (ds.Tables("tAccessoryLinkage")) Is Nothing) Then
                MyBase.Tables.Add(New tAccessoryLinkageDataTable(ds.Tables("tAccessoryLinkage")))
            End If
            If (Not (ds.Tables("tFanSubCategoriesFanRanges")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSubCategoriesFanRangesDataTable(ds.Tables("tFanSubCategoriesFanRanges")))
            End If
            If (Not (ds.Tables("tFanGroups")) Is Nothing) Then
                MyBase.Tables.Add(New tFanGroupsDataTable(ds.Tables("tFanGroups")))
            End If
            If (Not (ds.Tables("tSmokeGroup")) Is Nothing) Then
                MyBase.Tables.Add(New tSmokeGroupDataTable(ds.Tables("tSmokeGroup")))
            End If
            If (Not (ds.Tables("tSmokeSpill")) Is Nothing) Then
                MyBase.Tables.Add(New tSmokeSpillDataTable(ds.Tables("tSmokeSpill")))
            End If
            If (Not (ds.Tables("tHeader")) Is Nothing) Then
                MyBase.Tables.Add(New tHeaderDataTable(ds.Tables("tHeader")))
            End If
            If (Not (ds.Tables("tFanSelection")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSelectionDataTable(ds.Tables("tFanSelection")))
            End If
            If (Not (ds.Tables("tPoints")) Is Nothing) Then
                MyBase.Tables.Add(New tPointsDataTable(ds.Tables("tPoints")))
            End If
            If (Not (ds.Tables("tDimensionDetails")) Is Nothing) Then
                MyBase.Tables.Add(New tDimensionDetailsDataTable(ds.Tables("tDimensionDetails")))
            End If
            If (Not (ds.Tables("tMotorCurve")) Is Nothing) Then
                MyBase.Tables.Add(New tMotorCurveDataTable(ds.Tables("tMotorCurve")))
            End If
            If (Not (ds.Tables("tFanSelection2")) Is Nothing) Then
                MyBase.Tables.Add(New tFanSelection2DataTable(ds.Tables("tFanSelection2")))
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
    
End Class
