Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tHeaderDataTable
        Inherits Global.System.Data.TypedTableBase(Of tHeaderRow)
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfFanId As Global.System.Data.DataColumn
        
        Private columnfCurveSetId As Global.System.Data.DataColumn
        
        Private columnfOutput As Global.System.Data.DataColumn
        
        Private columnfFanGroupId As Global.System.Data.DataColumn
        
        Private columnfFanSize As Global.System.Data.DataColumn
        
        Private columnfFanDiameter As Global.System.Data.DataColumn
        
        Private columnfInletArea As Global.System.Data.DataColumn
        
        Private columnfOutletArea As Global.System.Data.DataColumn
        
        Private columnfPhase As Global.System.Data.DataColumn
        
        Private columnfHz As Global.System.Data.DataColumn
        
        Private columnfPoles As Global.System.Data.DataColumn
        
        Private columnfSpeed As Global.System.Data.DataColumn
        
        Private columnfMinimumTemperature As Global.System.Data.DataColumn
        
        Private columnfMaximumTemperature As Global.System.Data.DataColumn
        
        Private columnfMinimumSpeed As Global.System.Data.DataColumn
        
        Private columnfMaximumSpeed As Global.System.Data.DataColumn
        
        Private columnfSmokeSpillID As Global.System.Data.DataColumn
        
        Private columnfInstallationTypeId As Global.System.Data.DataColumn
        
        Private columnfMotorDriveId As Global.System.Data.DataColumn
        
        Private columnfSoundSpectrumId As Global.System.Data.DataColumn
        
        Private columnfCurveStart As Global.System.Data.DataColumn
        
        Private columnfCurveEnd As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnfMotorID As Global.System.Data.DataColumn
        
        Private columnfDimensionID As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tHeaderRowChanging As tHeaderRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tHeaderRowChanged As tHeaderRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tHeaderRowDeleting As tHeaderRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tHeaderRowDeleted As tHeaderRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtHeaderRow( _
                    ByVal PROFILE As String,  _
                    ByVal COMPILE As Boolean,  _
                    ByVal fFanId As String,  _
                    ByVal fCurveSetId As String,  _
                    ByVal fOutput As String,  _
                    ByVal fFanGroupId As String,  _
                    ByVal fFanSize As String,  _
                    ByVal fFanDiameter As Integer,  _
                    ByVal fInletArea As Double,  _
                    ByVal fOutletArea As Double,  _
                    ByVal fPhase As Integer,  _
                    ByVal fHz As Integer,  _
                    ByVal fPoles As Integer,  _
                    ByVal fSpeed As Integer,  _
                    ByVal fMinimumTemperature As Integer,  _
                    ByVal fMaximumTemperature As Integer,  _
                    ByVal fMinimumSpeed As Integer,  _
                    ByVal fMaximumSpeed As Integer,  _
                    ByVal fSmokeSpillID As String,  _
                    ByVal fInstallationTypeId As String,  _
                    ByVal fMotorDriveId As String,  _
                    ByVal fSoundSpectrumId As String,  _
                    ByVal fCurveStart As Integer,  _
                    ByVal fCurveEnd As Integer,  _
                    ByVal fActionedBy As String,  _
                    ByVal fActionedDate As Date,  _
                    ByVal fMotorID As String,  _
                    ByVal fDimensionID As String) As tHeaderRow
            Dim rowtHeaderRow As tHeaderRow = CType(Me.NewRow,tHeaderRow)
            Dim columnValuesArray() As Object = New Object() {PROFILE, COMPILE, fFanId, fCurveSetId, fOutput, fFanGroupId, fFanSize, fFanDiameter, fInletArea, fOutletArea, fPhase, fHz, fPoles, fSpeed, fMinimumTemperature, fMaximumTemperature, fMinimumSpeed, fMaximumSpeed, fSmokeSpillID, fInstallationTypeId, fMotorDriveId, fSoundSpectrumId, fCurveStart, fCurveEnd, fActionedBy, fActionedDate, fMotorID, fDimensionID}
            rowtHeaderRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtHeaderRow)
            Return rowtHeaderRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByfFanId(ByVal fFanId As String) As tHeaderRow
            Return CType(Me.Rows.Find(New Object() {fFanId}),tHeaderRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tHeaderDataTable = CType(MyBase.Clone,tHeaderDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tHeaderDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnPROFILE = MyBase.Columns("PROFILE")
            Me.columnCOMPILE = MyBase.Columns("COMPILE")
            Me.columnfFanId = MyBase.Columns("fFanId")
            Me.columnfCurveSetId = MyBase.Columns("fCurveSetId")
            Me.columnfOutput = MyBase.Columns("fOutput")
            Me.columnfFanGroupId = MyBase.Columns("fFanGroupId")
            Me.columnfFanSize = MyBase.Columns("fFanSize")
            Me.columnfFanDiameter = MyBase.Columns("fFanDiameter")
            Me.columnfInletArea = MyBase.Columns("fInletArea")
            Me.columnfOutletArea = MyBase.Columns("fOutletArea")
            Me.columnfPhase = MyBase.Columns("fPhase")
            Me.columnfHz = MyBase.Columns("fHz")
            Me.columnfPoles = MyBase.Columns("fPoles")
            Me.columnfSpeed = MyBase.Columns("fSpeed")
            Me.columnfMinimumTemperature = MyBase.Columns("fMinimumTemperature")
            Me.columnfMaximumTemperature = MyBase.Columns("fMaximumTemperature")
            Me.columnfMinimumSpeed = MyBase.Columns("fMinimumSpeed")
            Me.columnfMaximumSpeed = MyBase.Columns("fMaximumSpeed")
            Me.columnfSmokeSpillID = MyBase.Columns("fSmokeSpillID")
            Me.columnfInstallationTypeId = MyBase.Columns("fInstallationTypeId")
            Me.columnfMotorDriveId = MyBase.Columns("fMotorDriveId")
            Me.columnfSoundSpectrumId = MyBase.Columns("fSoundSpectrumId")
            Me.columnfCurveStart = MyBase.Columns("fCurveStart")
            Me.columnfCurveEnd = MyBase.Columns("fCurveEnd")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
            Me.columnfMotorID = MyBase.Columns("fMotorID")
            Me.columnfDimensionID = MyBase.Columns("fDimensionID")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPROFILE = New Global.System.Data.DataColumn("PROFILE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPROFILE)
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnfFanId = New Global.System.Data.DataColumn("fFanId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanId)
            Me.columnfCurveSetId = New Global.System.Data.DataColumn("fCurveSetId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveSetId)
            Me.columnfOutput = New Global.System.Data.DataColumn("fOutput", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutput)
            Me.columnfFanGroupId = New Global.System.Data.DataColumn("fFanGroupId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroupId)
            Me.columnfFanSize = New Global.System.Data.DataColumn("fFanSize", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanSize)
            Me.columnfFanDiameter = New Global.System.Data.DataColumn("fFanDiameter", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanDiameter)
            Me.columnfInletArea = New Global.System.Data.DataColumn("fInletArea", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInletArea)
            Me.columnfOutletArea = New Global.System.Data.DataColumn("fOutletArea", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutletArea)
            Me.columnfPhase = New Global.System.Data.DataColumn("fPhase", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPhase)
            Me.columnfHz = New Global.System.Data.DataColumn("fHz", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHz)
            Me.columnfPoles = New Global.System.Data.DataColumn("fPoles", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPoles)
            Me.columnfSpeed = New Global.System.Data.DataColumn("fSpeed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpeed)
            Me.columnfMinimumTemperature = New Global.System.Data.DataColumn("fMinimumTemperature", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumTemperature)
            Me.columnfMaximumTemperature = New Global.System.Data.DataColumn("fMaximumTemperature", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumTemperature)
            Me.columnfMinimumSpeed = New Global.System.Data.DataColumn("fMinimumSpeed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumSpeed)
            Me.columnfMaximumSpeed = New Global.System.Data.DataColumn("fMaximumSpeed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumSpeed)
            Me.columnfSmokeSpillID = New Global.System.Data.DataColumn("fSmokeSpillID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSmokeSpillID)
            Me.columnfInstallationTypeId = New Global.System.Data.DataColumn("fInstallationTypeId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInstallationTypeId)
            Me.columnfMotorDriveId = New Global.System.Data.DataColumn("fMotorDriveId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMotorDriveId)
            Me.columnfSoundSpectrumId = New Global.System.Data.DataColumn("fSoundSpectrumId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSoundSpectrumId)
            Me.columnfCurveStart = New Global.System.Data.DataColumn("fCurveStart", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveStart)
            Me.columnfCurveEnd = New Global.System.Data.DataColumn("fCurveEnd", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveEnd)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.columnfMotorID = New Global.System.Data.DataColumn("fMotorID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMotorID)
            Me.columnfDimensionID = New Global.System.Data.DataColumn("fDimensionID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfDimensionID)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfFanId}, true))
            Me.columnPROFILE.MaxLength = 255
            Me.columnfFanId.AllowDBNull = false
            Me.columnfFanId.Unique = true
            Me.columnfFanId.MaxLength = 255
            Me.columnfCurveSetId.MaxLength = 255
            Me.columnfOutput.MaxLength = 50
            Me.columnfFanGroupId.MaxLength = 255
            Me.columnfFanSize.MaxLength = 10
            Me.columnfSmokeSpillID.MaxLength = 255
            Me.columnfInstallationTypeId.MaxLength = 255
            Me.columnfMotorDriveId.MaxLength = 255
            Me.columnfSoundSpectrumId.MaxLength = 255
            Me.columnfActionedBy.MaxLength = 10
            Me.columnfMotorID.MaxLength = 255
            Me.columnfDimensionID.MaxLength = 255
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtHeaderRow() As tHeaderRow
            Return CType(Me.NewRow,tHeaderRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tHeaderRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tHeaderRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tHeaderRowChangedEvent) Is Nothing) Then
                RaiseEvent tHeaderRowChanged(Me, New tHeaderRowChangeEvent(CType(e.Row,tHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tHeaderRowChangingEvent) Is Nothing) Then
                RaiseEvent tHeaderRowChanging(Me, New tHeaderRowChangeEvent(CType(e.Row,tHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tHeaderRowDeletedEvent) Is Nothing) Then
                RaiseEvent tHeaderRowDeleted(Me, New tHeaderRowChangeEvent(CType(e.Row,tHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tHeaderRowDeletingEvent) Is Nothing) Then
                RaiseEvent tHeaderRowDeleting(Me, New tHeaderRowChangeEvent(CType(e.Row,tHeaderRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovetHeaderRow(ByVal row As tHeaderRow)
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
            attribute2.FixedValue = "tHeaderDataTable"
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
        
        Private Sub tHeaderDataTable_tHeaderRowChanging(ByVal sender As Object, ByVal e As tHeaderRowChangeEvent)
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tFanSelectionDataTable
        Inherits Global.System.Data.TypedTableBase(Of tFanSelectionRow)
        
        Private columnfFanId As Global.System.Data.DataColumn
        
        Private columnfCurveSetId As Global.System.Data.DataColumn
        
        Private columnfOutput As Global.System.Data.DataColumn
        
        Private columnfFanSize As Global.System.Data.DataColumn
        
        Private columnfFanDiameter As Global.System.Data.DataColumn
        
        Private columnfInletArea As Global.System.Data.DataColumn
        
        Private columnfOutletArea As Global.System.Data.DataColumn
        
        Private columnfPhase As Global.System.Data.DataColumn
        
        Private columnfHz As Global.System.Data.DataColumn
        
        Private columnfPoles As Global.System.Data.DataColumn
        
        Private columnfSpeed As Global.System.Data.DataColumn
        
        Private columnfMinimumTemperature As Global.System.Data.DataColumn
        
        Private columnfMaximumTemperature As Global.System.Data.DataColumn
        
        Private columnfMinimumSpeed As Global.System.Data.DataColumn
        
        Private columnfMaximumSpeed As Global.System.Data.DataColumn
        
        Private columnfSmokeSpillID As Global.System.Data.DataColumn
        
        Private columnfInstallationTypeId As Global.System.Data.DataColumn
        
        Private columnfMotorDriveId As Global.System.Data.DataColumn
        
        Private columnfSoundSpectrumId As Global.System.Data.DataColumn
        
        Private columnfCurveStart As Global.System.Data.DataColumn
        
        Private columnfCurveEnd As Global.System.Data.DataColumn
        
        Private columnfMotorID As Global.System.Data.DataColumn
        
        Private columnfDimensionID As Global.System.Data.DataColumn
        
        Private columnfPowerInput As Global.System.Data.DataColumn
        
        Private columnfInterpolation As Global.System.Data.DataColumn
        
        Private columnfSpecificationURL As Global.System.Data.DataColumn
        
        Private columnfErPFanType As Global.System.Data.DataColumn
        
        Private columnfFanGroup As Global.System.Data.DataColumn
        
        Private columnfVAV As Global.System.Data.DataColumn
        
        Private columnfCAV As Global.System.Data.DataColumn
        
        Private columnfCAP As Global.System.Data.DataColumn
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfFanGroupId As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnfInterpolationStep As Global.System.Data.DataColumn
        
        Private columnfInterpolationUnit As Global.System.Data.DataColumn
        
        Private columnfSpecificationURL_PT As Global.System.Data.DataColumn
        
        Private columnfInterpolationTitle As Global.System.Data.DataColumn
        
        Private columnfRTControl As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tFanSelection"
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
        Public ReadOnly Property fFanIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fCurveSetIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCurveSetId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fOutputColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfOutput
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFanSizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanSize
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFanDiameterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanDiameter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fInletAreaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInletArea
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fOutletAreaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfOutletArea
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
        Public ReadOnly Property fHzColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfHz
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fPolesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfPoles
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSpeedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSpeed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMinimumTemperatureColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMinimumTemperature
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaximumTemperatureColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaximumTemperature
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMinimumSpeedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMinimumSpeed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaximumSpeedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaximumSpeed
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSmokeSpillIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSmokeSpillID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fInstallationTypeIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInstallationTypeId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMotorDriveIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMotorDriveId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSoundSpectrumIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSoundSpectrumId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fCurveStartColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCurveStart
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fCurveEndColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCurveEnd
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMotorIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMotorID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fDimensionIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfDimensionID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fPowerInputColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfPowerInput
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fInterpolationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInterpolation
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSpecificationURLColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSpecificationURL
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanSelectionRowChanging As tFanSelectionRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanSelectionRowChanged As tFanSelectionRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanSelectionRowDeleting As tFanSelectionRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanSelectionRowDeleted As tFanSelectionRowChangeEventHandler
        
    End Class
    
End Class
