' Supplies the typed row classes that wrap DataRow for the tFanRanges, tFanSubCategories and
' tUnits tables, plus the tMotorsRow constructor and the schema hook for the tFanSelection2 table.
' Each row constructor casts its owning Table once and keeps the result in a field, so every
' property, IsXNull check and SetXNull call afterwards reaches its column objects through that
' cached table. Getters on nullable columns catch the InvalidCastException raised when a cell
' holds DBNull and rethrow it as a StrongTypingException that names the column and table, so
' callers should test IsXNull before reading. GetTypedTableSchema builds the XML schema type for
' the tFanSelection2 table and registers the dataset schema in the given set only when no
' byte-identical copy is already there.
Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tFanSelection2DataTable
        Inherits Global.System.Data.TypedTableBase(Of tFanSelection2Row)
        
        ''' <summary>
        ''' Builds the complex type that describes this table in XML: a sequence that laxly accepts
        ''' XML Schema content, followed by one diffgram element, with fixed namespace and
        ''' tableTypeName attributes. It also adds the dataset schema to xs unless xs already holds
        ''' a schema that writes out to exactly the same bytes, so repeated calls with the same set
        ''' do not register the schema twice.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            ' A fresh dataset instance is created here only so that its Namespace and its
            ' serializable schema can be read.
            Dim ds As ElteDorDataSet = New ElteDorDataSet()
            ' First particle: zero up to Decimal.MaxValue elements from the XML Schema namespace,
            ' which in XmlSchemaParticle terms means unbounded. Lax processing means elements are
            ' validated only where a schema for them is known.
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            ' Second particle: one required element from the namespace DataSet uses for diffgrams.
            ' MaxOccurs keeps its default of one.
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            ' Both attributes carry fixed values, so the type always names this dataset's
            ' namespace and this table's class name.
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "tFanSelection2DataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            ' GetSchemaSerializable returns the schema for the whole dataset, not only for this
            ' table.
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            ' A duplicate check is needed only when xs already has schemas under the same target
            ' namespace. Otherwise the schema is added directly after this block.
            If xs.Contains(dsSchema.TargetNamespace) Then
                ' s1 receives the candidate schema's bytes once. s2 is reused for each schema
                ' already in the set.
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        ' Truncating s2 before each write keeps bytes left over from a longer,
                        ' earlier schema from trailing the current one.
                        s2.SetLength(0)
                        schema.Write(s2)
                        ' Different lengths already rule out equality, so the byte loop runs only
                        ' for schemas of equal size.
                        If (s1.Length = s2.Length) Then
                            ' Both streams are rewound because writing left each one positioned at
                            ' its end.
                            s1.Position = 0
                            s2.Position = 0
                            
                            ' Advances both streams one byte at a time and stops at the end of s1
                            ' or after reading the first pair that differs. Example: for two
                            ' 500-byte streams that differ at the 37th byte, the loop stops with
                            ' s1.Position at 37, the check below fails and the next schema is
                            ' tried. Identical streams run on to position 500.
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            ' Reaching the end of s1 counts as a match: an equal schema is already
                            ' registered, so the type is returned without adding dsSchema again.
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    ' The Finally block also runs on the early Return, so both streams are closed
                    ' however the loop ends.
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            ' Reached when the namespace is new or when no registered schema matched byte for
            ' byte. Either way the type is returned after the schema is added.
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class tFanRangesRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The owning table, already cast to its typed class, is cached here so that every accessor
        ''' can reach its column objects without casting Table again.
        ''' </summary>
        Private tabletFanRanges As tFanRangesDataTable
        
        ''' <summary>
        ''' Friend, so code outside the assembly cannot construct the row. The DataRowBuilder is
        ''' what the base constructor uses to bind the row to its table before the cast below reads
        ''' Table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The cast succeeds only when the row belongs to a tFanRangesDataTable. For any other
            ' table type it throws InvalidCastException right here, not later in an accessor.
            Me.tabletFanRanges = CType(Me.Table,tFanRangesDataTable)
        End Sub
        
        ''' <summary>
        ''' This column has no DBNull guard and no IsNull/SetNull pair. If the cell is DBNull, the
        ''' getter's cast fails with a bare InvalidCastException rather than a
        ''' StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanRangeId() As String
            Get
                Return CType(Me(Me.tabletFanRanges.fFanRangeIdColumn),String)
            End Get
            Set
                ' Writing through the DataRow indexer runs the value through the column's type
                ' conversion and constraints, so an unacceptable value fails at this assignment.
                Me(Me.tabletFanRanges.fFanRangeIdColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Boolean column. A DBNull cell makes the cast fail, and the getter rethrows that
        ''' failure as a StrongTypingException that keeps the original exception as its inner one.
        ''' Call IsCOMPILENull first when the value may be missing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanRanges.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tFanRanges' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanRanges.COMPILEColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same guarded pattern as COMPILE. A DBNull cell is never returned as Nothing or as an
        ''' empty string; it raises StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanRange() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanRanges.fFanRangeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanRange' in table 'tFanRanges' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanRanges.fFanRangeColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Integer column. Because DBNull throws instead of converting, a missing order can never
        ''' be read by mistake as zero.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOrder() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanRanges.fOrderColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOrder' in table 'tFanRanges' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanRanges.fOrderColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable String column with the same DBNull-to-StrongTypingException translation as the
        ''' other guarded getters.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanRanges.fActionedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedBy' in table 'tFanRanges' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanRanges.fActionedByColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Date column. A missing date stays DBNull rather than becoming a default date, so reading
        ''' it throws; test IsfActionedDateNull first.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletFanRanges.fActionedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedDate' in table 'tFanRanges' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanRanges.fActionedDateColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable String column. The setter accepts any string, and DBNull can be restored only
        ''' through SetPROFILENull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PROFILE() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanRanges.PROFILEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PROFILE' in table 'tFanRanges' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanRanges.PROFILEColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsNull tests the cell's current value for DBNull. This is the guard to use before
        ''' reading COMPILE.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCOMPILENull() As Boolean
            Return Me.IsNull(Me.tabletFanRanges.COMPILEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCOMPILENull()
            ' After this call IsCOMPILENull returns True, and the COMPILE getter throws until a
            ' value is assigned again.
            Me(Me.tabletFanRanges.COMPILEColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanRangeNull() As Boolean
            ' True when fFanRange holds DBNull, which is the one case in which its getter throws.
            Return Me.IsNull(Me.tabletFanRanges.fFanRangeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanRangeNull()
            ' Clears fFanRange to DBNull. Other columns of the row are left unchanged.
            Me(Me.tabletFanRanges.fFanRangeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfOrderNull() As Boolean
            ' Guard for the fOrder getter. A True result means reading fOrder would throw rather
            ' than return a number.
            Return Me.IsNull(Me.tabletFanRanges.fOrderColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfOrderNull()
            ' Stores DBNull in fOrder. Reading fOrder afterwards raises StrongTypingException.
            Me(Me.tabletFanRanges.fOrderColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfActionedByNull() As Boolean
            ' Guard for fActionedBy. This pair works exactly like the COMPILE pair above.
            Return Me.IsNull(Me.tabletFanRanges.fActionedByColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfActionedByNull()
            Me(Me.tabletFanRanges.fActionedByColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfActionedDateNull() As Boolean
            ' Guard for fActionedDate, which has no default date to fall back on.
            Return Me.IsNull(Me.tabletFanRanges.fActionedDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfActionedDateNull()
            ' Marks the actioned date as missing by writing DBNull.
            Me(Me.tabletFanRanges.fActionedDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPROFILENull() As Boolean
            ' Guard for PROFILE. A True result means the getter would throw.
            Return Me.IsNull(Me.tabletFanRanges.PROFILEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPROFILENull()
            ' Resets PROFILE to DBNull, the only way back to a null cell, because the setter takes
            ' a String.
            Me(Me.tabletFanRanges.PROFILEColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class tFanSubCategoriesRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The typed owning table, cached by the constructor so that accessors reach the
        ''' tFanSubCategories columns directly.
        ''' </summary>
        Private tabletFanSubCategories As tFanSubCategoriesDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Throws InvalidCastException if the row's table is not a tFanSubCategoriesDataTable.
            Me.tabletFanSubCategories = CType(Me.Table,tFanSubCategoriesDataTable)
        End Sub
        
        ''' <summary>
        ''' Unlike the ID of tFanRangesRow, this ID column is guarded against DBNull and has its own
        ''' IsNull/SetNull pair, so it may legitimately be empty.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanSubCategoriesId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSubCategories.fFanSubCategoriesIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanSubCategoriesId' in table 'tFanSubCategories' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSubCategories.fFanSubCategoriesIdColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Boolean column. A DBNull cell surfaces as a StrongTypingException naming
        ''' tFanSubCategories.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSubCategories.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tFanSubCategories' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSubCategories.COMPILEColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Guarded String column. Use IsfFanSubCategoriesNull before reading when the value may be
        ''' missing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanSubCategories() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSubCategories.fFanSubCategoriesColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanSubCategories' in table 'tFanSubCategories' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSubCategories.fFanSubCategoriesColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable String column. A missing value throws on read rather than yielding an empty
        ''' identifier.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fLanguageId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSubCategories.fLanguageIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fLanguageId' in table 'tFanSubCategories' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSubCategories.fLanguageIdColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same guarded String pattern as the other actioned-by column.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSubCategories.fActionedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedBy' in table 'tFanSubCategories' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSubCategories.fActionedByColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Date column. A DBNull cell throws on read and is never mapped to a default date.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletFanSubCategories.fActionedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedDate' in table 'tFanSubCategories' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSubCategories.fActionedDateColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' True when the ID cell is DBNull, which is possible here because the column is guarded.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanSubCategoriesIdNull() As Boolean
            Return Me.IsNull(Me.tabletFanSubCategories.fFanSubCategoriesIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanSubCategoriesIdNull()
            ' Clears the ID to DBNull. Reading fFanSubCategoriesId afterwards throws until a new
            ' value is set.
            Me(Me.tabletFanSubCategories.fFanSubCategoriesIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCOMPILENull() As Boolean
            ' Guard for COMPILE in this table.
            Return Me.IsNull(Me.tabletFanSubCategories.COMPILEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCOMPILENull()
            Me(Me.tabletFanSubCategories.COMPILEColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanSubCategoriesNull() As Boolean
            ' Guard to use before reading fFanSubCategories.
            Return Me.IsNull(Me.tabletFanSubCategories.fFanSubCategoriesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanSubCategoriesNull()
            Me(Me.tabletFanSubCategories.fFanSubCategoriesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfLanguageIdNull() As Boolean
            ' Guard for fLanguageId. A True result means the getter would throw.
            Return Me.IsNull(Me.tabletFanSubCategories.fLanguageIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfLanguageIdNull()
            ' Writes DBNull into the language column. The cell then reports as null through
            ' IsfLanguageIdNull.
            Me(Me.tabletFanSubCategories.fLanguageIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfActionedByNull() As Boolean
            Return Me.IsNull(Me.tabletFanSubCategories.fActionedByColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfActionedByNull()
            Me(Me.tabletFanSubCategories.fActionedByColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfActionedDateNull() As Boolean
            ' Guard for the actioned date, whose getter throws on DBNull.
            Return Me.IsNull(Me.tabletFanSubCategories.fActionedDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfActionedDateNull()
            ' Marks the actioned date as missing.
            Me(Me.tabletFanSubCategories.fActionedDateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Public Class tUnitsRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The typed tUnits table, cached at construction for the column lookups in every accessor.
        ''' </summary>
        Private tabletUnits As tUnitsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Throws InvalidCastException if the row's table is not a tUnitsDataTable.
            Me.tabletUnits = CType(Me.Table,tUnitsDataTable)
        End Sub
        
        ''' <summary>
        ''' No DBNull guard and no IsNull/SetNull pair. A DBNull cell here makes the getter throw a
        ''' plain InvalidCastException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fUnitType() As String
            Get
                Return CType(Me(Me.tabletUnits.fUnitTypeColumn),String)
            End Get
            Set
                Me(Me.tabletUnits.fUnitTypeColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Short column with no DBNull guard, read the same unguarded way as fUnitType. It offers
        ''' no null-check helper.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fUnitId() As Short
            Get
                Return CType(Me(Me.tabletUnits.fUnitIdColumn),Short)
            End Get
            Set
                Me(Me.tabletUnits.fUnitIdColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Guarded String column. Call IsfUnitTextNull before reading when the text may be missing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fUnitText() As String
            Get
                Try 
                    Return CType(Me(Me.tabletUnits.fUnitTextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fUnitText' in table 'tUnits' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletUnits.fUnitTextColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Here fOrder is a Short, unlike the Integer fOrder of tFanRangesRow, so code that moves
        ''' order values between the two must convert them.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOrder() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletUnits.fOrderColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOrder' in table 'tUnits' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletUnits.fOrderColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable Boolean column. A DBNull cell throws on read instead of being taken as False.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fVisible() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletUnits.fVisibleColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fVisible' in table 'tUnits' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletUnits.fVisibleColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Guarded Boolean column, handled the same way as the COMPILE columns of the other rows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletUnits.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tUnits' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletUnits.COMPILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfUnitTextNull() As Boolean
            ' Guard for fUnitText. A True result means the getter would throw.
            Return Me.IsNull(Me.tabletUnits.fUnitTextColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfUnitTextNull()
            Me(Me.tabletUnits.fUnitTextColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfOrderNull() As Boolean
            ' Guard for the Short fOrder column.
            Return Me.IsNull(Me.tabletUnits.fOrderColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfOrderNull()
            Me(Me.tabletUnits.fOrderColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfVisibleNull() As Boolean
            ' Guard for fVisible. Test it before treating the value as True or False.
            Return Me.IsNull(Me.tabletUnits.fVisibleColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfVisibleNull()
            ' Sets fVisible to DBNull, which makes it neither True nor False until it is assigned
            ' again.
            Me(Me.tabletUnits.fVisibleColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCOMPILENull() As Boolean
            ' Guard for COMPILE in tUnits.
            Return Me.IsNull(Me.tabletUnits.COMPILEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCOMPILENull()
            ' Writes DBNull into COMPILE. Reading the COMPILE getter afterwards throws.
            Me(Me.tabletUnits.COMPILEColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class tMotorsRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Friend constructor fed by a DataRowBuilder, like those of the other rows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' Keeps the owning table, cast to tMotorsDataTable, in tabletMotors. The cast throws
            ' if the row belongs to any other table type.
            Me.tabletMotors = CType(Me.Table,tMotorsDataTable)
        End Sub
        
    End Class
    
End Class
