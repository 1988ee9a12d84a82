Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tabletFanRanges = CType(MyBase.Tables("tFanRanges"),tFanRangesDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletFanRanges) Is Nothing) Then
                Me.tabletFanRanges.InitVars
            End If
        End If
        Me.tabletFanSubCategories = CType(MyBase.Tables("tFanSubCategories"),tFanSubCategoriesDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletFanSubCategories) Is Nothing) Then
                Me.tabletFanSubCategories.InitVars
            End If
        End If
        Me.tabletUnits = CType(MyBase.Tables("tUnits"),tUnitsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletUnits) Is Nothing) Then
                Me.tabletUnits.InitVars
            End If
        End If
        Me.tabletMotors = CType(MyBase.Tables("tMotors"),tMotorsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletMotors) Is Nothing) Then
                Me.tabletMotors.InitVars
            End If
        End If
        Me.tabletSoundSpectrum = CType(MyBase.Tables("tSoundSpectrum"),tSoundSpectrumDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletSoundSpectrum) Is Nothing) Then
                Me.tabletSoundSpectrum.InitVars
            End If
        End If
        Me.tabletDimensionKeyValue = CType(MyBase.Tables("tDimensionKeyValue"),tDimensionKeyValueDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletDimensionKeyValue) Is Nothing) Then
                Me.tabletDimensionKeyValue.InitVars
            End If
        End If
        Me.tabletGetDimensionDetails = CType(MyBase.Tables("tGetDimensionDetails"),tGetDimensionDetailsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletGetDimensionDetails) Is Nothing) Then
                Me.tabletGetDimensionDetails.InitVars
            End If
        End If
        Me.tabletSpeedControllerType = CType(MyBase.Tables("tSpeedControllerType"),tSpeedControllerTypeDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletSpeedControllerType) Is Nothing) Then
                Me.tabletSpeedControllerType.InitVars
            End If
        End If
        Me.tabletVersion = CType(MyBase.Tables("tVersion"),tVersionDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletVersion) Is Nothing) Then
                Me.tabletVersion.InitVars
            End If
        End If
        Me.tabletAccessory = CType(MyBase.Tables("tAccessory"),tAccessoryDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletAccessory) Is Nothing) Then
                Me.tabletAccessory.InitVars
            End If
        End If
        Me.tabletAccessoryAutomation = CType(MyBase.Tables("tAccessoryAutomation"),tAccessoryAutomationDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletAccessoryAutomation) Is Nothing) Then
                Me.tabletAccessoryAutomation.InitVars
            End If
        End If
        Me.tabletAccessoryLinkage = CType(MyBase.Tables("tAccessoryLinkage"),tAccessoryLinkageDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletAccessoryLinkage) Is Nothing) Then
                Me.tabletAccessoryLinkage.InitVars
            End If
        End If
        Me.tabletFanSubCategoriesFanRanges = CType(MyBase.Tables("tFanSubCategoriesFanRanges"),tFanSubCategoriesFanRangesDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletFanSubCategoriesFanRanges) Is Nothing) Then
                Me.tabletFanSubCategoriesFanRanges.InitVars
            End If
        End If
        Me.tabletFanGroups = CType(MyBase.Tables("tFanGroups"),tFanGroupsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletFanGroups) Is Nothing) Then
                Me.tabletFanGroups.InitVars
            End If
        End If
        Me.tabletSmokeGroup = CType(MyBase.Tables("tSmokeGroup"),tSmokeGroupDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletSmokeGroup) Is Nothing) Then
                Me.tabletSmokeGroup.InitVars
            End If
        End If
        Me.tabletSmokeSpill = CType(MyBase.Tables("tSmokeSpill"),tSmokeSpillDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletSmokeSpill) Is Nothing) Then
                Me.tabletSmokeSpill.InitVars
            End If
        End If
        Me.tabletHeader = CType(MyBase.Tables("tHeader"),tHeaderDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletHeader) Is Nothing) Then
                Me.tabletHeader.InitVars
            End If
        End If
        Me.tabletFanSelection = CType(MyBase.Tables("tFanSelection"),tFanSelectionDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletFanSelection) Is Nothing) Then
                Me.tabletFanSelection.InitVars
            End If
        End If
        Me.tabletPoints = CType(MyBase.Tables("tPoints"),tPointsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletPoints) Is Nothing) Then
                Me.tabletPoints.InitVars
            End If
        End If
        Me.tabletDimensionDetails = CType(MyBase.Tables("tDimensionDetails"),tDimensionDetailsDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletDimensionDetails) Is Nothing) Then
                Me.tabletDimensionDetails.InitVars
            End If
        End If
        Me.tabletMotorCurve = CType(MyBase.Tables("tMotorCurve"),tMotorCurveDataTable)
        If (initTable = true) Then
            If (Not (Me.tabletMotorCurve) Is Nothing) Then
                Me.tabletMotorCurve.InitVars
            End If
        End If
        Me.tabletFanSelection2 = CType(MyBase.Tables("tFanSelection2"),tFanSelection2DataTable)
        If (initTable = true) Then
            If (Not (Me.tabletFanSelection2) Is Nothing) Then
                Me.tabletFanSelection2.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "ElteDorDataSet"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/ElteDorDataSet.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tabletFanRanges = New tFanRangesDataTable
        MyBase.Tables.Add(Me.tabletFanRanges)
        Me.tabletFanSubCategories = New tFanSubCategoriesDataTable
        MyBase.Tables.Add(Me.tabletFanSubCategories)
        Me.tabletUnits = New tUnitsDataTable
        MyBase.Tables.Add(Me.tabletUnits)
        Me.tabletMotors = New tMotorsDataTable
        MyBase.Tables.Add(Me.tabletMotors)
        Me.tabletSoundSpectrum = New tSoundSpectrumDataTable
        MyBase.Tables.Add(Me.tabletSoundSpectrum)
        Me.tabletDimensionKeyValue = New tDimensionKeyValueDataTable
        MyBase.Tables.Add(Me.tabletDimensionKeyValue)
        Me.tabletGetDimensionDetails = New tGetDimensionDetailsDataTable
        MyBase.Tables.Add(Me.tabletGetDimensionDetails)
        Me.tabletSpeedControllerType = New tSpeedControllerTypeDataTable
        MyBase.Tables.Add(Me.tabletSpeedControllerType)
        Me.tabletVersion = New tVersionDataTable
        MyBase.Tables.Add(Me.tabletVersion)
        Me.tabletAccessory = New tAccessoryDataTable
        MyBase.Tables.Add(Me.tabletAccessory)
        Me.tabletAccessoryAutomation = New tAccessoryAutomationDataTable
        MyBase.Tables.Add(Me.tabletAccessoryAutomation)
        Me.tabletAccessoryLinkage = New tAccessoryLinkageDataTable
        MyBase.Tables.Add(Me.tabletAccessoryLinkage)
        Me.tabletFanSubCategoriesFanRanges = New tFanSubCategoriesFanRangesDataTable
        MyBase.Tables.Add(Me.tabletFanSubCategoriesFanRanges)
        Me.tabletFanGroups = New tFanGroupsDataTable
        MyBase.Tables.Add(Me.tabletFanGroups)
        Me.tabletSmokeGroup = New tSmokeGroupDataTable
        MyBase.Tables.Add(Me.tabletSmokeGroup)
        Me.tabletSmokeSpill = New tSmokeSpillDataTable
        MyBase.Tables.Add(Me.tabletSmokeSpill)
        Me.tabletHeader = New tHeaderDataTable
        MyBase.Tables.Add(Me.tabletHeader)
        Me.tabletFanSelection = New tFanSelectionDataTable
        MyBase.Tables.Add(Me.tabletFanSelection)
        Me.tabletPoints = New tPointsDataTable
        MyBase.Tables.Add(Me.tabletPoints)
        Me.tabletDimensionDetails = New tDimensionDetailsDataTable
        MyBase.Tables.Add(Me.tabletDimensionDetails)
        Me.tabletMotorCurve = New tMotorCurveDataTable
        MyBase.Tables.Add(Me.tabletMotorCurve)
        Me.tabletFanSelection2 = New tFanSelection2DataTable
        MyBase.Tables.Add(Me.tabletFanSelection2)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetFanRanges() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetFanSubCategories() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetUnits() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetMotors() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetSoundSpectrum() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetDimensionKeyValue() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetGetDimensionDetails() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetSpeedControllerType() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetVersion() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetAccessory() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetAccessoryAutomation() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetAccessoryLinkage() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetFanSubCategoriesFanRanges() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetFanGroups() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetSmokeGroup() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetSmokeSpill() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetHeader() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetFanSelection() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetPoints() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetDimensionDetails() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetMotorCurve() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializetFanSelection2() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As ElteDorDataSet = New ElteDorDataSet
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                    
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tFanRangesDataTable
        Inherits Global.System.Data.TypedTableBase(Of tFanRangesRow)
        
        Private columnfFanRangeId As Global.System.Data.DataColumn
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfFanRange As Global.System.Data.DataColumn
        
        Private columnfOrder As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tFanRanges"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFanRangeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanRangeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property COMPILEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCOMPILE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFanRangeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanRange
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fOrderColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfOrder
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fActionedByColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfActionedBy
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fActionedDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfActionedDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PROFILEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPROFILE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Default Public ReadOnly Property Item(ByVal index As Integer) As tFanRangesRow
            Get
                Return CType(Me.Rows(index),tFanRangesRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanRangesRowChanging As tFanRangesRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanRangesRowChanged As tFanRangesRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanRangesRowDeleting As tFanRangesRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanRangesRowDeleted As tFanRangesRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtFanRangesRow(ByVal row As tFanRangesRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtFanRangesRow(ByVal fFanRangeId As String, ByVal COMPILE As Boolean, ByVal fFanRange As String, ByVal fOrder As Integer, ByVal fActionedBy As String, ByVal fActionedDate As Date, ByVal PROFILE As String) As tFanRangesRow
            Dim rowtFanRangesRow As tFanRangesRow = CType(Me.NewRow,tFanRangesRow)
            Dim columnValuesArray() As Object = New Object() {fFanRangeId, COMPILE, fFanRange, fOrder, fActionedBy, fActionedDate, PROFILE}
            rowtFanRangesRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtFanRangesRow)
            Return rowtFanRangesRow
        End Function
        
    End Class
    
End Class
