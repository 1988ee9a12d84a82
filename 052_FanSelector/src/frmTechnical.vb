Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.ElteDor
Imports Drabetec.Cheetah2.Tools

Imports ZedGraph

Imports System.IO


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTechnical
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Each toolbar button is a BarButtonItem declared WithEvents, so handlers elsewhere in this
    ''' partial class can attach to it with Handles clauses. Assigning a new object to one of these
    ''' fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents btnCopyChart As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnCopyDrawing As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnCopyPerformancePoints As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnCopyDimensions As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnCopySpectrum As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' The labels come in caption and value pairs, such as lblRequestedDuty and
    ''' lblRequestedDutyValue. The name without the Value suffix is the caption, and the name with
    ''' it holds the displayed figure.
    ''' </summary>
    Friend WithEvents lblRequestedDuty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRequestedDutyValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblElectricalSupply As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStartType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMotorWinding As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMotorEnclosure As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSmokeVenting As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCurveCertification As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblElectricalSupplyValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblStartTypeValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMotorWindingValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMotorEnclosureValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSmokeVentingValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCurveCertificationValue As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Being Friend rather than Private, this button and the other controls can be reached by any
    ''' code in the same assembly, not only by this form.
    ''' </summary>
    Friend WithEvents btnCopyDrawingDXF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents lblERP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblERPValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblKFactorLoss As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblKFactorLossValue As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' lblDutyPoint2Title heads a second group of caption and value labels, all named with the
    ''' lblSecond prefix, laid out like the first duty point's labels.
    ''' </summary>
    Friend WithEvents lblDutyPoint2Title As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondReqDuty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondReqDutyValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondActDuty As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondActDutyValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondSfp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondSfpValue As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondActualConsumption As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSecondActualConsumptionValue As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' bbiExportRt uses the bbi prefix instead of btn, so search for both prefixes when looking for
    ''' every toolbar item.
    ''' </summary>
    Friend WithEvents bbiExportRt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents lblDutyPoint1 As DevExpress.XtraEditors.LabelControl

    ' Variables, Objects, Collections
    Public myFan As ElteDorFan

    ''' <summary>
    ''' loadingFan starts as False, because Boolean fields default to False when the form is
    ''' created.
    ''' </summary>
    Private loadingFan As Boolean

    ''' <summary>
    ''' Each LangText pairs a key with English text, and the key always repeats the field name. New
    ''' entries should follow the same pattern so the key and the field stay easy to match.
    ''' </summary>
    Public dlgTechCopied As New LangText("dlgTechCopied", "Technical Data copied to clipboard")
    ''' <summary>
    ''' These are the confirmation texts for the clipboard copy actions, one per kind of copied
    ''' content.
    ''' </summary>
    Public dlgPerfChtCopied As New LangText("dlgPerfChtCopied", "Performance Chart copied to clipboard")
    Public dlgDrawingCopied As New LangText("dlgDrawingCopied", "Drawing copied to clipboard")
    ''' <summary>
    ''' The DXF drawing has two texts, one for a successful copy and one for when the drawing cannot
    ''' be found.
    ''' </summary>
    Public dlgDrawingDXFCopied As New LangText("dlgDrawingDXFCopied", "DXF Drawing copied to clipboard")
    Public dlgDrawingDXFNotCopied As New LangText("dlgDrawingDXFNotCopied", "DXF Drawing could not be found")


    ''' <summary>
    ''' dlgError and dlgTitleError hold the same English text under different keys, so each can be
    ''' translated separately.
    ''' </summary>
    Public dlgError As New LangText("dlgError", "Error")
    Public dlgDimensionsCopied As New LangText("dlgDimensionsCopied", "Dimensions copied to clipboard")
    Public dlgPerformancePointsCopied As New LangText("dlgPerformancePointsCopied", "Performance Points copied to clipboard")
    Public dlgSoundLevelsCopied As New LangText("dlgSoundLevelsCopied", "Sound Levels copied to clipboard")

    ''' <summary>
    ''' These texts cover prompts and checks: a missing drawing, missing drive or motor position,
    ''' missing duct sections or dimensions, and a confirmation before a duct section is removed.
    ''' </summary>
    Public dlgNoDrawingFound As New LangText("dlgNoDrawingFound", "No Drawing Found")
    Public dlgPleaseSelectDrive As New LangText("dlgPleaseSelectDrive", "Please select a drive first")
    Public dlgPleaseSelectAMotorPosition As New LangText("dlgPleaseSelectAMotorPosition", "You must select a motor position (W or Z).")
    Public dlgNoDuctSections As New LangText("dlgNoDuctSections", "No Duct Section Found, Please check Width")
    Public dlgCheckDuctWidthHeightLength As New LangText("dlgCheckDuctWidthHeightLength", "Please complete Duct Width / Height / Length")
    Public dlgConfirmDuctSectionDelete As New LangText("dlgConfirmDuctSectionDelete", "Please confirm you wish to remove the currently selected Duct Section from the grid?")


    ''' <summary>
    ''' These are contact captions, held as LangText so they follow the same key and English default
    ''' scheme as the dialog texts.
    ''' </summary>
    Public dlgTelephone As New LangText("dlgTelephone", "Telephone")
    Public dlgFax As New LangText("dlgFax", "Fax")
    Public dlgWebsite As New LangText("dlgWebsite", "Website")
    Public dlgEmail As New LangText("dlgEmail", "Email")

    ''' <summary>
    ''' These are captions and unit words for performance and sound data, such as speed in rpm,
    ''' current in amps and supply in volts, Hz and phase.
    ''' </summary>
    Public langFanSpeed As New LangText("langFanSpeed", "Fan Speed")
    Public langControlVoltage As New LangText("langControlVoltage", "Control Voltage")
    Public langTotalEfficiency As New LangText("langTotalEfficiency", "Total Efficency")
    Public langRPM As New LangText("langRPM", "rpm")
    Public langAmps As New LangText("langAmps", "amps")
    Public langVolts As New LangText("langVolts", "Volts")
    Public langHz As New LangText("langHz", "Hz")
    Public langPhase As New LangText("langPhase", "Phase")
    Public langOverall As New LangText("langOverall", "Overall")
    Public langSoundPressure As New LangText("langSoundPressure", "Sound Pressure Level")
    Public langFreeField As New LangText("langFreeField", "Free Field")
    Public langRoomConditions As New LangText("langRoomConditions", "Room Conditions")

    ''' <summary>
    ''' dlgPowerInput and dlgPowerAbsorbed label two different power figures, so each keeps its own
    ''' key.
    ''' </summary>
    Public dlgNeedConnected As New LangText("dlgNeedConnected", "You must be online view the specification.")
    Public dlgPowerInput As New LangText("dlgPowerInput", "Input Power")
    Public dlgPowerAbsorbed As New LangText("dlgPowerAbsorbed", "Absorbed Power")

    ''' <summary>
    ''' The export outcomes come as title and message pairs: success, error and aborted, each with
    ''' its dlgTitle field next to its message field.
    ''' </summary>
    Public dlgTitleExportSuccess As New LangText("dlgTitleExportSuccess", "Export Success")
    Public dlgExportSuccess As New LangText("dlgExportSuccess", "Successfully exported RT text file.")
    Public dlgTitleExportError As New LangText("dlgTitleExportError", "Export Error")
    Public dlgExportError As New LangText("dlgExportError", "Unable to export RT text file. Please try again or contact support.")
    Public dlgTitleExportAborted As New LangText("dlgTitleExportAborted", "Export Aborted")
    Public dlgExportAborted As New LangText("dlgExportAborted", "User aborted export.")

    ''' <summary>
    ''' This text describes the case where an RT export cannot go ahead because no import file is
    ''' available.
    ''' </summary>
    Public dlgImportFileMissing As New LangText("dlgImportFileMissing", "Cannot export to RT without import file.")

    ''' <summary>
    ''' The volume warning is a title and message pair. The message covers a minimum point volume
    ''' that is greater than the maximum point volume.
    ''' </summary>
    Public dlgTitleVolumeWarning As New LangText("dlgTitleVolumeWarning", "Warning")
    Public dlgVolumeWarning As New LangText("dlgVolumeWarning", "Minimum point selection volume is greater than the maximum point selection volume.")
    ''' <summary>
    ''' dlgTextDocument is worded as a file-type caption, unlike the other dlg fields, which are
    ''' messages.
    ''' </summary>
    Public dlgTextDocument As New LangText("dlgTextDocument", "Text Files")
    Public dlgTitleError As New LangText("dlgTitleError", "Error")

    ''' <summary>
    ''' techReport is a C1Report field with no initializer, so it stays Nothing until some code
    ''' assigns it.
    ''' </summary>
    Private techReport As C1.C1Report.C1Report

    ''' <summary>
    ''' These controls are declared without New, so they are Nothing until InitializeComponent
    ''' assigns them. Any setup that reads or changes them must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components
            ' must not be touched. The container can also be Nothing when the form holds no
            ' designer components, hence both checks.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container disposes every component the designer added to it, not
                ' just one.
                components.Dispose()
            End If
        Finally
            ' The same disposing flag is passed to the base Form, which then releases its own
            ' resources and child controls in the way that suits that flag.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
