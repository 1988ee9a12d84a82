' TableAdapter of tSoundSpectrum, on the SQLite fan database (Mono.Data.Sqlite; My.Settings.ElteDorConnectionString).
' Its queries were lost with the DataSet designer file and are written again here; values go in as parameters.
Namespace ElteDorDataSetTableAdapters
    
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class tSoundSpectrumTableAdapter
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
            tableMapping.DataSetTable = "tSoundSpectrum"
            tableMapping.ColumnMappings.Add("COMPILE", "COMPILE")
            tableMapping.ColumnMappings.Add("fSoundSpectrumId", "fSoundSpectrumId")
            tableMapping.ColumnMappings.Add("fCurveId", "fCurveId")
            tableMapping.ColumnMappings.Add("fRPM", "fRPM")
            tableMapping.ColumnMappings.Add("fHz", "fHz")
            tableMapping.ColumnMappings.Add("fPressureDistance", "fPressureDistance")
            tableMapping.ColumnMappings.Add("f63Hz", "f63Hz")
            tableMapping.ColumnMappings.Add("f125Hz", "f125Hz")
            tableMapping.ColumnMappings.Add("f250Hz", "f250Hz")
            tableMapping.ColumnMappings.Add("f500Hz", "f500Hz")
            tableMapping.ColumnMappings.Add("f1000Hz", "f1000Hz")
            tableMapping.ColumnMappings.Add("f2000Hz", "f2000Hz")
            tableMapping.ColumnMappings.Add("f4000Hz", "f4000Hz")
            tableMapping.ColumnMappings.Add("f8000Hz", "f8000Hz")
            tableMapping.ColumnMappings.Add("fOverall", "fOverall")
            tableMapping.ColumnMappings.Add("fActionedBy", "fActionedBy")
            tableMapping.ColumnMappings.Add("fActionedDate", "fActionedDate")
            tableMapping.ColumnMappings.Add("fDirectivityConstant", "fDirectivityConstant")
            tableMapping.ColumnMappings.Add("fSpectrumUnit", "fSpectrumUnit")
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
            Me._commandCollection = New Global.Mono.Data.Sqlite.SqliteCommand(2) {}
            Me._commandCollection(0) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT COMPILE, fSoundSpectrumId, fCurveId, fRPM, fHz, fPressureDistance, f63Hz, f125Hz, f250Hz, f500Hz, f1000Hz, f2000Hz, f4000Hz, f8000Hz, fOverall, fActionedBy, fActionedDate, fDirectivityConstant, fSpectrumUnit, PROFILE FROM tSoundSpectrum WHERE (fSoundSpectrumId = @fSoundSpectrumId) AND (fCurveId >= @fCurveId) ORDER BY fCurveId"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fSoundSpectrumId", Global.System.Data.DbType.String))
            Me._commandCollection(0).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fCurveId", Global.System.Data.DbType.Double))
            Me._commandCollection(1) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT COMPILE, fSoundSpectrumId, fCurveId, fRPM, fHz, fPressureDistance, f63Hz, f125Hz, f250Hz, f500Hz, f1000Hz, f2000Hz, f4000Hz, f8000Hz, fOverall, fActionedBy, fActionedDate, fDirectivityConstant, fSpectrumUnit, PROFILE FROM tSoundSpectrum WHERE (fSoundSpectrumId = @fSoundSpectrumId) AND (fCurveId <= @fCurveId) ORDER BY fCurveId DESC"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fSoundSpectrumId", Global.System.Data.DbType.String))
            Me._commandCollection(1).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fCurveId", Global.System.Data.DbType.Double))
            Me._commandCollection(2) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "SELECT COMPILE, fSoundSpectrumId, fCurveId, fRPM, fHz, fPressureDistance, f63Hz, f125Hz, f250Hz, f500Hz, f1000Hz, f2000Hz, f4000Hz, f8000Hz, fOverall, fActionedBy, fActionedDate, fDirectivityConstant, fSpectrumUnit, PROFILE FROM tSoundSpectrum WHERE (fSoundSpectrumId = @fSoundSpectrumId) ORDER BY ABS(fRPM - @fRPM), fCurveId"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fSoundSpectrumId", Global.System.Data.DbType.String))
            Me._commandCollection(2).Parameters.Add(New Global.Mono.Data.Sqlite.SqliteParameter("@fRPM", Global.System.Data.DbType.Decimal))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByCurveIdAbove(ByVal dataTable As ElteDorDataSet.tSoundSpectrumDataTable, ByVal fSoundSpectrumId As String, ByVal fCurveId As Double) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (fSoundSpectrumId Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fSoundSpectrumId,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(fCurveId,Double)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByCurveIdBelow(ByVal dataTable As ElteDorDataSet.tSoundSpectrumDataTable, ByVal fSoundSpectrumId As String, ByVal fCurveId As Double) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            If (fSoundSpectrumId Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fSoundSpectrumId,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(fCurveId,Double)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Overridable Function FillByNearestSpeed(ByVal dataTable As ElteDorDataSet.tSoundSpectrumDataTable, ByVal fSoundSpectrumId As String, ByVal fRPM As Decimal) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (fSoundSpectrumId Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(fSoundSpectrumId,String)
            End If
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(fRPM,Decimal)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
    End Class
    
End Namespace
