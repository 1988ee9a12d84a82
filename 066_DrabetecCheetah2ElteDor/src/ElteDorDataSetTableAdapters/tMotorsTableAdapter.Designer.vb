' TableAdapter of tMotors, on the SQLite fan database (Mono.Data.Sqlite; My.Settings.ElteDorConnectionString).
' Its queries were lost with the DataSet designer file and are written again here; values go in as parameters.
Namespace ElteDorDataSetTableAdapters
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class tMotorsTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Global.Mono.Data.Sqlite.SqliteDataAdapter
        
        Private _connection As Global.Mono.Data.Sqlite.SqliteConnection
        
        Private _commandCollection() As Global.Mono.Data.Sqlite.SqliteCommand
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Friend ReadOnly Property Adapter() As Global.Mono.Data.Sqlite.SqliteDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Property Connection() As Global.Mono.Data.Sqlite.SqliteConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        Me.CommandCollection(i).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected ReadOnly Property CommandCollection() As Global.Mono.Data.Sqlite.SqliteCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitAdapter()
            Me._adapter = New Global.Mono.Data.Sqlite.SqliteDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "tMotors"
            tableMapping.ColumnMappings.Add("fMotorID", "fMotorID")
            tableMapping.ColumnMappings.Add("fFrame", "fFrame")
            tableMapping.ColumnMappings.Add("fSize", "fSize")
            tableMapping.ColumnMappings.Add("fWatts1", "fWatts1")
            tableMapping.ColumnMappings.Add("fWatts2", "fWatts2")
            tableMapping.ColumnMappings.Add("fSpeed1", "fSpeed1")
            tableMapping.ColumnMappings.Add("fSpeed2", "fSpeed2")
            tableMapping.ColumnMappings.Add("fHz", "fHz")
            tableMapping.ColumnMappings.Add("fPhase", "fPhase")
            tableMapping.ColumnMappings.Add("fMinVoltage", "fMinVoltage")
            tableMapping.ColumnMappings.Add("fMaxVoltage", "fMaxVoltage")
            tableMapping.ColumnMappings.Add("fPole1", "fPole1")
            tableMapping.ColumnMappings.Add("fPole2", "fPole2")
            tableMapping.ColumnMappings.Add("fFLC1", "fFLC1")
            tableMapping.ColumnMappings.Add("fFLC2", "fFLC2")
            tableMapping.ColumnMappings.Add("fEfficiency_25", "fEfficiency_25")
            tableMapping.ColumnMappings.Add("fEfficiency_50", "fEfficiency_50")
            tableMapping.ColumnMappings.Add("fEfficiency_75", "fEfficiency_75")
            tableMapping.ColumnMappings.Add("fEfficiency_100", "fEfficiency_100")
            tableMapping.ColumnMappings.Add("fMotorEnclosureId", "fMotorEnclosureId")
            tableMapping.ColumnMappings.Add("fWinding", "fWinding")
            tableMapping.ColumnMappings.Add("fStartType", "fStartType")
            tableMapping.ColumnMappings.Add("fActionedBy", "fActionedBy")
            tableMapping.ColumnMappings.Add("fActionedDate", "fActionedDate")
            tableMapping.ColumnMappings.Add("fCRMCode", "fCRMCode")
            tableMapping.ColumnMappings.Add("Fprice", "Fprice")
            tableMapping.ColumnMappings.Add("fFACode", "fFACode")
            tableMapping.ColumnMappings.Add("fFAPrice", "fFAPrice")
            tableMapping.ColumnMappings.Add("COMPILE", "COMPILE")
            tableMapping.ColumnMappings.Add("PROFILE", "PROFILE")
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitConnection()
            Me._connection = New Global.Mono.Data.Sqlite.SqliteConnection()
            Me._connection.ConnectionString = Global.Drabetec.Cheetah2.ElteDor.My.MySettings.Default.ElteDorConnectionString
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.Mono.Data.Sqlite.SqliteCommand(7) {}
            Me._commandCollection(0) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fWatts1 >= @LoadedPower) AND (fMotorID = @fMotorID) AND (fPole1 = @fPole1) ORDER BY fWatts1"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@LoadedPower", Global.System.Data.DbType.Double))
            Me._commandCollection(0).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(0).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fPole1", Global.System.Data.DbType.Int32))
            Me._commandCollection(1) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fWatts1 >= @LoadedPower) AND (fMotorID = @fMotorID) AND (fPole1 = @fPole1) AND (fPole2 > 0) ORDER BY fWatts1"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@LoadedPower", Global.System.Data.DbType.Double))
            Me._commandCollection(1).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(1).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fPole1", Global.System.Data.DbType.Int32))
            Me._commandCollection(2) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fMotorID = @fMotorID) AND (fPole1 = @fPole1) ORDER BY fWatts1"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(2).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fPole1", Global.System.Data.DbType.Int32))
            Me._commandCollection(3) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(3).Connection = Me.Connection
            Me._commandCollection(3).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fMotorID = @fMotorID) AND (fPole1 = @fPole1) AND (fPole2 > 0) ORDER BY fWatts1"
            Me._commandCollection(3).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(3).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(3).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fPole1", Global.System.Data.DbType.Int32))
            Me._commandCollection(4) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(4).Connection = Me.Connection
            Me._commandCollection(4).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fMotorID = @fMotorID) AND (fWatts1 >= @LoadedPower) ORDER BY fWatts1"
            Me._commandCollection(4).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(4).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(4).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@LoadedPower", Global.System.Data.DbType.Double))
            Me._commandCollection(5) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(5).Connection = Me.Connection
            Me._commandCollection(5).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fMotorID = @fMotorID) AND (fWatts1 >= @LoadedPower) AND (fPole2 > 0) ORDER BY fWatts1"
            Me._commandCollection(5).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(5).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(5).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@LoadedPower", Global.System.Data.DbType.Double))
            Me._commandCollection(6) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(6).Connection = Me.Connection
            Me._commandCollection(6).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fMotorID = @fMotorID) ORDER BY fWatts1"
            Me._commandCollection(6).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(6).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
            Me._commandCollection(7) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(7).Connection = Me.Connection
            Me._commandCollection(7).CommandText = "SELECT fMotorID, fFrame, fSize, fWatts1, fWatts2, fSpeed1, fSpeed2, fHz, fPhase, fMinVoltage, fMaxVoltage, fPole1, fPole2, fFLC1, fFLC2, fEfficiency_25, fEfficiency_50, fEfficiency_75, fEfficiency_100, fMotorEnclosureId, fWinding, fStartType, fActionedBy, fActionedDate, fCRMCode, Fprice, fFACode, fFAPrice, COMPILE, PROFILE FROM tMotors WHERE (fMotorID = @fMotorID) AND (fPole2 > 0) ORDER BY fWatts1"
            Me._commandCollection(7).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(7).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fMotorID", Global.System.Data.DbType.String))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByDirectMotorSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal LoadedPower As Double, ByVal fMotorID As String, ByVal fPole1 As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(LoadedPower,Double)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(fMotorID,String)
            End If
            Me.Adapter.SelectCommand.Parameters(2).Value = CType(fPole1,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByDirectMotor2SpeedSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal LoadedPower As Double, ByVal fMotorID As String, ByVal fPole1 As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(LoadedPower,Double)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(fMotorID,String)
            End If
            Me.Adapter.SelectCommand.Parameters(2).Value = CType(fPole1,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByDirectNoRatingMotorSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal fMotorID As String, ByVal fPole1 As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fMotorID,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(fPole1,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByDirectNoRatingMotor2SpeedSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal fMotorID As String, ByVal fPole1 As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(3)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fMotorID,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(fPole1,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByBeltMotorSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal fMotorID As String, ByVal LoadedPower As Double) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(4)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fMotorID,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(LoadedPower,Double)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByBeltMotor2SpeedSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal fMotorID As String, ByVal LoadedPower As Double) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(5)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fMotorID,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(LoadedPower,Double)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByBeltNoRatingMotorSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal fMotorID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(6)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fMotorID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByBeltNoRatingMotor2SpeedSelection(ByVal dataTable As ElteDorDataSet.tMotorsDataTable, ByVal fMotorID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(7)
            If (fMotorID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fMotorID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
    End Class
    
End Namespace
