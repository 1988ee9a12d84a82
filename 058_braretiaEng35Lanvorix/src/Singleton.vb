Imports System.Collections.ObjectModel
Imports SC = SpreadsheetGear

Friend Class Singleton
    Private Shared instance As Singleton = Nothing
    Private Shared ReadOnly mylock As Object = New Object()

    Public Shared Function GetInstance() As Singleton
        SyncLock mylock
            If instance Is Nothing Then
                instance = New Singleton()
            End If
        End SyncLock
        Return instance
    End Function

    Public Sub Shutdown()
        Me.Col = Nothing
        GC.Collect()
    End Sub

    Private Sub New()
    End Sub

    Public ReadOnly Property GValues As Microsoft.VisualBasic.Collection
        Get
            Return Me.mGValues
        End Get
    End Property
    Private ReadOnly mGValues As New Microsoft.VisualBasic.Collection '' zur Nutzung der globalen Variable
    Default Public Property GValue(ByVal sName As String, Optional ByVal oValue As Object = Nothing) As Object
        Set(ByVal value As Object)
            If mGValues.Contains(sName) Then
                mGValues.Remove(sName)
            End If
            mGValues.Add(value, sName)
        End Set
        Get
            Dim oReturn As Object = oValue
            If mGValues.Contains(sName) Then oReturn = mGValues.Item(sName)
            Return oReturn
        End Get
    End Property

    Public DataPath As String = ""  ''Pfad der Datendateien
    Public CustomerID As String = "" 'Kundenname
    Public Zone As String = "" 'Kunde Preiszone
    Public TZFactor As Double = 0.00 '' Kunde Preisfaktor Zone
    Public Expert As Integer = 0  ''  Marktgewinnspanneneinsatz 00 = für Privatkunden ausgeblendet , 11= für alle einblenden
    Public Rebate As String = "" ''  security string nur für intern nutzung
    Public Agent As Double = 0.0 ''  Rabattstrafe
    Public PrsPwd As String = "" ''  Preiszugriffsdaten
    Public DBUser As String = ""
    Public DBPwd As String = ""
    Public Results As Integer = 0 ''  Ergebnisanzahl
    Public Col As Microsoft.VisualBasic.Collection = Nothing '' Sammelvariable für Inputdaten
    Public RebPT As Double() = New Double(9) {} ''  Rabatt jeder Preisart (4 Preise) Haustechnik
    Public RebGS As Double() = New Double(9) {} ''  Rabatt jeder Preisart (4 Preise) Gewerbe
    Public RebRT As Double() = New Double(9) {} ''  Rabatt jeder Preisart (4 Preise) (RT)
    Public ExchangerType As String = "" ''  Austauschertype
    Public SystemMessage As String = "" ''  Message System
    Public InternMode As Integer = 0 ''   0= extern 1=intern
    Public VersionExternal As String = "" ''  Version extern/ für Kunden
    Public VersionInternal As String = "" ''  Version intern /im Haus
    Public DebugModePT As Integer = 0 ''  Protokollmodus Haustechnik 0 = aus, 1= ein/ öffnet die Protokolldatei
    Public DebugModeRT As Integer = 0 ''  Protokollmodus (RT)
    Public DebugModeGS As Integer = 0 ''  Protokollmodus Gewerbe
    Public DebugFilePT As String = "" ''  Pfad der Protokolldatei
    Public DebugFileRT As String = "" ''  Pfad der Protokolldatei
    Public DebugFileGS As String = "" ''  Pfad der Protokolldatei

    Public PTDataTable As System.Data.DataTable = Nothing '' Dokumentationstabelle je Heizregister (PT)
    Public RTDataTable As System.Data.DataTable = Nothing '' Dokumentationstabelle je Heizregister (RT)
    Public GSDataTable As System.Data.DataTable = Nothing '' Dokumentationstabelle je Heizregister (GS)

    Public PTCalcTable As System.Data.DataTable = Nothing '' Berechnungstabelle je Heizregister (PT)
    Public RTCalcTable As System.Data.DataTable = Nothing '' Berechnungstabelle je Heizregister (RT)
    Public GSCalcTable As System.Data.DataTable = Nothing '' Berechnungstabelle je Heizregister (GS)

    Public PTParam As Dictionary(Of String, Object) = Nothing ''Parameter vorbelegung (je Kunde)
    Public RTParam As Dictionary(Of String, Object) = Nothing ''Parameter vorbelegung (je Kunde)
    Public GSParam As Dictionary(Of String, Object) = Nothing ''Parameter vorbelegung (je Kunde)

    Public PTPrice As SC.IWorksheet = Nothing
    Public GSPrice As SC.IWorksheet = Nothing
    Public RTPrice As SC.IWorksheet = Nothing
End Class
