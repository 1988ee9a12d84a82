Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tMotorCurveRow
        Inherits Global.System.Data.DataRow
        
        Private tabletMotorCurve As tMotorCurveDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletMotorCurve.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tMotorCurve' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotorCurve.COMPILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveSetID() As String
            Get
                Return CType(Me(Me.tabletMotorCurve.fCurveSetIDColumn),String)
            End Get
            Set
                Me(Me.tabletMotorCurve.fCurveSetIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveID() As Integer
            Get
                Return CType(Me(Me.tabletMotorCurve.fCurveIDColumn),Integer)
            End Get
            Set
                Me(Me.tabletMotorCurve.fCurveIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fDataSpeed() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotorCurve.fDataSpeedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fDataSpeed' in table 'tMotorCurve' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotorCurve.fDataSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fDataDiameter() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletMotorCurve.fDataDiameterColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fDataDiameter' in table 'tMotorCurve' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotorCurve.fDataDiameterColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fVolume() As Double
            Get
                Return CType(Me(Me.tabletMotorCurve.fVolumeColumn),Double)
            End Get
            Set
                Me(Me.tabletMotorCurve.fVolumeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPressure() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletMotorCurve.fPressureColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPressure' in table 'tMotorCurve' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletMotorCurve.fPressureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPROFILENull() As Boolean
            Return Me.IsNull(Me.tabletMotorCurve.PROFILEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPROFILENull()
            Me(Me.tabletMotorCurve.PROFILEColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsCOMPILENull() As Boolean
            Return Me.IsNull(Me.tabletMotorCurve.COMPILEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetCOMPILENull()
            Me(Me.tabletMotorCurve.COMPILEColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfDataSpeedNull() As Boolean
            Return Me.IsNull(Me.tabletMotorCurve.fDataSpeedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfDataSpeedNull()
            Me(Me.tabletMotorCurve.fDataSpeedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfDataDiameterNull() As Boolean
            Return Me.IsNull(Me.tabletMotorCurve.fDataDiameterColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfDataDiameterNull()
            Me(Me.tabletMotorCurve.fDataDiameterColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfPressureNull() As Boolean
            Return Me.IsNull(Me.tabletMotorCurve.fPressureColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfPressureNull()
            Me(Me.tabletMotorCurve.fPressureColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class tFanSelection2Row
        Inherits Global.System.Data.DataRow
        
        Private tabletFanSelection2 As tFanSelection2DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabletFanSelection2 = CType(Me.Table,tFanSelection2DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveSetId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fCurveSetIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCurveSetId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fCurveSetIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanTypeId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanTypeIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanTypeId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOutput() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fOutputColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOutput' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fOutputColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOutputDescriptionLanguageId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fOutputDescriptionLanguageIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOutputDescriptionLanguageId' in table 'tFanSelection2' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fOutputDescriptionLanguageIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInclude() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fIncludeColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInclude' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fIncludeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fToolingId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fToolingIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fToolingId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fToolingIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanGroupId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanGroupIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanGroupId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanGroupIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanSize() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanSizeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanSize' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fHubSize() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fHubSizeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fHubSize' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fHubSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanSizeInt() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanSizeIntColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanSizeInt' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanSizeIntColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSizeUnitId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSizeUnitIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSizeUnitId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSizeUnitIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanDiameter() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanDiameterColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanDiameter' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanDiameterColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fHubDiameter() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fHubDiameterColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fHubDiameter' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fHubDiameterColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInletDiameter() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fInletDiameterColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInletDiameter' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fInletDiameterColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInletArea() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fInletAreaColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInletArea' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fInletAreaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOutletArea() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fOutletAreaColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOutletArea' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fOutletAreaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOutletAnnulusArea() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fOutletAnnulusAreaColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOutletAnnulusArea' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fOutletAnnulusAreaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fBlades() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fBladesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fBlades' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fBladesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSolidity() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSolidityColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSolidity' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSolidityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fGuideVanes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fGuideVanesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fGuideVanes' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fGuideVanesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPhase() As Integer
            Get
                If Me.IsfPhaseNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fPhaseColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fPhaseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fHz() As Integer
            Get
                If Me.IsfHzNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fHzColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fHzColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPoles() As Integer
            Get
                If Me.IsfPolesNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fPolesColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fPolesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpeed() As Integer
            Get
                If Me.IsfSpeedNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fSpeedColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fAdvancedMotorSelection() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fAdvancedMotorSelectionColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fAdvancedMotorSelection' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fAdvancedMotorSelectionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSFPPowerType() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSFPPowerTypeColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSFPPowerType' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSFPPowerTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fControlOptionFPId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fControlOptionFPIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fControlOptionFPId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fControlOptionFPIdColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
