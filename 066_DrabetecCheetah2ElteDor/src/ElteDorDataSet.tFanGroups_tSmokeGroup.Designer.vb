Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tFanGroupsDataTable
        Inherits Global.System.Data.TypedTableBase(Of tFanGroupsRow)
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfFanGroupId As Global.System.Data.DataColumn
        
        Private columnfFanGroup As Global.System.Data.DataColumn
        
        Private columnfSpecificationURL As Global.System.Data.DataColumn
        
        Private columnfInterpolation As Global.System.Data.DataColumn
        
        Private columnfPowerInput As Global.System.Data.DataColumn
        
        Private columnfVAV As Global.System.Data.DataColumn
        
        Private columnfCAV As Global.System.Data.DataColumn
        
        Private columnfCAP As Global.System.Data.DataColumn
        
        Private columnfErPFanType As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnfHeaderCount As Global.System.Data.DataColumn
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        Private columnfSpecificationURL_PT As Global.System.Data.DataColumn
        
        Private columnfInterpolationStep As Global.System.Data.DataColumn
        
        Private columnfInterpolationUnit As Global.System.Data.DataColumn
        
        Private columnfInterpolationTitle As Global.System.Data.DataColumn
        
        Private columnfRTControl As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanGroupsRowDeleting As tFanGroupsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanGroupsRowDeleted As tFanGroupsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtFanGroupsRow(ByVal row As tFanGroupsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtFanGroupsRow( _
                    ByVal COMPILE As Boolean,  _
                    ByVal fFanGroupId As String,  _
                    ByVal fFanGroup As String,  _
                    ByVal fSpecificationURL As String,  _
                    ByVal fInterpolation As Boolean,  _
                    ByVal fPowerInput As Boolean,  _
                    ByVal fVAV As Boolean,  _
                    ByVal fCAV As Boolean,  _
                    ByVal fCAP As Boolean,  _
                    ByVal fErPFanType As Integer,  _
                    ByVal fActionedBy As String,  _
                    ByVal fActionedDate As Date,  _
                    ByVal fHeaderCount As Integer,  _
                    ByVal PROFILE As String,  _
                    ByVal fSpecificationURL_PT As String,  _
                    ByVal fInterpolationStep As Double,  _
                    ByVal fInterpolationUnit As String,  _
                    ByVal fInterpolationTitle As String,  _
                    ByVal fRTControl As Boolean) As tFanGroupsRow
            Dim rowtFanGroupsRow As tFanGroupsRow = CType(Me.NewRow, tFanGroupsRow)
            Dim columnValuesArray() As Object = New Object() {COMPILE, fFanGroupId, fFanGroup, fSpecificationURL, fInterpolation, fPowerInput, fVAV, fCAV, fCAP, fErPFanType, fActionedBy, fActionedDate, fHeaderCount, PROFILE, fSpecificationURL_PT, fInterpolationStep, fInterpolationUnit, fInterpolationTitle, fRTControl}
            rowtFanGroupsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtFanGroupsRow)
            Return rowtFanGroupsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByfFanGroupId(ByVal fFanGroupId As String) As tFanGroupsRow
            Return CType(Me.Rows.Find(New Object() {fFanGroupId}),tFanGroupsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tFanGroupsDataTable = CType(MyBase.Clone,tFanGroupsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tFanGroupsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnCOMPILE = MyBase.Columns("COMPILE")
            Me.columnfFanGroupId = MyBase.Columns("fFanGroupId")
            Me.columnfFanGroup = MyBase.Columns("fFanGroup")
            Me.columnfSpecificationURL = MyBase.Columns("fSpecificationURL")
            Me.columnfInterpolation = MyBase.Columns("fInterpolation")
            Me.columnfPowerInput = MyBase.Columns("fPowerInput")
            Me.columnfVAV = MyBase.Columns("fVAV")
            Me.columnfCAV = MyBase.Columns("fCAV")
            Me.columnfCAP = MyBase.Columns("fCAP")
            Me.columnfErPFanType = MyBase.Columns("fErPFanType")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
            Me.columnfHeaderCount = MyBase.Columns("fHeaderCount")
            Me.columnPROFILE = MyBase.Columns("PROFILE")
            Me.columnfSpecificationURL_PT = MyBase.Columns("fSpecificationURL_PT")
            Me.columnfInterpolationStep = MyBase.Columns("fInterpolationStep")
            Me.columnfInterpolationUnit = MyBase.Columns("fInterpolationUnit")
            Me.columnfInterpolationTitle = MyBase.Columns("fInterpolationTitle")
            Me.columnfRTControl = MyBase.Columns("fRTControl")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnfFanGroupId = New Global.System.Data.DataColumn("fFanGroupId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroupId)
            Me.columnfFanGroup = New Global.System.Data.DataColumn("fFanGroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroup)
            Me.columnfSpecificationURL = New Global.System.Data.DataColumn("fSpecificationURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpecificationURL)
            Me.columnfInterpolation = New Global.System.Data.DataColumn("fInterpolation", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolation)
            Me.columnfPowerInput = New Global.System.Data.DataColumn("fPowerInput", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPowerInput)
            Me.columnfVAV = New Global.System.Data.DataColumn("fVAV", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfVAV)
            Me.columnfCAV = New Global.System.Data.DataColumn("fCAV", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCAV)
            Me.columnfCAP = New Global.System.Data.DataColumn("fCAP", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCAP)
            Me.columnfErPFanType = New Global.System.Data.DataColumn("fErPFanType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfErPFanType)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.columnfHeaderCount = New Global.System.Data.DataColumn("fHeaderCount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHeaderCount)
            Me.columnPROFILE = New Global.System.Data.DataColumn("PROFILE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPROFILE)
            Me.columnfSpecificationURL_PT = New Global.System.Data.DataColumn("fSpecificationURL_PT", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpecificationURL_PT)
            Me.columnfInterpolationStep = New Global.System.Data.DataColumn("fInterpolationStep", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolationStep)
            Me.columnfInterpolationUnit = New Global.System.Data.DataColumn("fInterpolationUnit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolationUnit)
            Me.columnfInterpolationTitle = New Global.System.Data.DataColumn("fInterpolationTitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolationTitle)
            Me.columnfRTControl = New Global.System.Data.DataColumn("fRTControl", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfRTControl)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfFanGroupId}, true))
            Me.columnfFanGroupId.AllowDBNull = false
            Me.columnfFanGroupId.Unique = true
            Me.columnfFanGroupId.MaxLength = 255
            Me.columnfFanGroup.MaxLength = 536870910
            Me.columnfSpecificationURL.MaxLength = 255
            Me.columnfActionedBy.MaxLength = 536870910
            Me.columnPROFILE.MaxLength = 255
            Me.columnfSpecificationURL_PT.MaxLength = 255
            Me.columnfInterpolationUnit.MaxLength = 255
            Me.columnfInterpolationTitle.MaxLength = 255
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtFanGroupsRow() As tFanGroupsRow
            Return CType(Me.NewRow,tFanGroupsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tFanGroupsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tFanGroupsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tFanGroupsRowChangedEvent) Is Nothing) Then
                RaiseEvent tFanGroupsRowChanged(Me, New tFanGroupsRowChangeEvent(CType(e.Row,tFanGroupsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tFanGroupsRowChangingEvent) Is Nothing) Then
                RaiseEvent tFanGroupsRowChanging(Me, New tFanGroupsRowChangeEvent(CType(e.Row,tFanGroupsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tFanGroupsRowDeletedEvent) Is Nothing) Then
                RaiseEvent tFanGroupsRowDeleted(Me, New tFanGroupsRowChangeEvent(CType(e.Row,tFanGroupsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tFanGroupsRowDeletingEvent) Is Nothing) Then
                RaiseEvent tFanGroupsRowDeleting(Me, New tFanGroupsRowChangeEvent(CType(e.Row,tFanGroupsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovetFanGroupsRow(ByVal row As tFanGroupsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As ElteDorDataSet = New ElteDorDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "tFanGroupsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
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
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tSmokeGroupDataTable
        Inherits Global.System.Data.TypedTableBase(Of tSmokeGroupRow)
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfSmokeGroupId As Global.System.Data.DataColumn
        
        Private columnfSmokeSpillId As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tSmokeGroup"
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
        Public ReadOnly Property COMPILEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCOMPILE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSmokeGroupIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSmokeGroupId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSmokeSpillIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSmokeSpillId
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tSmokeGroupRow
            Get
                Return CType(Me.Rows(index),tSmokeGroupRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tSmokeGroupRowChanging As tSmokeGroupRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tSmokeGroupRowChanged As tSmokeGroupRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tSmokeGroupRowDeleting As tSmokeGroupRowChangeEventHandler
        
    End Class
    
End Class
