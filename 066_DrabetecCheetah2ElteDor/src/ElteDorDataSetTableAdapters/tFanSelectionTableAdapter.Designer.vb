Namespace ElteDorDataSetTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to retrieve and save data.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterDesigner, Microsoft.VSDesigner"& _ 
        ", Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class tFanSelectionTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Global.Mono.Data.Sqlite.SqliteDataAdapter
        
        Private _connection As Global.Mono.Data.Sqlite.SqliteConnection
        
        Private _transaction As Global.Mono.Data.Sqlite.SqliteTransaction
        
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
                If (Not (Me.Adapter.InsertCommand) Is Nothing) Then
                    Me.Adapter.InsertCommand.Connection = value
                End If
                If (Not (Me.Adapter.DeleteCommand) Is Nothing) Then
                    Me.Adapter.DeleteCommand.Connection = value
                End If
                If (Not (Me.Adapter.UpdateCommand) Is Nothing) Then
                    Me.Adapter.UpdateCommand.Connection = value
                End If
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.Mono.Data.Sqlite.SqliteCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Property Transaction() As Global.Mono.Data.Sqlite.SqliteTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.DeleteCommand) Is Nothing)) Then
                    Me.Adapter.DeleteCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.InsertCommand) Is Nothing)) Then
                    Me.Adapter.InsertCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.UpdateCommand) Is Nothing)) Then
                    Me.Adapter.UpdateCommand.Transaction = Me._transaction
                End If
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
            tableMapping.DataSetTable = "tFanSelection"
            tableMapping.ColumnMappings.Add("fFanId", "fFanId")
            tableMapping.ColumnMappings.Add("fCurveSetId", "fCurveSetId")
            tableMapping.ColumnMappings.Add("fOutput", "fOutput")
            tableMapping.ColumnMappings.Add("fFanSize", "fFanSize")
            tableMapping.ColumnMappings.Add("fFanDiameter", "fFanDiameter")
            tableMapping.ColumnMappings.Add("fInletArea", "fInletArea")
            tableMapping.ColumnMappings.Add("fOutletArea", "fOutletArea")
            tableMapping.ColumnMappings.Add("fPhase", "fPhase")
            tableMapping.ColumnMappings.Add("fHz", "fHz")
            tableMapping.ColumnMappings.Add("fPoles", "fPoles")
            tableMapping.ColumnMappings.Add("fSpeed", "fSpeed")
            tableMapping.ColumnMappings.Add("fMinimumTemperature", "fMinimumTemperature")
            tableMapping.ColumnMappings.Add("fMaximumTemperature", "fMaximumTemperature")
            tableMapping.ColumnMappings.Add("fMinimumSpeed", "fMinimumSpeed")
            tableMapping.ColumnMappings.Add("fMaximumSpeed", "fMaximumSpeed")
            tableMapping.ColumnMappings.Add("fSmokeSpillID", "fSmokeSpillID")
            tableMapping.ColumnMappings.Add("fInstallationTypeId", "fInstallationTypeId")
            tableMapping.ColumnMappings.Add("fMotorDriveId", "fMotorDriveId")
            tableMapping.ColumnMappings.Add("fSoundSpectrumId", "fSoundSpectrumId")
            tableMapping.ColumnMappings.Add("fCurveStart", "fCurveStart")
            tableMapping.ColumnMappings.Add("fCurveEnd", "fCurveEnd")
            tableMapping.ColumnMappings.Add("fMotorID", "fMotorID")
            tableMapping.ColumnMappings.Add("fDimensionID", "fDimensionID")
            tableMapping.ColumnMappings.Add("fPowerInput", "fPowerInput")
            tableMapping.ColumnMappings.Add("fInterpolation", "fInterpolation")
            tableMapping.ColumnMappings.Add("fSpecificationURL", "fSpecificationURL")
            tableMapping.ColumnMappings.Add("fErPFanType", "fErPFanType")
            tableMapping.ColumnMappings.Add("fFanGroup", "fFanGroup")
            tableMapping.ColumnMappings.Add("fVAV", "fVAV")
            tableMapping.ColumnMappings.Add("fCAV", "fCAV")
            tableMapping.ColumnMappings.Add("fCAP", "fCAP")
            tableMapping.ColumnMappings.Add("PROFILE", "PROFILE")
            tableMapping.ColumnMappings.Add("COMPILE", "COMPILE")
            tableMapping.ColumnMappings.Add("fFanGroupId", "fFanGroupId")
            tableMapping.ColumnMappings.Add("fActionedBy", "fActionedBy")
            tableMapping.ColumnMappings.Add("fActionedDate", "fActionedDate")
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
            Me._commandCollection = New Global.Mono.Data.Sqlite.SqliteCommand(0) {}
            Me._commandCollection(0) = New Global.Mono.Data.Sqlite.SqliteCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT        tHeader.PROFILE, tHeader.COMPILE, tHeader.fFanId, tHeader.fCurv"& _ 
                "eSetId, tHeader.fOutput, tHeader.fFanGroupId, tHeader.fFanSize, tHeader.fFanDiame"& _ 
                "ter, tHeader.fInletArea, tHeader.fOutletArea, tHeader.fPhase, "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"                         tHeader.fHz, tHead"& _ 
                "er.fPoles, tHeader.fSpeed, tHeader.fMinimumTemperature, tHeader.fMaximumTemperatu"& _ 
                "re, tHeader.fMinimumSpeed, tHeader.fMaximumSpeed, tHeader.fSmokeSpillID, "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"                         t"& _ 
                "Header.fInstallationTypeId, tHeader.fMotorDriveId, tHeader.fSoundSpectrumId, tHea"& _ 
                "der.fCurveStart, tHeader.fCurveEnd, tHeader.fActionedBy, tHeader.fActionedDate, "& _ 
                "tHeader.fMotorID, tHeader.fDimensionID, "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"                         tFanGroups.PROFILE AS Ex"& _ 
                "pr1, tFanGroups.COMPILE AS Expr2, tFanGroups.fFanGroup, tFanGroups.fSpecification"& _ 
                "URL, tFanGroups.fInterpolation, tFanGroups.fPowerInput, tFanGroups.fVAV, tFanGrou"& _ 
                "ps.fCAV, "&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"                         tFanGroups.fCAP, tFanGroups.fErPFanType, tFanGroups.fActionedBy AS Expr4,"& _ 
                " tFanGroups.fActionedDate AS Expr5, tFanGroups.fFanGroupId AS Expr3"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"FROM            "& _ 
                "(tHeader INNER JOIN"&Global.Microsoft.VisualBasic.ChrW(13)&Global.Microsoft.VisualBasic.ChrW(10)&"                         tFanGroups ON tHeader.fFanGroupId = tFanGroups.fFanGroupId"& _ 
                ")"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function Fill(ByVal dataTable As ElteDorDataSet.tFanSelectionDataTable) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], true)>  _
        Public Overloads Overridable Function GetData() As ElteDorDataSet.tFanSelectionDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            Dim dataTable As ElteDorDataSet.tFanSelectionDataTable = New ElteDorDataSet.tFanSelectionDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
    End Class
    
End Namespace
