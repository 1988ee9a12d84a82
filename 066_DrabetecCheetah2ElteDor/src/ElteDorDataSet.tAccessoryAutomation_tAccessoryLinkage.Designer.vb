Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tAccessoryAutomationDataTable
        Inherits Global.System.Data.TypedTableBase(Of tAccessoryAutomationRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtAccessoryAutomationRow(ByVal row As tAccessoryAutomationRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtAccessoryAutomationRow(ByVal fAccessoryID As String, ByVal fFanGroupID As String, ByVal fMinimumSize As Integer, ByVal fMaximumSize As Integer, ByVal fMinimumHub As Integer, ByVal fMaximumHub As Integer, ByVal fMinimumTemperature As Integer, ByVal fMaximumTemperature As Integer, ByVal fMinimumTime As Integer, ByVal fMaximumTime As Integer, ByVal fPhase As Integer, ByVal fQuantity As Integer, ByVal fAutomationType As String, ByVal fActionedBy As String, ByVal fActionedDate As String) As tAccessoryAutomationRow
            Dim rowtAccessoryAutomationRow As tAccessoryAutomationRow = CType(Me.NewRow,tAccessoryAutomationRow)
            Dim columnValuesArray() As Object = New Object() {fAccessoryID, fFanGroupID, fMinimumSize, fMaximumSize, fMinimumHub, fMaximumHub, fMinimumTemperature, fMaximumTemperature, fMinimumTime, fMaximumTime, fPhase, fQuantity, fAutomationType, fActionedBy, fActionedDate}
            rowtAccessoryAutomationRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtAccessoryAutomationRow)
            Return rowtAccessoryAutomationRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByfAccessoryIDfFanGroupIDfQuantity(ByVal fAccessoryID As String, ByVal fFanGroupID As String, ByVal fQuantity As Integer) As tAccessoryAutomationRow
            Return CType(Me.Rows.Find(New Object() {fAccessoryID, fFanGroupID, fQuantity}),tAccessoryAutomationRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tAccessoryAutomationDataTable = CType(MyBase.Clone,tAccessoryAutomationDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tAccessoryAutomationDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfAccessoryID = MyBase.Columns("fAccessoryID")
            Me.columnfFanGroupID = MyBase.Columns("fFanGroupID")
            Me.columnfMinimumSize = MyBase.Columns("fMinimumSize")
            Me.columnfMaximumSize = MyBase.Columns("fMaximumSize")
            Me.columnfMinimumHub = MyBase.Columns("fMinimumHub")
            Me.columnfMaximumHub = MyBase.Columns("fMaximumHub")
            Me.columnfMinimumTemperature = MyBase.Columns("fMinimumTemperature")
            Me.columnfMaximumTemperature = MyBase.Columns("fMaximumTemperature")
            Me.columnfMinimumTime = MyBase.Columns("fMinimumTime")
            Me.columnfMaximumTime = MyBase.Columns("fMaximumTime")
            Me.columnfPhase = MyBase.Columns("fPhase")
            Me.columnfQuantity = MyBase.Columns("fQuantity")
            Me.columnfAutomationType = MyBase.Columns("fAutomationType")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfAccessoryID = New Global.System.Data.DataColumn("fAccessoryID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfAccessoryID)
            Me.columnfFanGroupID = New Global.System.Data.DataColumn("fFanGroupID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroupID)
            Me.columnfMinimumSize = New Global.System.Data.DataColumn("fMinimumSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumSize)
            Me.columnfMaximumSize = New Global.System.Data.DataColumn("fMaximumSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumSize)
            Me.columnfMinimumHub = New Global.System.Data.DataColumn("fMinimumHub", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumHub)
            Me.columnfMaximumHub = New Global.System.Data.DataColumn("fMaximumHub", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumHub)
            Me.columnfMinimumTemperature = New Global.System.Data.DataColumn("fMinimumTemperature", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumTemperature)
            Me.columnfMaximumTemperature = New Global.System.Data.DataColumn("fMaximumTemperature", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumTemperature)
            Me.columnfMinimumTime = New Global.System.Data.DataColumn("fMinimumTime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumTime)
            Me.columnfMaximumTime = New Global.System.Data.DataColumn("fMaximumTime", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumTime)
            Me.columnfPhase = New Global.System.Data.DataColumn("fPhase", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPhase)
            Me.columnfQuantity = New Global.System.Data.DataColumn("fQuantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfQuantity)
            Me.columnfAutomationType = New Global.System.Data.DataColumn("fAutomationType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfAutomationType)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfAccessoryID, Me.columnfFanGroupID, Me.columnfQuantity}, true))
            Me.columnfAccessoryID.AllowDBNull = false
            Me.columnfAccessoryID.MaxLength = 255
            Me.columnfFanGroupID.AllowDBNull = false
            Me.columnfFanGroupID.MaxLength = 255
            Me.columnfQuantity.AllowDBNull = false
            Me.columnfAutomationType.MaxLength = 255
            Me.columnfActionedBy.MaxLength = 255
            Me.columnfActionedDate.MaxLength = 255
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtAccessoryAutomationRow() As tAccessoryAutomationRow
            Return CType(Me.NewRow,tAccessoryAutomationRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tAccessoryAutomationRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tAccessoryAutomationRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tAccessoryAutomationRowChangedEvent) Is Nothing) Then
                RaiseEvent tAccessoryAutomationRowChanged(Me, New tAccessoryAutomationRowChangeEvent(CType(e.Row,tAccessoryAutomationRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tAccessoryAutomationRowChangingEvent) Is Nothing) Then
                RaiseEvent tAccessoryAutomationRowChanging(Me, New tAccessoryAutomationRowChangeEvent(CType(e.Row,tAccessoryAutomationRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tAccessoryAutomationRowDeletedEvent) Is Nothing) Then
                RaiseEvent tAccessoryAutomationRowDeleted(Me, New tAccessoryAutomationRowChangeEvent(CType(e.Row,tAccessoryAutomationRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tAccessoryAutomationRowDeletingEvent) Is Nothing) Then
                RaiseEvent tAccessoryAutomationRowDeleting(Me, New tAccessoryAutomationRowChangeEvent(CType(e.Row,tAccessoryAutomationRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovetAccessoryAutomationRow(ByVal row As tAccessoryAutomationRow)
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
            attribute2.FixedValue = "tAccessoryAutomationDataTable"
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
    Partial Public Class tAccessoryLinkageDataTable
        Inherits Global.System.Data.TypedTableBase(Of tAccessoryLinkageRow)
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfAccessoryId As Global.System.Data.DataColumn
        
        Private columnfDescriptionId As Global.System.Data.DataColumn
        
        Private columnfFeature As Global.System.Data.DataColumn
        
        Private columnfQtyBox As Global.System.Data.DataColumn
        
        Private columnfMinimumSize As Global.System.Data.DataColumn
        
        Private columnfMaximumSize As Global.System.Data.DataColumn
        
        Private columnfPhase As Global.System.Data.DataColumn
        
        Private columnfMinimumMotorWatts As Global.System.Data.DataColumn
        
        Private columnfMaximumMotorWatts As Global.System.Data.DataColumn
        
        Private columnfMinimumAmps As Global.System.Data.DataColumn
        
        Private columnfMaximumAmps As Global.System.Data.DataColumn
        
        Private columnfMaxTemp As Global.System.Data.DataColumn
        
        Private columnfMaxTime As Global.System.Data.DataColumn
        
        Private columnfKfactor As Global.System.Data.DataColumn
        
        Private columnfCRMCode As Global.System.Data.DataColumn
        
        Private columnfFACode As Global.System.Data.DataColumn
        
        Private columnfInputPowerkW As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnfFanGroupID As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tAccessoryLinkage"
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
        Public ReadOnly Property fAccessoryIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfAccessoryId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fDescriptionIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfDescriptionId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFeatureColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFeature
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fQtyBoxColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfQtyBox
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMinimumSizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMinimumSize
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaximumSizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaximumSize
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fPhaseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfPhase
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMinimumMotorWattsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMinimumMotorWatts
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaximumMotorWattsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaximumMotorWatts
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMinimumAmpsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMinimumAmps
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaximumAmpsColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaximumAmps
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaxTempColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaxTemp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaxTimeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaxTime
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fKfactorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfKfactor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fCRMCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCRMCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFACodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFACode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fInputPowerkWColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInputPowerkW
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
        Public ReadOnly Property fFanGroupIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanGroupID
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tAccessoryLinkageRow
            Get
                Return CType(Me.Rows(index),tAccessoryLinkageRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tAccessoryLinkageRowChanging As tAccessoryLinkageRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tAccessoryLinkageRowChanged As tAccessoryLinkageRowChangeEventHandler
        
    End Class
    
End Class
