Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tAccessoryAutomationRow
        Inherits Global.System.Data.DataRow
        
        Private tabletAccessoryAutomation As tAccessoryAutomationDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumSize() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMaximumSizeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumSize' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMaximumSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumHub() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMinimumHubColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumHub' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMinimumHubColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumHub() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMaximumHubColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumHub' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMaximumHubColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumTemperature() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMinimumTemperatureColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumTemperature' in table 'tAccessoryAutomation' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMinimumTemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumTemperature() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMaximumTemperatureColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumTemperature' in table 'tAccessoryAutomation' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMaximumTemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumTime() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMinimumTimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumTime' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMinimumTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumTime() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fMaximumTimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumTime' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fMaximumTimeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPhase() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fPhaseColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPhase' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fPhaseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fQuantity() As Integer
            Get
                Return CType(Me(Me.tabletAccessoryAutomation.fQuantityColumn),Integer)
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fQuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fAutomationType() As String
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fAutomationTypeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fAutomationType' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fAutomationTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fActionedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedBy' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fActionedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedDate() As String
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryAutomation.fActionedDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedDate' in table 'tAccessoryAutomation' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryAutomation.fActionedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMinimumSizeNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMinimumSizeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMinimumSizeNull()
            Me(Me.tabletAccessoryAutomation.fMinimumSizeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMaximumSizeNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMaximumSizeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMaximumSizeNull()
            Me(Me.tabletAccessoryAutomation.fMaximumSizeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMinimumHubNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMinimumHubColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMinimumHubNull()
            Me(Me.tabletAccessoryAutomation.fMinimumHubColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMaximumHubNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMaximumHubColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMaximumHubNull()
            Me(Me.tabletAccessoryAutomation.fMaximumHubColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMinimumTemperatureNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMinimumTemperatureColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMinimumTemperatureNull()
            Me(Me.tabletAccessoryAutomation.fMinimumTemperatureColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMaximumTemperatureNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMaximumTemperatureColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMaximumTemperatureNull()
            Me(Me.tabletAccessoryAutomation.fMaximumTemperatureColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMinimumTimeNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMinimumTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMinimumTimeNull()
            Me(Me.tabletAccessoryAutomation.fMinimumTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfMaximumTimeNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fMaximumTimeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfMaximumTimeNull()
            Me(Me.tabletAccessoryAutomation.fMaximumTimeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfPhaseNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fPhaseColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfPhaseNull()
            Me(Me.tabletAccessoryAutomation.fPhaseColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfAutomationTypeNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fAutomationTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfAutomationTypeNull()
            Me(Me.tabletAccessoryAutomation.fAutomationTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfActionedByNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fActionedByColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfActionedByNull()
            Me(Me.tabletAccessoryAutomation.fActionedByColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfActionedDateNull() As Boolean
            Return Me.IsNull(Me.tabletAccessoryAutomation.fActionedDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfActionedDateNull()
            Me(Me.tabletAccessoryAutomation.fActionedDateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class tAccessoryLinkageRow
        Inherits Global.System.Data.DataRow
        
        Private tabletAccessoryLinkage As tAccessoryLinkageDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabletAccessoryLinkage = CType(Me.Table,tAccessoryLinkageDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.COMPILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fAccessoryId() As String
            Get
                Return CType(Me(Me.tabletAccessoryLinkage.fAccessoryIdColumn),String)
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fAccessoryIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fDescriptionId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fDescriptionIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fDescriptionId' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fDescriptionIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFeature() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fFeatureColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFeature' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fFeatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fQtyBox() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fQtyBoxColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fQtyBox' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fQtyBoxColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumSize() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMinimumSizeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumSize' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMinimumSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumSize() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMaximumSizeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumSize' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMaximumSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPhase() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fPhaseColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPhase' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fPhaseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumMotorWatts() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMinimumMotorWattsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumMotorWatts' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMinimumMotorWattsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumMotorWatts() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMaximumMotorWattsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumMotorWatts' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMaximumMotorWattsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumAmps() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMinimumAmpsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumAmps' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMinimumAmpsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumAmps() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMaximumAmpsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumAmps' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMaximumAmpsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaxTemp() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMaxTempColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaxTemp' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMaxTempColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaxTime() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletAccessoryLinkage.fMaxTimeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaxTime' in table 'tAccessoryLinkage' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletAccessoryLinkage.fMaxTimeColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
