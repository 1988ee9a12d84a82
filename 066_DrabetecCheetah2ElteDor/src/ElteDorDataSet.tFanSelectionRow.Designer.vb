Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tFanSelectionRow
        Inherits Global.System.Data.DataRow
        
        Private tabletFanSelection As tFanSelectionDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInletArea() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fInletAreaColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInletArea' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fInletAreaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fOutletArea() As Double
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fOutletAreaColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fOutletArea' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fOutletAreaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPhase() As Integer
            Get
                If Me.IsfPhaseNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection.fPhaseColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fPhaseColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fHz() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fHzColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fHz' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fHzColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPoles() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fPolesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPoles' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fPolesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpeed() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fSpeedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSpeed' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumTemperature() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fMinimumTemperatureColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinimumTemperature' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fMinimumTemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumTemperature() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fMaximumTemperatureColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaximumTemperature' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fMaximumTemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumSpeed() As Integer
            Get
                If Me.IsfMinimumSpeedNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection.fMinimumSpeedColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fMinimumSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumSpeed() As Integer
            Get
                If Me.IsfMaximumSpeedNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection.fMaximumSpeedColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fMaximumSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSmokeSpillID() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fSmokeSpillIDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSmokeSpillID' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fSmokeSpillIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInstallationTypeId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fInstallationTypeIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInstallationTypeId' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fInstallationTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMotorDriveId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fMotorDriveIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMotorDriveId' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fMotorDriveIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSoundSpectrumId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fSoundSpectrumIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSoundSpectrumId' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fSoundSpectrumIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveStart() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fCurveStartColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCurveStart' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fCurveStartColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveEnd() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fCurveEndColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCurveEnd' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fCurveEndColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMotorID() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fMotorIDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMotorID' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fMotorIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fDimensionID() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fDimensionIDColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fDimensionID' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fDimensionIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPowerInput() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fPowerInputColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPowerInput' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fPowerInputColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInterpolation() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fInterpolationColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInterpolation' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fInterpolationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpecificationURL() As String
            Get
                If Me.IsfSpecificationURLNull Then
                    Return CType(String.Empty,String)
                Else
                    Return CType(Me(Me.tabletFanSelection.fSpecificationURLColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fSpecificationURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fErPFanType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fErPFanTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fErPFanType' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fErPFanTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanGroup() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fFanGroupColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanGroup' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fFanGroupColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fVAV() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fVAVColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fVAV' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fVAVColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCAV() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fCAVColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCAV' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fCAVColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCAP() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fCAPColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCAP' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fCAPColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PROFILE() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.PROFILEColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PROFILE' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.PROFILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.COMPILEColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.COMPILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanGroupId() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fFanGroupIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanGroupId' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fFanGroupIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fActionedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedBy' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fActionedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fActionedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedDate' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fActionedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInterpolationStep() As Double
            Get
                If Me.IsfInterpolationStepNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection.fInterpolationStepColumn),Double)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fInterpolationStepColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInterpolationUnit() As String
            Get
                If Me.IsfInterpolationUnitNull Then
                    Return CType(String.Empty,String)
                Else
                    Return CType(Me(Me.tabletFanSelection.fInterpolationUnitColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fInterpolationUnitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpecificationURL_PT() As String
            Get
                If Me.IsfSpecificationURL_PTNull Then
                    Return CType(String.Empty,String)
                Else
                    Return CType(Me(Me.tabletFanSelection.fSpecificationURL_PTColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fSpecificationURL_PTColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInterpolationTitle() As String
            Get
                If Me.IsfInterpolationTitleNull Then
                    Return CType(String.Empty,String)
                Else
                    Return CType(Me(Me.tabletFanSelection.fInterpolationTitleColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection.fInterpolationTitleColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fRTControl() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection.fRTControlColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fRTControl' in table 'tFanSelection' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection.fRTControlColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanIdNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection.fFanIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanIdNull()
            Me(Me.tabletFanSelection.fFanIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfCurveSetIdNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection.fCurveSetIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfCurveSetIdNull()
            Me(Me.tabletFanSelection.fCurveSetIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfOutputNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection.fOutputColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfOutputNull()
            Me(Me.tabletFanSelection.fOutputColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanSizeNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection.fFanSizeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanSizeNull()
            Me(Me.tabletFanSelection.fFanSizeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanDiameterNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection.fFanDiameterColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanDiameterNull()
            Me(Me.tabletFanSelection.fFanDiameterColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
