' Holds the state of a Windows Forms window for selecting fans: designer-created controls, a
' Selection object whose events the form can handle, the selection input and the result list, and
' localized message and list texts. Each LangText field pairs a key that matches its field name
' with an English text. Public flags record whether a second duty point exists or was added and
' whether RT was handled. Dispose releases the designer components before the base form.
Imports System.Resources
Imports System.ComponentModel
Imports Drabetec.Cheetah2.SelectionInformation.FilterCriteria
Imports Drabetec.Cheetah2.ElteDor
Imports Drabetec.Cheetah2.FileSystemCalls
Imports Drabetec.Cheetah2.SelectionInformation
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.Settings
Imports Drabetec.Cheetah2.Tools
Imports System.ServiceModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFanSelection
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause for these controls attach to their events,
    ''' and Friend exposes them to the rest of the assembly.
    ''' </summary>
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents colDuty As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colProductNumber As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents cmbSmokeVenting As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbSpeedControl As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnAccessories As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents cmbPressureType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents grpConditions As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtReference As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents colERP As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents ContextMenuStripGrid As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowErPDebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbSelectionMethod As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkVariableDrive As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tabDutyPoint1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tabDutyPoint2 As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' Table adapter from the typed dataset dsLanguages, created with the other designer
    ''' components.
    ''' </summary>
    Friend WithEvents GetLanguagesTableAdapter1 As Global.FanSelector.dsLanguagesTableAdapters.GetLanguagesTableAdapter
    ''' <summary>
    ''' The fields ending in 2 repeat the volume and pressure inputs, each with its unit lookup, for
    ''' a second set of values.
    ''' </summary>
    Friend WithEvents calVolume2 As DevExpress.XtraEditors.CalcEdit
    Friend WithEvents cmbPressureUnit2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbVolumeUnit2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblVolume2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPressure2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents calPressure2 As DevExpress.XtraEditors.CalcEdit
    Friend WithEvents bbiImportPerrenoud As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnToggleMinMax As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents colActualConsumptionMin As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colActualConsumptionMax As DevExpress.XtraTreeList.Columns.TreeListColumn

    ''' <summary>
    ''' Created together with the form, so each form instance owns one Selection, and WithEvents
    ''' lets the form handle the events it raises.
    ''' </summary>
    Private WithEvents ElteDor As New Selection
    ''' <summary>
    ''' Holds the input for a selection and starts as a fresh, empty instance for each form.
    ''' </summary>
    Private SelectionInformation As New ElteDorSelectionInformation()
    ''' <summary>
    ''' Starts as an empty list, so code can read Count before any selection has run.
    ''' </summary>
    Private ResultInformation As New List(Of Drabetec.Cheetah2.SelectionInformation.ResultInformation)

    'Here we store the selected fan groups
    Public FanGroups As New ArrayList
    'This boolean is used to stop the writing of the results while the selection is still processing.
    Private CancelSelection As Boolean
    'These language texts are used in message boxes and lists instead of fixed strings.
    Public dlgNoResultsFound As New LangText("dlgNoResultsFound", "Unable to find a solution to your requested criteria.")
    Public dlgPleaseCheckDuty As New LangText("dlgPleaseCheckDuty", "Please check your duty.")
    Public dlgPleaseCheckTemperature As New LangText("dlgPleaseCheckTemperature", "Please check your operating temperature.")
    Public dlgPleaseCheckAltitude As New LangText("dlgPleaseCheckAltitude", "Please check your operating altitude.")
    Public dlgPleaseCheckServiceFactor As New LangText("dlgPleaseCheckServiceFactor", "Please check your service factor.")
    ''' <summary>
    ''' List entry text meaning no restriction, beside the phase and voltage entries below.
    ''' </summary>
    Public dlgAny As New LangText("dlgAny", "Any")
    Public dlg1Phase As New LangText("dlg1Phase", "1 Phase")
    Public dlg3Phase As New LangText("dlg3Phase", "3 Phase")
    Public dlg230Volt As New LangText("dlg230Volt", "230 Volt")
    Public dlg400Volt As New LangText("dlg400Volt", "400 Volt")
    Public langPressureTypeStatic As New LangText("langPressureTypeStatic", "static")
    Public langPressureTypeTotal As New LangText("langPressureTypeTotal", "total")
    Public langVariableDrive As New LangText("langVariableDrive", "Variable Drive")

    ''' <summary>
    ''' Two captions for the same point: one under the NoRt key and one under the Rt key.
    ''' </summary>
    Public langMaxPointNoRt As New LangText("langMaxPointNoRt", "Duty Point")
    Public langMaxPointRt As New LangText("langMaxPointRt", "Max Point")

    ''' <summary>
    ''' All three flags start as False and are Public, so code outside the form can read and set
    ''' them.
    ''' </summary>
    Public hasSecondDutyPoint As Boolean = False
    ''' <summary>
    ''' Created with the form, so it is not Nothing before any accessories are chosen.
    ''' </summary>
    Private _SelectedFeatures As New Accessories()

    Public secondPointAdded As Boolean = False

    Public RTHandled As Boolean = False

    ''' <summary>
    ''' The controls declared above stay Nothing until InitializeComponent creates them, so no code
    ''' may use them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the components
        ' throws.
        Try
            ' components stays Nothing when no designer component was registered, so it is checked
            ' before Dispose, and only during an explicit dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
