Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tFanSelection2DataTable
        Inherits Global.System.Data.TypedTableBase(Of tFanSelection2Row)
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanSelection2RowDeleting As tFanSelection2RowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tFanSelection2RowDeleted As tFanSelection2RowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtFanSelection2Row(ByVal row As tFanSelection2Row)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtFanSelection2Row( _
                    ByVal fFanId As Integer,  _
                    ByVal fCurveSetId As Integer,  _
                    ByVal fFanTypeId As Integer,  _
                    ByVal fOutput As String,  _
                    ByVal fOutputDescriptionLanguageId As String,  _
                    ByVal fInclude As Short,  _
                    ByVal fToolingId As Integer,  _
                    ByVal fFanGroupId As Integer,  _
                    ByVal fFanSize As String,  _
                    ByVal fHubSize As Integer,  _
                    ByVal fFanSizeInt As Integer,  _
                    ByVal fSizeUnitId As Integer,  _
                    ByVal fFanDiameter As Single,  _
                    ByVal fHubDiameter As Single,  _
                    ByVal fInletDiameter As Single,  _
                    ByVal fInletArea As Single,  _
                    ByVal fOutletArea As Single,  _
                    ByVal fOutletAnnulusArea As Single,  _
                    ByVal fBlades As Integer,  _
                    ByVal fSolidity As Single,  _
                    ByVal fGuideVanes As Integer,  _
                    ByVal fPhase As Integer,  _
                    ByVal fHz As Integer,  _
                    ByVal fPoles As Integer,  _
                    ByVal fSpeed As Integer,  _
                    ByVal fAdvancedMotorSelection As Short,  _
                    ByVal fSFPPowerType As Short,  _
                    ByVal fControlOptionFPId As Integer,  _
                    ByVal fFanCasingId As Integer,  _
                    ByVal fFanEnclosureId As Integer,  _
                    ByVal fFanOrientationId As Integer,  _
                    ByVal fMinimumTemperature As Integer,  _
                    ByVal fMaximumTemperature As Integer,  _
                    ByVal fMinimumSpeed As Integer,  _
                    ByVal fMaximumSpeed As Integer,  _
                    ByVal fSmokeGroupId As Integer,  _
                    ByVal fStages As Integer,  _
                    ByVal fInstallation As String,  _
                    ByVal fInstallationTypeId As Integer,  _
                    ByVal fMotorDriveId As Integer,  _
                    ByVal fSelectionDriveId As Integer,  _
                    ByVal fSoundMethodId As Integer,  _
                    ByVal fSoundId As Integer,  _
                    ByVal fSoundSpectrumId As Integer,  _
                    ByVal fMinMotorkW As Single,  _
                    ByVal fMaxMotorKw As Single,  _
                    ByVal fPreferredId As Integer,  _
                    ByVal fCurveStart As Integer,  _
                    ByVal fCurveEnd As Integer,  _
                    ByVal fMinMotorSize As Single,  _
                    ByVal fMaxMotorSize As Single,  _
                    ByVal fMountingType As Integer,  _
                    ByVal Reversible As Short,  _
                    ByVal fPerformanceFactors As Short,  _
                    ByVal fSwept As Short,  _
                    ByVal fMomentInertia As Single,  _
                    ByVal fActionedBy As String,  _
                    ByVal fActionedDate As Date,  _
                    ByVal fStringIndex As String,  _
                    ByVal COMPILE As Short,  _
                    ByVal fTenderTextLanguageId As String,  _
                    ByVal fPowerInput As Boolean,  _
                    ByVal fInterpolation As Boolean,  _
                    ByVal fFormOfRunningId As Integer,  _
                    ByVal fSpecificationURL As String,  _
                    ByVal fErPFanType As Integer) As tFanSelection2Row
            Dim rowtFanSelection2Row As tFanSelection2Row = CType(Me.NewRow,tFanSelection2Row)
            Dim columnValuesArray() As Object = New Object() {fFanId, fCurveSetId, fFanTypeId, fOutput, fOutputDescriptionLanguageId, fInclude, fToolingId, fFanGroupId, fFanSize, fHubSize, fFanSizeInt, fSizeUnitId, fFanDiameter, fHubDiameter, fInletDiameter, fInletArea, fOutletArea, fOutletAnnulusArea, fBlades, fSolidity, fGuideVanes, fPhase, fHz, fPoles, fSpeed, fAdvancedMotorSelection, fSFPPowerType, fControlOptionFPId, fFanCasingId, fFanEnclosureId, fFanOrientationId, fMinimumTemperature, fMaximumTemperature, fMinimumSpeed, fMaximumSpeed, fSmokeGroupId, fStages, fInstallation, fInstallationTypeId, fMotorDriveId, fSelectionDriveId, fSoundMethodId, fSoundId, fSoundSpectrumId, fMinMotorkW, fMaxMotorKw, fPreferredId, fCurveStart, fCurveEnd, fMinMotorSize, fMaxMotorSize, fMountingType, Reversible, fPerformanceFactors, fSwept, fMomentInertia, fActionedBy, fActionedDate, fStringIndex, COMPILE, fTenderTextLanguageId, fPowerInput, fInterpolation, fFormOfRunningId, fSpecificationURL, fErPFanType}
            rowtFanSelection2Row.ItemArray = columnValuesArray
            Me.Rows.Add(rowtFanSelection2Row)
            Return rowtFanSelection2Row
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tFanSelection2DataTable = CType(MyBase.Clone,tFanSelection2DataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tFanSelection2DataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfFanId = MyBase.Columns("fFanId")
            Me.columnfCurveSetId = MyBase.Columns("fCurveSetId")
            Me.columnfFanTypeId = MyBase.Columns("fFanTypeId")
            Me.columnfOutput = MyBase.Columns("fOutput")
            Me.columnfOutputDescriptionLanguageId = MyBase.Columns("fOutputDescriptionLanguageId")
            Me.columnfInclude = MyBase.Columns("fInclude")
            Me.columnfToolingId = MyBase.Columns("fToolingId")
            Me.columnfFanGroupId = MyBase.Columns("fFanGroupId")
            Me.columnfFanSize = MyBase.Columns("fFanSize")
            Me.columnfHubSize = MyBase.Columns("fHubSize")
            Me.columnfFanSizeInt = MyBase.Columns("fFanSizeInt")
            Me.columnfSizeUnitId = MyBase.Columns("fSizeUnitId")
            Me.columnfFanDiameter = MyBase.Columns("fFanDiameter")
            Me.columnfHubDiameter = MyBase.Columns("fHubDiameter")
            Me.columnfInletDiameter = MyBase.Columns("fInletDiameter")
            Me.columnfInletArea = MyBase.Columns("fInletArea")
            Me.columnfOutletArea = MyBase.Columns("fOutletArea")
            Me.columnfOutletAnnulusArea = MyBase.Columns("fOutletAnnulusArea")
            Me.columnfBlades = MyBase.Columns("fBlades")
            Me.columnfSolidity = MyBase.Columns("fSolidity")
            Me.columnfGuideVanes = MyBase.Columns("fGuideVanes")
            Me.columnfPhase = MyBase.Columns("fPhase")
            Me.columnfHz = MyBase.Columns("fHz")
            Me.columnfPoles = MyBase.Columns("fPoles")
            Me.columnfSpeed = MyBase.Columns("fSpeed")
            Me.columnfAdvancedMotorSelection = MyBase.Columns("fAdvancedMotorSelection")
            Me.columnfSFPPowerType = MyBase.Columns("fSFPPowerType")
            Me.columnfControlOptionFPId = MyBase.Columns("fControlOptionFPId")
            Me.columnfFanCasingId = MyBase.Columns("fFanCasingId")
            Me.columnfFanEnclosureId = MyBase.Columns("fFanEnclosureId")
            Me.columnfFanOrientationId = MyBase.Columns("fFanOrientationId")
            Me.columnfMinimumTemperature = MyBase.Columns("fMinimumTemperature")
            Me.columnfMaximumTemperature = MyBase.Columns("fMaximumTemperature")
            Me.columnfMinimumSpeed = MyBase.Columns("fMinimumSpeed")
            Me.columnfMaximumSpeed = MyBase.Columns("fMaximumSpeed")
            Me.columnfSmokeGroupId = MyBase.Columns("fSmokeGroupId")
            Me.columnfStages = MyBase.Columns("fStages")
            Me.columnfInstallation = MyBase.Columns("fInstallation")
            Me.columnfInstallationTypeId = MyBase.Columns("fInstallationTypeId")
            Me.columnfMotorDriveId = MyBase.Columns("fMotorDriveId")
            Me.columnfSelectionDriveId = MyBase.Columns("fSelectionDriveId")
            Me.columnfSoundMethodId = MyBase.Columns("fSoundMethodId")
            Me.columnfSoundId = MyBase.Columns("fSoundId")
            Me.columnfSoundSpectrumId = MyBase.Columns("fSoundSpectrumId")
            Me.columnfMinMotorkW = MyBase.Columns("fMinMotorkW")
            Me.columnfMaxMotorKw = MyBase.Columns("fMaxMotorKw")
            Me.columnfPreferredId = MyBase.Columns("fPreferredId")
            Me.columnfCurveStart = MyBase.Columns("fCurveStart")
            Me.columnfCurveEnd = MyBase.Columns("fCurveEnd")
            Me.columnfMinMotorSize = MyBase.Columns("fMinMotorSize")
            Me.columnfMaxMotorSize = MyBase.Columns("fMaxMotorSize")
            Me.columnfMountingType = MyBase.Columns("fMountingType")
            Me.columnReversible = MyBase.Columns("Reversible")
            Me.columnfPerformanceFactors = MyBase.Columns("fPerformanceFactors")
            Me.columnfSwept = MyBase.Columns("fSwept")
            Me.columnfMomentInertia = MyBase.Columns("fMomentInertia")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
            Me.columnfStringIndex = MyBase.Columns("fStringIndex")
            Me.columnCOMPILE = MyBase.Columns("COMPILE")
            Me.columnfTenderTextLanguageId = MyBase.Columns("fTenderTextLanguageId")
            Me.columnfPowerInput = MyBase.Columns("fPowerInput")
            Me.columnfInterpolation = MyBase.Columns("fInterpolation")
            Me.columnfFormOfRunningId = MyBase.Columns("fFormOfRunningId")
            Me.columnfSpecificationURL = MyBase.Columns("fSpecificationURL")
            Me.columnfErPFanType = MyBase.Columns("fErPFanType")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfFanId = New Global.System.Data.DataColumn("fFanId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanId)
            Me.columnfCurveSetId = New Global.System.Data.DataColumn("fCurveSetId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveSetId)
            Me.columnfFanTypeId = New Global.System.Data.DataColumn("fFanTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanTypeId)
            Me.columnfOutput = New Global.System.Data.DataColumn("fOutput", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutput)
            Me.columnfOutputDescriptionLanguageId = New Global.System.Data.DataColumn("fOutputDescriptionLanguageId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutputDescriptionLanguageId)
            Me.columnfInclude = New Global.System.Data.DataColumn("fInclude", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInclude)
            Me.columnfToolingId = New Global.System.Data.DataColumn("fToolingId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfToolingId)
            Me.columnfFanGroupId = New Global.System.Data.DataColumn("fFanGroupId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroupId)
            Me.columnfFanSize = New Global.System.Data.DataColumn("fFanSize", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanSize)
            Me.columnfHubSize = New Global.System.Data.DataColumn("fHubSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHubSize)
            Me.columnfFanSizeInt = New Global.System.Data.DataColumn("fFanSizeInt", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanSizeInt)
            Me.columnfSizeUnitId = New Global.System.Data.DataColumn("fSizeUnitId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSizeUnitId)
            Me.columnfFanDiameter = New Global.System.Data.DataColumn("fFanDiameter", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanDiameter)
            Me.columnfHubDiameter = New Global.System.Data.DataColumn("fHubDiameter", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHubDiameter)
            Me.columnfInletDiameter = New Global.System.Data.DataColumn("fInletDiameter", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInletDiameter)
            Me.columnfInletArea = New Global.System.Data.DataColumn("fInletArea", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInletArea)
            Me.columnfOutletArea = New Global.System.Data.DataColumn("fOutletArea", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutletArea)
            Me.columnfOutletAnnulusArea = New Global.System.Data.DataColumn("fOutletAnnulusArea", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutletAnnulusArea)
            Me.columnfBlades = New Global.System.Data.DataColumn("fBlades", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfBlades)
            Me.columnfSolidity = New Global.System.Data.DataColumn("fSolidity", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSolidity)
            Me.columnfGuideVanes = New Global.System.Data.DataColumn("fGuideVanes", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfGuideVanes)
            Me.columnfPhase = New Global.System.Data.DataColumn("fPhase", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPhase)
            Me.columnfHz = New Global.System.Data.DataColumn("fHz", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHz)
            Me.columnfPoles = New Global.System.Data.DataColumn("fPoles", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPoles)
            Me.columnfSpeed = New Global.System.Data.DataColumn("fSpeed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpeed)
            Me.columnfAdvancedMotorSelection = New Global.System.Data.DataColumn("fAdvancedMotorSelection", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfAdvancedMotorSelection)
            Me.columnfSFPPowerType = New Global.System.Data.DataColumn("fSFPPowerType", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSFPPowerType)
            Me.columnfControlOptionFPId = New Global.System.Data.DataColumn("fControlOptionFPId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfControlOptionFPId)
            Me.columnfFanCasingId = New Global.System.Data.DataColumn("fFanCasingId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanCasingId)
            Me.columnfFanEnclosureId = New Global.System.Data.DataColumn("fFanEnclosureId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanEnclosureId)
            Me.columnfFanOrientationId = New Global.System.Data.DataColumn("fFanOrientationId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanOrientationId)
            Me.columnfMinimumTemperature = New Global.System.Data.DataColumn("fMinimumTemperature", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumTemperature)
            Me.columnfMaximumTemperature = New Global.System.Data.DataColumn("fMaximumTemperature", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumTemperature)
            Me.columnfMinimumSpeed = New Global.System.Data.DataColumn("fMinimumSpeed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinimumSpeed)
            Me.columnfMaximumSpeed = New Global.System.Data.DataColumn("fMaximumSpeed", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaximumSpeed)
            Me.columnfSmokeGroupId = New Global.System.Data.DataColumn("fSmokeGroupId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSmokeGroupId)
            Me.columnfStages = New Global.System.Data.DataColumn("fStages", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfStages)
            Me.columnfInstallation = New Global.System.Data.DataColumn("fInstallation", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInstallation)
            Me.columnfInstallationTypeId = New Global.System.Data.DataColumn("fInstallationTypeId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInstallationTypeId)
            Me.columnfMotorDriveId = New Global.System.Data.DataColumn("fMotorDriveId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMotorDriveId)
            Me.columnfSelectionDriveId = New Global.System.Data.DataColumn("fSelectionDriveId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSelectionDriveId)
            Me.columnfSoundMethodId = New Global.System.Data.DataColumn("fSoundMethodId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSoundMethodId)
            Me.columnfSoundId = New Global.System.Data.DataColumn("fSoundId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSoundId)
            Me.columnfSoundSpectrumId = New Global.System.Data.DataColumn("fSoundSpectrumId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSoundSpectrumId)
            Me.columnfMinMotorkW = New Global.System.Data.DataColumn("fMinMotorkW", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinMotorkW)
            Me.columnfMaxMotorKw = New Global.System.Data.DataColumn("fMaxMotorKw", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaxMotorKw)
            Me.columnfPreferredId = New Global.System.Data.DataColumn("fPreferredId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPreferredId)
            Me.columnfCurveStart = New Global.System.Data.DataColumn("fCurveStart", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveStart)
            Me.columnfCurveEnd = New Global.System.Data.DataColumn("fCurveEnd", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveEnd)
            Me.columnfMinMotorSize = New Global.System.Data.DataColumn("fMinMotorSize", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinMotorSize)
            Me.columnfMaxMotorSize = New Global.System.Data.DataColumn("fMaxMotorSize", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaxMotorSize)
            Me.columnfMountingType = New Global.System.Data.DataColumn("fMountingType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMountingType)
            Me.columnReversible = New Global.System.Data.DataColumn("Reversible", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnReversible)
            Me.columnfPerformanceFactors = New Global.System.Data.DataColumn("fPerformanceFactors", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPerformanceFactors)
            Me.columnfSwept = New Global.System.Data.DataColumn("fSwept", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSwept)
            Me.columnfMomentInertia = New Global.System.Data.DataColumn("fMomentInertia", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMomentInertia)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.columnfStringIndex = New Global.System.Data.DataColumn("fStringIndex", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfStringIndex)
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Short), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnfTenderTextLanguageId = New Global.System.Data.DataColumn("fTenderTextLanguageId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfTenderTextLanguageId)
            Me.columnfPowerInput = New Global.System.Data.DataColumn("fPowerInput", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPowerInput)
            Me.columnfInterpolation = New Global.System.Data.DataColumn("fInterpolation", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolation)
            Me.columnfFormOfRunningId = New Global.System.Data.DataColumn("fFormOfRunningId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFormOfRunningId)
            Me.columnfSpecificationURL = New Global.System.Data.DataColumn("fSpecificationURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpecificationURL)
            Me.columnfErPFanType = New Global.System.Data.DataColumn("fErPFanType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfErPFanType)
            Me.columnfOutput.MaxLength = 536870910
            Me.columnfOutputDescriptionLanguageId.MaxLength = 536870910
            Me.columnfFanSize.MaxLength = 536870910
            Me.columnfInstallation.MaxLength = 536870910
            Me.columnfActionedBy.MaxLength = 536870910
            Me.columnfStringIndex.MaxLength = 536870910
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtFanSelection2Row() As tFanSelection2Row
            Return CType(Me.NewRow,tFanSelection2Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tFanSelection2Row(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tFanSelection2Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tFanSelection2RowChanged(Me, New tFanSelection2RowChangeEvent(CType(e.Row,tFanSelection2Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tFanSelection2RowChanging(Me, New tFanSelection2RowChangeEvent(CType(e.Row,tFanSelection2Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tFanSelection2RowDeleted(Me, New tFanSelection2RowChangeEvent(CType(e.Row,tFanSelection2Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tFanSelection2RowDeleting(Me, New tFanSelection2RowChangeEvent(CType(e.Row,tFanSelection2Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovetFanSelection2Row(ByVal row As tFanSelection2Row)
            Me.Rows.Remove(row)
        End Sub
        
    End Class
    
End Class
