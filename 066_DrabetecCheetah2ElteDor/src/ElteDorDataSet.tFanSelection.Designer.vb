Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class tFanSelectionDataTable
        Inherits Global.System.Data.TypedTableBase(Of tFanSelectionRow)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fErPFanTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfErPFanType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFanGroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanGroup
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fVAVColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfVAV
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fCAVColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCAV
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fCAPColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCAP
            End Get
        End Property
        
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
        Public ReadOnly Property fFanGroupIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFanGroupId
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
        Public ReadOnly Property fInterpolationStepColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInterpolationStep
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fInterpolationUnitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInterpolationUnit
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSpecificationURL_PTColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSpecificationURL_PT
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fInterpolationTitleColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfInterpolationTitle
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fRTControlColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfRTControl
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tFanSelectionRow
            Get
                Return CType(Me.Rows(index),tFanSelectionRow)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtFanSelectionRow(ByVal row As tFanSelectionRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtFanSelectionRow( _
                    ByVal fFanId As String,  _
                    ByVal fCurveSetId As String,  _
                    ByVal fOutput As String,  _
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
                    ByVal fMotorID As String,  _
                    ByVal fDimensionID As String,  _
                    ByVal fPowerInput As Boolean,  _
                    ByVal fInterpolation As Boolean,  _
                    ByVal fSpecificationURL As String,  _
                    ByVal fErPFanType As Integer,  _
                    ByVal fFanGroup As String,  _
                    ByVal fVAV As Boolean,  _
                    ByVal fCAV As Boolean,  _
                    ByVal fCAP As Boolean,  _
                    ByVal PROFILE As String,  _
                    ByVal COMPILE As Boolean,  _
                    ByVal fFanGroupId As String,  _
                    ByVal fActionedBy As String,  _
                    ByVal fActionedDate As Date,  _
                    ByVal fInterpolationStep As Double,  _
                    ByVal fInterpolationUnit As String,  _
                    ByVal fSpecificationURL_PT As String,  _
                    ByVal fInterpolationTitle As String,  _
                    ByVal fRTControl As String) As tFanSelectionRow
            Dim rowtFanSelectionRow As tFanSelectionRow = CType(Me.NewRow,tFanSelectionRow)
            Dim columnValuesArray() As Object = New Object() {fFanId, fCurveSetId, fOutput, fFanSize, fFanDiameter, fInletArea, fOutletArea, fPhase, fHz, fPoles, fSpeed, fMinimumTemperature, fMaximumTemperature, fMinimumSpeed, fMaximumSpeed, fSmokeSpillID, fInstallationTypeId, fMotorDriveId, fSoundSpectrumId, fCurveStart, fCurveEnd, fMotorID, fDimensionID, fPowerInput, fInterpolation, fSpecificationURL, fErPFanType, fFanGroup, fVAV, fCAV, fCAP, PROFILE, COMPILE, fFanGroupId, fActionedBy, fActionedDate, fInterpolationStep, fInterpolationUnit, fSpecificationURL_PT, fInterpolationTitle, fRTControl}
            rowtFanSelectionRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtFanSelectionRow)
            Return rowtFanSelectionRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tFanSelectionDataTable = CType(MyBase.Clone,tFanSelectionDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tFanSelectionDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfFanId = MyBase.Columns("fFanId")
            Me.columnfCurveSetId = MyBase.Columns("fCurveSetId")
            Me.columnfOutput = MyBase.Columns("fOutput")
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
            Me.columnfMotorID = MyBase.Columns("fMotorID")
            Me.columnfDimensionID = MyBase.Columns("fDimensionID")
            Me.columnfPowerInput = MyBase.Columns("fPowerInput")
            Me.columnfInterpolation = MyBase.Columns("fInterpolation")
            Me.columnfSpecificationURL = MyBase.Columns("fSpecificationURL")
            Me.columnfErPFanType = MyBase.Columns("fErPFanType")
            Me.columnfFanGroup = MyBase.Columns("fFanGroup")
            Me.columnfVAV = MyBase.Columns("fVAV")
            Me.columnfCAV = MyBase.Columns("fCAV")
            Me.columnfCAP = MyBase.Columns("fCAP")
            Me.columnPROFILE = MyBase.Columns("PROFILE")
            Me.columnCOMPILE = MyBase.Columns("COMPILE")
            Me.columnfFanGroupId = MyBase.Columns("fFanGroupId")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
            Me.columnfInterpolationStep = MyBase.Columns("fInterpolationStep")
            Me.columnfInterpolationUnit = MyBase.Columns("fInterpolationUnit")
            Me.columnfSpecificationURL_PT = MyBase.Columns("fSpecificationURL_PT")
            Me.columnfInterpolationTitle = MyBase.Columns("fInterpolationTitle")
            Me.columnfRTControl = MyBase.Columns("fRTControl")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfFanId = New Global.System.Data.DataColumn("fFanId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanId)
            Me.columnfCurveSetId = New Global.System.Data.DataColumn("fCurveSetId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCurveSetId)
            Me.columnfOutput = New Global.System.Data.DataColumn("fOutput", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfOutput)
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
            Me.columnfMotorID = New Global.System.Data.DataColumn("fMotorID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMotorID)
            Me.columnfDimensionID = New Global.System.Data.DataColumn("fDimensionID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfDimensionID)
            Me.columnfPowerInput = New Global.System.Data.DataColumn("fPowerInput", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPowerInput)
            Me.columnfInterpolation = New Global.System.Data.DataColumn("fInterpolation", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolation)
            Me.columnfSpecificationURL = New Global.System.Data.DataColumn("fSpecificationURL", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpecificationURL)
            Me.columnfErPFanType = New Global.System.Data.DataColumn("fErPFanType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfErPFanType)
            Me.columnfFanGroup = New Global.System.Data.DataColumn("fFanGroup", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroup)
            Me.columnfVAV = New Global.System.Data.DataColumn("fVAV", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfVAV)
            Me.columnfCAV = New Global.System.Data.DataColumn("fCAV", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCAV)
            Me.columnfCAP = New Global.System.Data.DataColumn("fCAP", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCAP)
            Me.columnPROFILE = New Global.System.Data.DataColumn("PROFILE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPROFILE)
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnfFanGroupId = New Global.System.Data.DataColumn("fFanGroupId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFanGroupId)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.columnfInterpolationStep = New Global.System.Data.DataColumn("fInterpolationStep", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolationStep)
            Me.columnfInterpolationUnit = New Global.System.Data.DataColumn("fInterpolationUnit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolationUnit)
            Me.columnfSpecificationURL_PT = New Global.System.Data.DataColumn("fSpecificationURL_PT", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpecificationURL_PT)
            Me.columnfInterpolationTitle = New Global.System.Data.DataColumn("fInterpolationTitle", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfInterpolationTitle)
            Me.columnfRTControl = New Global.System.Data.DataColumn("fRTControl", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfRTControl)
            Me.columnfFanId.MaxLength = 255
            Me.columnfCurveSetId.MaxLength = 255
            Me.columnfOutput.MaxLength = 50
            Me.columnfFanSize.MaxLength = 10
            Me.columnfPhase.DefaultValue = CType(0,Integer)
            Me.columnfMinimumSpeed.DefaultValue = CType(0,Integer)
            Me.columnfMaximumSpeed.DefaultValue = CType(0,Integer)
            Me.columnfSmokeSpillID.MaxLength = 255
            Me.columnfInstallationTypeId.DefaultValue = "NONE"
            Me.columnfInstallationTypeId.MaxLength = 255
            Me.columnfMotorDriveId.MaxLength = 255
            Me.columnfSoundSpectrumId.MaxLength = 255
            Me.columnfMotorID.MaxLength = 255
            Me.columnfDimensionID.MaxLength = 255
            Me.columnfSpecificationURL.DefaultValue = ""
            Me.columnfSpecificationURL.MaxLength = 255
            Me.columnfFanGroup.MaxLength = 536870910
            Me.columnPROFILE.MaxLength = 255
            Me.columnfFanGroupId.MaxLength = 255
            Me.columnfActionedBy.MaxLength = 10
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtFanSelectionRow() As tFanSelectionRow
            Return CType(Me.NewRow,tFanSelectionRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tFanSelectionRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tFanSelectionRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.tFanSelectionRowChangedEvent) Is Nothing) Then
                RaiseEvent tFanSelectionRowChanged(Me, New tFanSelectionRowChangeEvent(CType(e.Row,tFanSelectionRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.tFanSelectionRowChangingEvent) Is Nothing) Then
                RaiseEvent tFanSelectionRowChanging(Me, New tFanSelectionRowChangeEvent(CType(e.Row,tFanSelectionRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.tFanSelectionRowDeletedEvent) Is Nothing) Then
                RaiseEvent tFanSelectionRowDeleted(Me, New tFanSelectionRowChangeEvent(CType(e.Row,tFanSelectionRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.tFanSelectionRowDeletingEvent) Is Nothing) Then
                RaiseEvent tFanSelectionRowDeleting(Me, New tFanSelectionRowChangeEvent(CType(e.Row,tFanSelectionRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovetFanSelectionRow(ByVal row As tFanSelectionRow)
            Me.Rows.Remove(row)
        End Sub
        
    End Class
    
End Class
