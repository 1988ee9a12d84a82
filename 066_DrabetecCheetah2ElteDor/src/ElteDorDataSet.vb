' Defines two typed in-memory tables nested in ElteDorDataSet: a sound-spectrum table and a
' dimension key/value table. Each table builds its columns, types, length limits and composite
' primary key in InitClass, keeps each column in a private field, and hands out strongly typed
' rows through NewRowFromBuilder and GetRowType. Row change and delete notifications pass through
' the base DataTable first and are then re-raised as typed events when handlers are attached. The
' key/value table rebinds its column fields by name in InitVars after deserialization or cloning,
' and both tables publish an XML schema type that registers the data set schema in an XmlSchemaSet
' at most once per matching content.
Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tSoundSpectrumDataTable
        Inherits Global.System.Data.TypedTableBase(Of tSoundSpectrumRow)
        
        ''' <summary>
        ''' Each column field here is assigned once in InitClass and keeps the same DataColumn
        ''' object that was added to this table's Columns collection.
        ''' </summary>
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfSoundSpectrumId As Global.System.Data.DataColumn
        
        Private columnfCurveId As Global.System.Data.DataColumn
        
        Private columnfRPM As Global.System.Data.DataColumn
        
        Private columnfHz As Global.System.Data.DataColumn
        
        Private columnfPressureDistance As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' The eight band columns, f63Hz through f8000Hz, all hold Single values and are added in
        ''' ascending order, so they sit next to each other in every row's ItemArray.
        ''' </summary>
        Private columnf63Hz As Global.System.Data.DataColumn
        
        Private columnf125Hz As Global.System.Data.DataColumn
        
        Private columnf250Hz As Global.System.Data.DataColumn
        
        Private columnf500Hz As Global.System.Data.DataColumn
        
        Private columnf1000Hz As Global.System.Data.DataColumn
        
        Private columnf2000Hz As Global.System.Data.DataColumn
        
        Private columnf4000Hz As Global.System.Data.DataColumn
        
        Private columnf8000Hz As Global.System.Data.DataColumn
        
        Private columnfOverall As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnfDirectivityConstant As Global.System.Data.DataColumn
        
        Private columnfSpectrumUnit As Global.System.Data.DataColumn
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            ' Columns are added in a fixed order, starting with COMPILE and ending with PROFILE,
            ' and that order is the position each value takes in a row's ItemArray;
            ' MappingType.Element makes each column an XML child element when the table is written
            ' as XML.
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnfSoundSpectrumId = New Global.System.Data.DataColumn("fSoundSpectrumId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSoundSpectrumId)
            Me.columnfCurveId = New Global.System.Data.DataColumn("fCurveId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveId)
            Me.columnfRPM = New Global.System.Data.DataColumn("fRPM", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfRPM)
            Me.columnfHz = New Global.System.Data.DataColumn("fHz", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHz)
            Me.columnfPressureDistance = New Global.System.Data.DataColumn("fPressureDistance", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPressureDistance)
            Me.columnf63Hz = New Global.System.Data.DataColumn("f63Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf63Hz)
            Me.columnf125Hz = New Global.System.Data.DataColumn("f125Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf125Hz)
            Me.columnf250Hz = New Global.System.Data.DataColumn("f250Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf250Hz)
            Me.columnf500Hz = New Global.System.Data.DataColumn("f500Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf500Hz)
            Me.columnf1000Hz = New Global.System.Data.DataColumn("f1000Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf1000Hz)
            Me.columnf2000Hz = New Global.System.Data.DataColumn("f2000Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf2000Hz)
            Me.columnf4000Hz = New Global.System.Data.DataColumn("f4000Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf4000Hz)
            Me.columnf8000Hz = New Global.System.Data.DataColumn("f8000Hz", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnf8000Hz)
            Me.columnfOverall = New Global.System.Data.DataColumn("fOverall", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOverall)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.columnfDirectivityConstant = New Global.System.Data.DataColumn("fDirectivityConstant", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfDirectivityConstant)
            Me.columnfSpectrumUnit = New Global.System.Data.DataColumn("fSpectrumUnit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpectrumUnit)
            Me.columnPROFILE = New Global.System.Data.DataColumn("PROFILE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPROFILE)
            ' Passing True makes the (fSoundSpectrumId, fCurveId) pair the table's primary key, so
            ' adding a second row with the same pair, for example ("A", 3) twice, raises a
            ' ConstraintException.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfSoundSpectrumId, Me.columnfCurveId}, true))
            ' Both key columns reject DBNull, and string values longer than MaxLength (255 here)
            ' are refused when they are assigned to the row.
            Me.columnfSoundSpectrumId.AllowDBNull = false
            Me.columnfSoundSpectrumId.MaxLength = 255
            Me.columnfCurveId.AllowDBNull = false
            ' Only f8000Hz gets a default of 0, so a row from NewtSoundSpectrumRow starts with 0
            ' in that column while the other band columns and fOverall start as DBNull.
            Me.columnf8000Hz.DefaultValue = CType(0,Single)
            ' fActionedBy is limited to 10 characters in this table, while the key/value table
            ' allows 50 for its column of the same name.
            Me.columnfActionedBy.MaxLength = 10
            Me.columnfSpectrumUnit.MaxLength = 255
            Me.columnPROFILE.MaxLength = 255
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtSoundSpectrumRow() As tSoundSpectrumRow
            ' NewRow creates the row through NewRowFromBuilder, which returns a tSoundSpectrumRow,
            ' so this cast holds; the row stays detached until it is added to Rows.
            Return CType(Me.NewRow,tSoundSpectrumRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' The base table calls this override whenever it needs a new row, which is how every
            ' row in this table becomes the typed row class.
            Return New tSoundSpectrumRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            ' The base table uses this type when it allocates typed row arrays, so it has to agree
            ' with what NewRowFromBuilder returns.
            Return GetType(tSoundSpectrumRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' The base call runs first so the untyped RowChanged event fires before the typed one,
            ' and a handler that throws stops the typed event from firing.
            MyBase.OnRowChanged(e)
            ' The backing field of the event is Nothing when no handler is attached, and in that
            ' case no typed event-args object is created.
            If (Not (Me.tSoundSpectrumRowChangedEvent) Is Nothing) Then
                RaiseEvent tSoundSpectrumRowChanged(Me, New tSoundSpectrumRowChangeEvent(CType(e.Row,tSoundSpectrumRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' Changing is raised before the change is committed, so a handler that throws here
            ' cancels the edit as well as the typed event.
            MyBase.OnRowChanging(e)
            If (Not (Me.tSoundSpectrumRowChangingEvent) Is Nothing) Then
                RaiseEvent tSoundSpectrumRowChanging(Me, New tSoundSpectrumRowChangeEvent(CType(e.Row,tSoundSpectrumRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' By the time Deleted fires the row is in the Deleted state, and handlers reading its
            ' current column values get a DeletedRowInaccessibleException.
            MyBase.OnRowDeleted(e)
            If (Not (Me.tSoundSpectrumRowDeletedEvent) Is Nothing) Then
                RaiseEvent tSoundSpectrumRowDeleted(Me, New tSoundSpectrumRowChangeEvent(CType(e.Row,tSoundSpectrumRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' Deleting fires while the row is still readable, so handlers that need the row's
            ' values should use this event rather than Deleted.
            MyBase.OnRowDeleting(e)
            If (Not (Me.tSoundSpectrumRowDeletingEvent) Is Nothing) Then
                RaiseEvent tSoundSpectrumRowDeleting(Me, New tSoundSpectrumRowChangeEvent(CType(e.Row,tSoundSpectrumRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovetSoundSpectrumRow(ByVal row As tSoundSpectrumRow)
            ' Rows.Remove takes the row out of the table completely, unlike calling Delete on the
            ' row, which leaves it marked Deleted so the deletion can still be seen as a pending
            ' change.
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            ' The returned complex type holds only wildcard content and two fixed attributes; the
            ' real column schema travels as the data set schema added to xs.
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As ElteDorDataSet = New ElteDorDataSet()
            ' The first wildcard allows any number of elements from the XML Schema namespace, zero
            ' or more, with lax validation, so an inline schema may come before the data.
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            ' The second wildcard asks for at least one element in the DataSet diffgram namespace,
            ' the format DataSet uses to write rows together with their change state.
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            ' A new ElteDorDataSet is created only to read its Namespace and schema, so each call
            ' builds a full empty data set.
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "tSoundSpectrumDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' GetSchemaSerializable yields the whole data set schema, and its TargetNamespace
            ' decides whether xs might already hold an equal schema.
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    ' The data set schema is written to s1 only once, and each candidate in xs is
                    ' then compared against these same bytes.
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        ' s2 is truncated before every candidate is written, so bytes from an
                        ' earlier, longer schema cannot remain in the stream.
                        s2.SetLength(0)
                        schema.Write(s2)
                        ' The length check skips the byte loop when the sizes differ; for example,
                        ' 4000 bytes against 3990 bytes moves straight to the next schema.
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            ' Both streams are read one byte at a time in step, and the loop stops
                            ' at the end of s1 or as soon as a read pair differs.
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            ' When s1 was read to its end, the schema already in xs is taken as
                            ' this one and the type is returned without adding dsSchema again.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    ' The Finally block closes both memory streams on every path, including the
                    ' early Return from inside the loop.
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            ' This is reached when xs has nothing for the target namespace or no candidate
            ' matched, and dsSchema is then added to the set.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tDimensionKeyValueDataTable
        Inherits Global.System.Data.TypedTableBase(Of tDimensionKeyValueRow)
        
        ''' <summary>
        ''' The order in which these fields are declared matches the column order in InitClass, with
        ''' PROFILE first and COMPILE second, which is the reverse of the spectrum table.
        ''' </summary>
        Private columnPROFILE As Global.System.Data.DataColumn
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnfDimensionID As Global.System.Data.DataColumn
        
        Private columnfKey As Global.System.Data.DataColumn
        
        Private columnfValue As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            ' BeginInit and EndInit wrap InitClass so the columns and the key constraint are set
            ' up as one initialization block.
            MyBase.New
            Me.TableName = "tDimensionKeyValue"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' This constructor copies table-level settings from an existing table but builds no
        ''' columns, and it runs neither InitClass nor InitVars, so the column fields stay Nothing
        ''' afterwards.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            ' CaseSensitive, Locale and Namespace are copied only when the source table overrides
            ' its data set's value, so a value inherited from the data set stays inherited here; a
            ' source with no DataSet throws NullReferenceException at this point.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix and MinimumCapacity are always copied, whether or not they differ from the
            ' data set.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores the columns from the serialized data, and InitVars
            ' then points the private fields at them because InitClass does not run on this path.
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' These column properties return the private fields as they stand, so their values depend
        ''' on whether InitClass or InitVars has run for this instance.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PROFILEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPROFILE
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
        Public ReadOnly Property fDimensionIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfDimensionID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfKey
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fValueColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfValue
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
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count counts every row in the collection, including rows marked Deleted
                ' that have not yet been accepted.
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As tDimensionKeyValueRow
            Get
                ' The index is passed straight to Rows, so an index below zero or at least Count
                ' throws IndexOutOfRangeException.
                Return CType(Me.Rows(index),tDimensionKeyValueRow)
            End Get
        End Property
        
        ''' <summary>
        ''' These four typed events mirror the base row events and are raised only from the
        ''' overrides in this class, after the base handlers have run.
        ''' </summary>
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tDimensionKeyValueRowChanging As tDimensionKeyValueRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tDimensionKeyValueRowChanged As tDimensionKeyValueRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tDimensionKeyValueRowDeleting As tDimensionKeyValueRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tDimensionKeyValueRowDeleted As tDimensionKeyValueRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtDimensionKeyValueRow(ByVal row As tDimensionKeyValueRow)
            ' The row must come from this table's NewtDimensionKeyValueRow or NewRow; a row that
            ' belongs to another table, or one that is already added, is rejected by Rows.Add.
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtDimensionKeyValueRow(ByVal PROFILE As String, ByVal COMPILE As Boolean, ByVal fDimensionID As String, ByVal fKey As String, ByVal fValue As String, ByVal fActionedBy As String, ByVal fActionedDate As Date) As tDimensionKeyValueRow
            ' The row is created detached, filled, then added, so the key constraint and the
            ' length limits are checked while the values are assigned and again when the row joins
            ' Rows.
            Dim rowtDimensionKeyValueRow As tDimensionKeyValueRow = CType(Me.NewRow,tDimensionKeyValueRow)
            ' The array order must match the InitClass column order: PROFILE at index 0, COMPILE
            ' at 1, fDimensionID at 2, fKey at 3, fValue at 4, fActionedBy at 5 and fActionedDate
            ' at 6.
            Dim columnValuesArray() As Object = New Object() {PROFILE, COMPILE, fDimensionID, fKey, fValue, fActionedBy, fActionedDate}
            rowtDimensionKeyValueRow.ItemArray = columnValuesArray
            ' A row whose (fDimensionID, fKey) pair is already in the table, or whose key parts
            ' are empty, fails here and is not added, and the exception reaches the caller.
            Me.Rows.Add(rowtDimensionKeyValueRow)
            Return rowtDimensionKeyValueRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function FindByfDimensionIDfKey(ByVal fDimensionID As String, ByVal fKey As String) As tDimensionKeyValueRow
            ' Find matches values against the primary key in its column order, so
            ' FindByfDimensionIDfKey("D1", "Width") looks for fDimensionID "D1" and fKey "Width",
            ' and returns Nothing when no row matches.
            Return CType(Me.Rows.Find(New Object() {fDimensionID, fKey}),tDimensionKeyValueRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The base Clone copies the schema without rows, and InitVars then points the clone's
            ' column fields at its own Columns collection so its typed properties do not return
            ' this table's columns.
            Dim cln As tDimensionKeyValueDataTable = CType(MyBase.Clone,tDimensionKeyValueDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            ' The base table calls this during cloning and copying so the new table is a
            ' tDimensionKeyValueDataTable, which is what makes the cast in Clone hold.
            Return New tDimensionKeyValueDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            ' Columns are looked up by name, so renaming a column in InitClass without changing it
            ' here leaves the matching field as Nothing.
            Me.columnPROFILE = MyBase.Columns("PROFILE")
            Me.columnCOMPILE = MyBase.Columns("COMPILE")
            Me.columnfDimensionID = MyBase.Columns("fDimensionID")
            Me.columnfKey = MyBase.Columns("fKey")
            Me.columnfValue = MyBase.Columns("fValue")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            ' Creates the seven columns in their fixed order and adds each one to the table before
            ' the constraint that refers to them is built.
            Me.columnPROFILE = New Global.System.Data.DataColumn("PROFILE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPROFILE)
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnfDimensionID = New Global.System.Data.DataColumn("fDimensionID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfDimensionID)
            Me.columnfKey = New Global.System.Data.DataColumn("fKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfKey)
            Me.columnfValue = New Global.System.Data.DataColumn("fValue", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfValue)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            ' True makes (fDimensionID, fKey) the primary key, which FindByfDimensionIDfKey relies
            ' on; the same fKey may repeat under different fDimensionID values.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnfDimensionID, Me.columnfKey}, true))
            Me.columnPROFILE.MaxLength = 255
            Me.columnfDimensionID.AllowDBNull = false
            Me.columnfDimensionID.MaxLength = 255
            Me.columnfKey.AllowDBNull = false
            ' fKey and fValue allow 50 characters each, while fDimensionID and PROFILE allow 255,
            ' so a 60-character key is refused even though the same text would fit in
            ' fDimensionID.
            Me.columnfKey.MaxLength = 50
            Me.columnfValue.MaxLength = 50
            Me.columnfActionedBy.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtDimensionKeyValueRow() As tDimensionKeyValueRow
            ' The row comes back detached and must still be passed to AddtDimensionKeyValueRow
            ' before it appears in Rows or is checked against the key constraint.
            Return CType(Me.NewRow,tDimensionKeyValueRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            ' Returning the typed row here is what lets Item, Find and NewtDimensionKeyValueRow
            ' cast base rows to tDimensionKeyValueRow.
            Return New tDimensionKeyValueRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            ' This type has to match the row class built in NewRowFromBuilder, because the base
            ' table uses it for its typed row arrays.
            Return GetType(tDimensionKeyValueRow)
        End Function
        
    End Class
    
End Class
