Option Strict Off
Option Explicit On

Partial Public Class ElteDorDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tMotorsDataTable
        Inherits Global.System.Data.TypedTableBase(Of tMotorsRow)
        
        Private columnfMotorID As Global.System.Data.DataColumn
        
        Private columnfFrame As Global.System.Data.DataColumn
        
        Private columnfSize As Global.System.Data.DataColumn
        
        Private columnfWatts1 As Global.System.Data.DataColumn
        
        Private columnfWatts2 As Global.System.Data.DataColumn
        
        Private columnfSpeed1 As Global.System.Data.DataColumn
        
        Private columnfSpeed2 As Global.System.Data.DataColumn
        
        Private columnfHz As Global.System.Data.DataColumn
        
        Private columnfPhase As Global.System.Data.DataColumn
        
        Private columnfMinVoltage As Global.System.Data.DataColumn
        
        Private columnfMaxVoltage As Global.System.Data.DataColumn
        
        Private columnfPole1 As Global.System.Data.DataColumn
        
        Private columnfPole2 As Global.System.Data.DataColumn
        
        Private columnfFLC1 As Global.System.Data.DataColumn
        
        Private columnfFLC2 As Global.System.Data.DataColumn
        
        Private columnfEfficiency_25 As Global.System.Data.DataColumn
        
        Private columnfEfficiency_50 As Global.System.Data.DataColumn
        
        Private columnfEfficiency_75 As Global.System.Data.DataColumn
        
        Private columnfEfficiency_100 As Global.System.Data.DataColumn
        
        Private columnfMotorEnclosureId As Global.System.Data.DataColumn
        
        Private columnfWinding As Global.System.Data.DataColumn
        
        Private columnfStartType As Global.System.Data.DataColumn
        
        Private columnfActionedBy As Global.System.Data.DataColumn
        
        Private columnfActionedDate As Global.System.Data.DataColumn
        
        Private columnfCRMCode As Global.System.Data.DataColumn
        
        Private columnFprice As Global.System.Data.DataColumn
        
        Private columnfFACode As Global.System.Data.DataColumn
        
        Private columnfFAPrice As Global.System.Data.DataColumn
        
        Private columnCOMPILE As Global.System.Data.DataColumn
        
        Private columnPROFILE As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tMotors"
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
        Public ReadOnly Property fMotorIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMotorID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFrameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFrame
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSize
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fWatts1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfWatts1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fWatts2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfWatts2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSpeed1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSpeed1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fSpeed2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfSpeed2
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
        Public ReadOnly Property fPhaseColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfPhase
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMinVoltageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMinVoltage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMaxVoltageColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMaxVoltage
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fPole1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfPole1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fPole2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfPole2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFLC1Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFLC1
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFLC2Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFLC2
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fEfficiency_25Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfEfficiency_25
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fEfficiency_50Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfEfficiency_50
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fEfficiency_75Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfEfficiency_75
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fEfficiency_100Column() As Global.System.Data.DataColumn
            Get
                Return Me.columnfEfficiency_100
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fMotorEnclosureIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfMotorEnclosureId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fWindingColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfWinding
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fStartTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfStartType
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
        Public ReadOnly Property fCRMCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfCRMCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property FpriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnFprice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFACodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFACode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property fFAPriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfFAPrice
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
        Public ReadOnly Property PROFILEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPROFILE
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As tMotorsRow
            Get
                Return CType(Me.Rows(index),tMotorsRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tMotorsRowChanging As tMotorsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tMotorsRowChanged As tMotorsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tMotorsRowDeleting As tMotorsRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event tMotorsRowDeleted As tMotorsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddtMotorsRow(ByVal row As tMotorsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddtMotorsRow(ByVal fMotorID As String, ByVal fFrame As String, ByVal fSize As Integer, ByVal fWatts1 As Integer, ByVal fWatts2 As Integer, ByVal fSpeed1 As Integer, ByVal fSpeed2 As Integer, ByVal fHz As Integer, ByVal fPhase As Integer, ByVal fMinVoltage As Integer, ByVal fMaxVoltage As Integer, ByVal fPole1 As Integer, ByVal fPole2 As Integer, ByVal fFLC1 As Double, ByVal fFLC2 As Double, ByVal fEfficiency_25 As Integer, ByVal fEfficiency_50 As Integer, ByVal fEfficiency_75 As Integer, ByVal fEfficiency_100 As Integer, ByVal fMotorEnclosureId As String, ByVal fWinding As String, ByVal fStartType As String, ByVal fActionedBy As String, ByVal fActionedDate As Date, ByVal fCRMCode As String, ByVal Fprice As Double, ByVal fFACode As String, ByVal fFAPrice As Double, ByVal COMPILE As Boolean, ByVal PROFILE As String) As tMotorsRow
            Dim rowtMotorsRow As tMotorsRow = CType(Me.NewRow,tMotorsRow)
            Dim columnValuesArray() As Object = New Object() {fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE}
            rowtMotorsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtMotorsRow)
            Return rowtMotorsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tMotorsDataTable = CType(MyBase.Clone,tMotorsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tMotorsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnfMotorID = MyBase.Columns("fMotorID")
            Me.columnfFrame = MyBase.Columns("fFrame")
            Me.columnfSize = MyBase.Columns("fSize")
            Me.columnfWatts1 = MyBase.Columns("fWatts1")
            Me.columnfWatts2 = MyBase.Columns("fWatts2")
            Me.columnfSpeed1 = MyBase.Columns("fSpeed1")
            Me.columnfSpeed2 = MyBase.Columns("fSpeed2")
            Me.columnfHz = MyBase.Columns("fHz")
            Me.columnfPhase = MyBase.Columns("fPhase")
            Me.columnfMinVoltage = MyBase.Columns("fMinVoltage")
            Me.columnfMaxVoltage = MyBase.Columns("fMaxVoltage")
            Me.columnfPole1 = MyBase.Columns("fPole1")
            Me.columnfPole2 = MyBase.Columns("fPole2")
            Me.columnfFLC1 = MyBase.Columns("fFLC1")
            Me.columnfFLC2 = MyBase.Columns("fFLC2")
            Me.columnfEfficiency_25 = MyBase.Columns("fEfficiency_25")
            Me.columnfEfficiency_50 = MyBase.Columns("fEfficiency_50")
            Me.columnfEfficiency_75 = MyBase.Columns("fEfficiency_75")
            Me.columnfEfficiency_100 = MyBase.Columns("fEfficiency_100")
            Me.columnfMotorEnclosureId = MyBase.Columns("fMotorEnclosureId")
            Me.columnfWinding = MyBase.Columns("fWinding")
            Me.columnfStartType = MyBase.Columns("fStartType")
            Me.columnfActionedBy = MyBase.Columns("fActionedBy")
            Me.columnfActionedDate = MyBase.Columns("fActionedDate")
            Me.columnfCRMCode = MyBase.Columns("fCRMCode")
            Me.columnFprice = MyBase.Columns("Fprice")
            Me.columnfFACode = MyBase.Columns("fFACode")
            Me.columnfFAPrice = MyBase.Columns("fFAPrice")
            Me.columnCOMPILE = MyBase.Columns("COMPILE")
            Me.columnPROFILE = MyBase.Columns("PROFILE")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnfMotorID = New Global.System.Data.DataColumn("fMotorID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMotorID)
            Me.columnfFrame = New Global.System.Data.DataColumn("fFrame", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFrame)
            Me.columnfSize = New Global.System.Data.DataColumn("fSize", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSize)
            Me.columnfWatts1 = New Global.System.Data.DataColumn("fWatts1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfWatts1)
            Me.columnfWatts2 = New Global.System.Data.DataColumn("fWatts2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfWatts2)
            Me.columnfSpeed1 = New Global.System.Data.DataColumn("fSpeed1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpeed1)
            Me.columnfSpeed2 = New Global.System.Data.DataColumn("fSpeed2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfSpeed2)
            Me.columnfHz = New Global.System.Data.DataColumn("fHz", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfHz)
            Me.columnfPhase = New Global.System.Data.DataColumn("fPhase", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPhase)
            Me.columnfMinVoltage = New Global.System.Data.DataColumn("fMinVoltage", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMinVoltage)
            Me.columnfMaxVoltage = New Global.System.Data.DataColumn("fMaxVoltage", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMaxVoltage)
            Me.columnfPole1 = New Global.System.Data.DataColumn("fPole1", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPole1)
            Me.columnfPole2 = New Global.System.Data.DataColumn("fPole2", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfPole2)
            Me.columnfFLC1 = New Global.System.Data.DataColumn("fFLC1", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFLC1)
            Me.columnfFLC2 = New Global.System.Data.DataColumn("fFLC2", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFLC2)
            Me.columnfEfficiency_25 = New Global.System.Data.DataColumn("fEfficiency_25", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfEfficiency_25)
            Me.columnfEfficiency_50 = New Global.System.Data.DataColumn("fEfficiency_50", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfEfficiency_50)
            Me.columnfEfficiency_75 = New Global.System.Data.DataColumn("fEfficiency_75", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfEfficiency_75)
            Me.columnfEfficiency_100 = New Global.System.Data.DataColumn("fEfficiency_100", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfEfficiency_100)
            Me.columnfMotorEnclosureId = New Global.System.Data.DataColumn("fMotorEnclosureId", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfMotorEnclosureId)
            Me.columnfWinding = New Global.System.Data.DataColumn("fWinding", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfWinding)
            Me.columnfStartType = New Global.System.Data.DataColumn("fStartType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfStartType)
            Me.columnfActionedBy = New Global.System.Data.DataColumn("fActionedBy", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedBy)
            Me.columnfActionedDate = New Global.System.Data.DataColumn("fActionedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfActionedDate)
            Me.columnfCRMCode = New Global.System.Data.DataColumn("fCRMCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfCRMCode)
            Me.columnFprice = New Global.System.Data.DataColumn("Fprice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFprice)
            Me.columnfFACode = New Global.System.Data.DataColumn("fFACode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFACode)
            Me.columnfFAPrice = New Global.System.Data.DataColumn("fFAPrice", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfFAPrice)
            Me.columnCOMPILE = New Global.System.Data.DataColumn("COMPILE", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCOMPILE)
            Me.columnPROFILE = New Global.System.Data.DataColumn("PROFILE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPROFILE)
            Me.columnfMotorID.MaxLength = 255
            Me.columnfMotorEnclosureId.MaxLength = 255
            Me.columnfWinding.MaxLength = 255
            Me.columnfStartType.MaxLength = 255
            Me.columnfActionedBy.MaxLength = 255
            Me.columnfCRMCode.MaxLength = 255
            Me.columnfFACode.MaxLength = 255
            Me.columnPROFILE.MaxLength = 255
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewtMotorsRow() As tMotorsRow
            Return CType(Me.NewRow,tMotorsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tMotorsRow(builder)
        End Function
        
    End Class
    
End Class
