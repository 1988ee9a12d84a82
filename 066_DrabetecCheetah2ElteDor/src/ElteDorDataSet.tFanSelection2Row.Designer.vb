Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tFanSelection2Row
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanCasingId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanCasingIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanCasingId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanCasingIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanEnclosureId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanEnclosureIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanEnclosureId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanEnclosureIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFanOrientationId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFanOrientationIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFanOrientationId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFanOrientationIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumTemperature() As Integer
            Get
                If Me.IsfMinimumTemperatureNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fMinimumTemperatureColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fMinimumTemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumTemperature() As Integer
            Get
                If Me.IsfMaximumTemperatureNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fMaximumTemperatureColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fMaximumTemperatureColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinimumSpeed() As Integer
            Get
                If Me.IsfMinimumSpeedNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fMinimumSpeedColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fMinimumSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaximumSpeed() As Integer
            Get
                If Me.IsfMaximumSpeedNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fMaximumSpeedColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fMaximumSpeedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSmokeGroupId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSmokeGroupIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSmokeGroupId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSmokeGroupIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fStages() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fStagesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fStages' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fStagesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInstallation() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fInstallationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInstallation' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fInstallationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInstallationTypeId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fInstallationTypeIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInstallationTypeId' in table 'tFanSelection2' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fInstallationTypeIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMotorDriveId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fMotorDriveIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMotorDriveId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fMotorDriveIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSelectionDriveId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSelectionDriveIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSelectionDriveId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSelectionDriveIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSoundMethodId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSoundMethodIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSoundMethodId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSoundMethodIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSoundId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSoundIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSoundId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSoundIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSoundSpectrumId() As Integer
            Get
                If Me.IsfSoundSpectrumIdNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fSoundSpectrumIdColumn),Integer)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fSoundSpectrumIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinMotorkW() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fMinMotorkWColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMinMotorkW' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fMinMotorkWColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaxMotorKw() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fMaxMotorKwColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMaxMotorKw' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fMaxMotorKwColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPreferredId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fPreferredIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPreferredId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fPreferredIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveStart() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fCurveStartColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCurveStart' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fCurveStartColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fCurveEnd() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fCurveEndColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fCurveEnd' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fCurveEndColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMinMotorSize() As Single
            Get
                If Me.IsfMinMotorSizeNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fMinMotorSizeColumn),Single)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fMinMotorSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMaxMotorSize() As Single
            Get
                If Me.IsfMaxMotorSizeNull Then
                    Return 0
                Else
                    Return CType(Me(Me.tabletFanSelection2.fMaxMotorSizeColumn),Single)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fMaxMotorSizeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMountingType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fMountingTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMountingType' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fMountingTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Reversible() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.ReversibleColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Reversible' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.ReversibleColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPerformanceFactors() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fPerformanceFactorsColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPerformanceFactors' in table 'tFanSelection2' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fPerformanceFactorsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSwept() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fSweptColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fSwept' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fSweptColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fMomentInertia() As Single
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fMomentInertiaColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fMomentInertia' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fMomentInertiaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedBy() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fActionedByColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedBy' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fActionedByColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fActionedDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fActionedDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fActionedDate' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fActionedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fStringIndex() As String
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fStringIndexColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fStringIndex' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fStringIndexColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property COMPILE() As Short
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.COMPILEColumn),Short)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'COMPILE' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.COMPILEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fTenderTextLanguageId() As String
            Get
                If Me.IsfTenderTextLanguageIdNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tabletFanSelection2.fTenderTextLanguageIdColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fTenderTextLanguageIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fPowerInput() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fPowerInputColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fPowerInput' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fPowerInputColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fInterpolation() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fInterpolationColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fInterpolation' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fInterpolationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fFormOfRunningId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fFormOfRunningIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fFormOfRunningId' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fFormOfRunningIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fSpecificationURL() As String
            Get
                If Me.IsfSpecificationURLNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tabletFanSelection2.fSpecificationURLColumn),String)
                End If
            End Get
            Set
                Me(Me.tabletFanSelection2.fSpecificationURLColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property fErPFanType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tabletFanSelection2.fErPFanTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fErPFanType' in table 'tFanSelection2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabletFanSelection2.fErPFanTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfFanIdNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection2.fFanIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfFanIdNull()
            Me(Me.tabletFanSelection2.fFanIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsfCurveSetIdNull() As Boolean
            Return Me.IsNull(Me.tabletFanSelection2.fCurveSetIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetfCurveSetIdNull()
            Me(Me.tabletFanSelection2.fCurveSetIdColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
