Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tMotorsRow
        Inherits Global.System.Data.DataRow
        
        Private tabletMotors As tMotorsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMotorID() As String
            Get
                If Me.IsfMotorIDNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tabletMotors.fMotorIDColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletMotors.fMotorIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFrame() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fFrameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFrame' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fFrameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSize() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fSizeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSize' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fWatts1() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fWatts1Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fWatts1' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fWatts1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fWatts2() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fWatts2Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fWatts2' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fWatts2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpeed1() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fSpeed1Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSpeed1' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fSpeed1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpeed2() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fSpeed2Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSpeed2' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fSpeed2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fHz() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fHzColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fHz' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fHzColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPhase() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fPhaseColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPhase' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fPhaseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinVoltage() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fMinVoltageColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinVoltage' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fMinVoltageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaxVoltage() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fMaxVoltageColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaxVoltage' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fMaxVoltageColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPole1() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fPole1Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPole1' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fPole1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPole2() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fPole2Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPole2' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fPole2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFLC1() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fFLC1Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFLC1' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fFLC1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFLC2() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fFLC2Column),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFLC2' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fFLC2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fEfficiency_25() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fEfficiency_25Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fEfficiency_25' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fEfficiency_25Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fEfficiency_50() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fEfficiency_50Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fEfficiency_50' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fEfficiency_50Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fEfficiency_75() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fEfficiency_75Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fEfficiency_75' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fEfficiency_75Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fEfficiency_100() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fEfficiency_100Column),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fEfficiency_100' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fEfficiency_100Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMotorEnclosureId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fMotorEnclosureIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMotorEnclosureId' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fMotorEnclosureIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fWinding() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fWindingColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fWinding' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fWindingColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fStartType() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fStartTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fStartType' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fStartTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fActionedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedBy' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fActionedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fActionedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedDate' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fActionedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCRMCode() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fCRMCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCRMCode' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fCRMCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Fprice() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.FpriceColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Fprice' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.FpriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFACode() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fFACodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFACode' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fFACodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFAPrice() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.fFAPriceColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFAPrice' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.fFAPriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.COMPILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PROFILE() As String
            Get
                Try 
                    Return CType(Me(Me.tabletMotors.PROFILEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PROFILE' in table 'tMotors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotors.PROFILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMotorIDNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fMotorIDColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMotorIDNull()
            Me(Me.tabletMotors.fMotorIDColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFrameNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fFrameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFrameNull()
            Me(Me.tabletMotors.fFrameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfSizeNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fSizeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfSizeNull()
            Me(Me.tabletMotors.fSizeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfWatts1Null() As Boolean
            Return Me.IsNull(Me.tabletMotors.fWatts1Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfWatts1Null()
            Me(Me.tabletMotors.fWatts1Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfWatts2Null() As Boolean
            Return Me.IsNull(Me.tabletMotors.fWatts2Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfWatts2Null()
            Me(Me.tabletMotors.fWatts2Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfSpeed1Null() As Boolean
            Return Me.IsNull(Me.tabletMotors.fSpeed1Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfSpeed1Null()
            Me(Me.tabletMotors.fSpeed1Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfSpeed2Null() As Boolean
            Return Me.IsNull(Me.tabletMotors.fSpeed2Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfSpeed2Null()
            Me(Me.tabletMotors.fSpeed2Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfHzNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fHzColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfHzNull()
            Me(Me.tabletMotors.fHzColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfPhaseNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fPhaseColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfPhaseNull()
            Me(Me.tabletMotors.fPhaseColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMinVoltageNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fMinVoltageColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMinVoltageNull()
            Me(Me.tabletMotors.fMinVoltageColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMaxVoltageNull() As Boolean
            Return Me.IsNull(Me.tabletMotors.fMaxVoltageColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMaxVoltageNull()
            Me(Me.tabletMotors.fMaxVoltageColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
