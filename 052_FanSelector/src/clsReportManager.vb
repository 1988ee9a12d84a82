' Builds one printable multi-part document for fan selections. The pages are a project summary
' page, plus technical, chart and drawing pages for each fan. Every page loads a named layout from
' one report XML file and then fills its fields with localized labels and project, fan, motor and
' sound values. GenerateReports is the entry point: it adds the summary first, then each fan's
' pages in the order of the requested print types, and raises a progress event after each fan. The
' summary's table rows are not filled when the page is built. They are bound later by the
' ItemLoaded handler, which gives it the table built by ProjectDatasource.
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.Constants
Imports Drabetec.Cheetah2.Conversion
Imports Drabetec.Cheetah2.ElteDor
Imports Drabetec.Cheetah2.Tools
Imports System.IO
Imports C1.C1Report
Imports C1.C1Preview
Imports System.Drawing.Imaging
Imports ZedGraph

Public Class clsReportManager

    ''' <summary>
    ''' Page kinds a caller can request. Offer adds the single summary page, and only when a project
    ''' was supplied. Technical, Chart and Drawing each add one page per fan, in the order they
    ''' appear in the list.
    ''' </summary>
    Public Enum PrintType
        Offer
        Technical
        Chart
        Drawing
    End Enum

#Region "Language Text DataMembers"

    ''' <summary>
    ''' Each label pairs a lookup key with a default text. The generators read the localized result
    ''' through ToString, or through Text in one place.
    ''' </summary>
    Public dlgNewProjectText As New LangText("dlgNewProjectText", "Untitled Project")
    Public dlgError As New LangText("dlgError", "Error with project file")
    Public dlgTelephone As New LangText("dlgTelephone", "Telephone")
    Public dlgFax As New LangText("dlgFax", "Fax")
    Public dlgWebsite As New LangText("dlgWebsite", "Website")
    Public dlgEmail As New LangText("dlgEmail", "Email")

    'Summary
    Public dlgSummaryTitle As New LangText("dlgSummaryTitle", "Summary of fans selection sheet")
    Public dlgProjectName As New LangText("dlgProjectName", "Project Name:")
    Public dlgDesigner As New LangText("dlgDesigner", "Designer:")
    Public dlgCustomer As New LangText("dlgCustomer", "Customer:")
    Public dlgElteDorContact As New LangText("dlgElteDorContact", "Contoso Contact:")
    Public dlgQuotationNumber As New LangText("dlgQuotationNumber", "Quotation number:")
    Public dlgDate As New LangText("dlgDate", "Date:")
    Public dlgItemReference As New LangText("dlgItemReference", "Item Reference")
    Public dlgDescription As New LangText("dlgDescription", "Description")
    Public dlgMotor As New LangText("dlgMotor", "Motor")
    Public dlgPerformance As New LangText("dlgPerformance", "Performance")
    Public dlgCRMCode As New LangText("dlgCRMCode", "CRM Code")
    Public dlgQty As New LangText("dlgQty", "Qty")

    'Technical
    Public dlgTechnicalTitle As New LangText("dlgTechnicalTitle", "Fan single selection sheet")
    Public dlgFanModelTitle As New LangText("dlgFanModelTitle", "Fan Model:")
    ''' <summary>
    ''' The lookup key is spelled dlgTanC, not dlgTandC, so a search for the field name will not
    ''' find the key.
    ''' </summary>
    Public dlgTandC As New LangText("dlgTanC", "Terms and conditions")
    Public dlgAccessories As New LangText("dlgAccessories", "Accessories")
    Public dlgFan As New LangText("dlgFan", "Fan")
    Public dlgFanModel As New LangText("dlgFanModel", "Fan Model:")
    Public dlgCRMCode2 As New LangText("dlgCRMCode2", "CRM Code:")
    Public dlgItemLocation As New LangText("dlgItemLocation", "Item location:")
    Public dlgAirCharacteristics As New LangText("dlgAirCharacteristics", "Air characteristics:")
    Public dlgFanSpeed As New LangText("dlgFanSpeed", "Fan Speed:")
    Public dlgControlVoltage As New LangText("dlgControlVoltage", "Control Voltage:")
    Public dlgVelocity As New LangText("dlgVelocity", "Velocity:")
    Public dlgFOR As New LangText("dlgFOR", "Form of running:")
    Public dlgRequestedDuty As New LangText("dlgRequestedDuty", "Requested duty:")
    Public dlgActualDuty As New LangText("dlgActualDuty", "Actual duty:")
    Public dlgOutletDynamicPressure As New LangText("dlgOutletDynamicPressure", "Outlet dynamic pressure:")
    Public dlgSFP As New LangText("dlgSFP", "Specific fan power:")
    Public dlgMaxMotorConsumption As New LangText("dlgMaxMotorConsumption", "Max motor consumption:")
    Public dlgMotorConsumption As New LangText("dlgMotorConsumption", "Motor consumption:")
    Public dlgFLC As New LangText("dlgFLC", "Full load current:")
    Public dlgElectricalSupply As New LangText("dlgElectricalSupply", "Electrical supply:")
    Public dlgStartType As New LangText("dlgStartType", "Start type:")
    Public dlgMotorWinding As New LangText("dlgMotorWinding", "Motor Winding:")
    Public dlgMotorEnclosure As New LangText("dlgMotorEnclosure", "Motor Enclosure:")
    Public dlgSmokeVenting As New LangText("dlgSmokeVenting", "Smoke venting:")
    Public dlgERP As New LangText("dlgERP", "ERP Compliance:")
    Public dlgCurveCertification As New LangText("dlgCurveCertification", "Curve certification:")
    Public dlgAerolicCurve As New LangText("dlgAerolicCurve", "Aerolic curve")
    Public dlgConsumptionCurve As New LangText("dlgConsumptionCurve", "Consumption curve")

    'TechnicalDrawing
    Public dlgAcousticData As New LangText("dlgAcousticData", "Acoustic data")
    Public dlgDimensions As New LangText("dlgDimensions", "Dimensions (mm) and weight (kg)")
    Public dlgCopyright As New LangText("dlgCopyright", "Copyright Contoso Group 2003 - 2013")
    Public dlgOverall As New LangText("dlgOverall", "Overall")
    Public dlgLwLin As New LangText("dlgLwLin", "Lw(Lin)")
    Public dlgLwA As New LangText("dlgLwA", "Lw(A)")
    Public dlgLpA As New LangText("dlgLpA", "Lp(A)")
    Public dlgRPM As New LangText("dlgRPM", "rpm")

    Public dlg1Phase As New LangText("dlg1Phase", "1 Phase")
    Public dlg3Phase As New LangText("dlg3Phase", "3 Phase")

    ''' <summary>
    ''' Goes into the footerText field of every page kind, so a change here affects all of them.
    ''' </summary>
    Public dlgFooterText As New LangText("dlgFooterText", "Les informations techniques et plans contenus dans ce document sont fournis à titre purement indicatif. Ce document n'a pas vocation à préconiser ou recommander un produit. Il ne se substitue en aucun cas à une étude technique réalisée par un expert respectant et appliquant les normes et règles de l'art et ne saurait engager la responsabilité de la société CONTOSO.")
#End Region
    ''' <summary>
    ''' Read in list order for each fan, so duplicate entries produce duplicate pages.
    ''' </summary>
    Private _PrintTypes As List(Of PrintType)
    ''' <summary>
    ''' Stays Nothing when the single-fan constructor is used. In that case the summary is skipped
    ''' and the project header fields show placeholders.
    ''' </summary>
    Private _Project As Drabetec.Cheetah2.ElteDor.Project
    ''' <summary>
    ''' The fans to print. It is either all of the project's Items or a one-element collection.
    ''' </summary>
    Private _Fans As CheetahCollection
    ''' <summary>
    ''' Absolute path under the application base directory. Each generator loads one named report
    ''' (Summary, Technical, TechnicalChart, TechnicalDrawing) from this file.
    ''' </summary>
    Private _ReportLocation As String = String.Format("{0}Reports/report.xml", AppDomain.CurrentDomain.BaseDirectory)

    ''' <summary>
    ''' Raised once per fan after all its pages are added. CurrentIndex comes from IndexOf and is
    ''' 0-based, so three fans report (0,3), (1,3) and (2,3). A fan present twice reports its first
    ''' index both times.
    ''' </summary>
    Public Event OnReportGenerated(ByVal CurrentIndex As Integer, ByVal TotalCount As Integer)

    ''' <summary>
    ''' Sets no fields. GenerateReports reads _PrintTypes and _Fans, which only the other two
    ''' constructors assign.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Prints every item of the project and keeps the project, so the Offer summary and the real
    ''' project header values are available.
    ''' </summary>
    Public Sub New(ByVal Project As Drabetec.Cheetah2.ElteDor.Project, ByVal PrintTypes As List(Of clsReportManager.PrintType))

        _Project = Project
        _Fans = Project.Items
        _PrintTypes = PrintTypes

    End Sub

    ''' <summary>
    ''' Wraps one fan in a new collection. _Project is left Nothing, so Offer is ignored, and the
    ''' header fields show "-" with today's date.
    ''' </summary>
    Public Sub New(ByVal Fan As Drabetec.Cheetah2.ElteDor.ElteDorFan, ByVal PrintTypes As List(Of clsReportManager.PrintType))

        _Fans = New CheetahCollection
        _Fans.Add(Fan)
        _PrintTypes = PrintTypes

    End Sub

    ''' <summary>
    ''' Returns the C1MultiDocument as an untyped result. Order is summary first (when Offer is
    ''' requested and a project exists), then for each fan one page per Technical, Chart or Drawing
    ''' entry in list order. For example {Drawing, Technical} with two fans gives fan1 drawing, fan1
    ''' technical, fan2 drawing, fan2 technical.
    ''' </summary>
    Public Function GenerateReports()
        Dim _MultiReport As New C1MultiDocument
        _MultiReport.SetStorage(StorageType.File)

        ' Attached before any item is added, so the handler is in place when the summary item is
        ' loaded and needs its data source.
        AddHandler _MultiReport.ItemLoaded, AddressOf _MultiReport_ItemLoaded

        Dim NewReport As C1Report
        ' Uses And, not AndAlso, so both conditions are evaluated. Nothing depends on the order
        ' here.
        If _PrintTypes.Contains(PrintType.Offer) And Not _Project Is Nothing Then
            'Summary
            NewReport = GenerateSummary()
            _MultiReport.Items.Add(NewReport)
            NewReport.Dispose()
        End If

        'Fans
        For Each Fan As ElteDorFan In _Fans
            For i As Integer = 0 To _PrintTypes.Count - 1
                ' Offer entries match no Case and are skipped here. The summary is only ever added
                ' once, above.
                Select Case _PrintTypes(i)
                    Case PrintType.Technical
                        NewReport = GenerateTechnical(Fan)
                        _MultiReport.Items.Add(NewReport)
                        NewReport.Dispose()
                    Case PrintType.Chart
                        NewReport = GenerateChart(Fan)
                        _MultiReport.Items.Add(NewReport)
                        NewReport.Dispose()
                    Case PrintType.Drawing
                        NewReport = GenerateDrawing(Fan)
                        _MultiReport.Items.Add(NewReport)
                        NewReport.Dispose()
                End Select
            Next
            ' Progress is reported after the inner loop, so it also fires for a fan whose list
            ' produced no pages.
            RaiseEvent OnReportGenerated(_Fans.IndexOf(Fan), _Fans.Count)
        Next

        Return _MultiReport

    End Function

#Region "Report Generators"

#Region "Summary"
    ''' <summary>
    ''' Fills only headings, the logo, project header values and the contact block. The item table
    ''' rows come from ProjectDatasource when the multi-document loads this item. It reads _Project
    ''' directly, so it must only run when a project is set, which GenerateReports checks.
    ''' </summary>
    Private Function GenerateSummary() As C1Report
        Dim _rptTemp As C1Report
        _rptTemp = New C1Report
        _rptTemp.Load(_ReportLocation, "Summary")

        With _rptTemp
            .Fields.Item("projectSummaryTitle").Text = dlgSummaryTitle.ToString

            .Fields.Item("projectNameTitle").Text = dlgProjectName.ToString
            .Fields.Item("projectDesignerTitle").Text = dlgDesigner.ToString
            .Fields.Item("projectCustomerTitle").Text = dlgCustomer.ToString
            .Fields.Item("projectContactTitle").Text = dlgElteDorContact.ToString
            .Fields.Item("projectQuoteNumberTitle").Text = dlgQuotationNumber.ToString
            .Fields.Item("projectDateTitle").Text = dlgDate.ToString

            .Fields.Item("projectItemRef").Text = dlgItemReference.ToString
            .Fields.Item("projectDescription").Text = dlgDescription.ToString
            .Fields.Item("projectMotor").Text = dlgMotor.ToString
            .Fields.Item("projectPerformance").Text = dlgPerformance.ToString
            .Fields.Item("projectCRMCode").Text = dlgCRMCode.ToString
            .Fields.Item("projectQty").Text = dlgQty.ToString

            ' The layout carries a second, separately named set of column headings. It gets the
            ' same labels as the first set.
            .Fields.Item("projectItemRef2").Text = dlgItemReference.ToString
            .Fields.Item("projectDescription2").Text = dlgDescription.ToString
            .Fields.Item("projectMotor2").Text = dlgMotor.ToString
            .Fields.Item("projectPerformance2").Text = dlgPerformance.ToString
            .Fields.Item("projectCRMCode2").Text = dlgCRMCode.ToString
            .Fields.Item("projectQty2").Text = dlgQty.ToString

            ' Mode 0 uses eltedor_fr_blk and any other mode uses eltedorportugal_pt_blk. The
            ' per-fan pages use eltedor_en_blk for non-zero modes instead.
            .Fields.Item("logo").Picture = If(CInt(frmMain.ProgramMode) = 0, My.Resources.eltedor_fr_blk, My.Resources.eltedorportugal_pt_blk)
            .Fields.Item("projectName").Text = _Project.Name
            .Fields.Item("projectDesigner").Text = _Project.Reference
            .Fields.Item("projectCustomer").Text = _Project.Company
            .Fields.Item("projectContact").Text = _Project.Contact
            .Fields.Item("projectQuoteNumber").Text = _Project.QuoteNumber
            .Fields.Item("projectDate").Text = _Project.ProjectDate

            .Fields.Item("scheduleCompany").Text = clsGlobal.CompanyName
            .Fields.Item("scheduleAddress").Text = clsGlobal.Address
            ' Telephone and website share one line with two spaces between the pairs, for example
            ' "Telephone 0123  Website example".
            .Fields.Item("scheduleTelephone").Text = String.Format("{0} {1}  {2} {3}", dlgTelephone.ToString, clsGlobal.Telephone, dlgWebsite.ToString, clsGlobal.Website)
            ' Shows the user's fUsername field. clsGlobal.Email is passed as the second argument
            ' of the lookup.
            .Fields.Item("scheduleEmail").Text = String.Format("{0} {1}", dlgEmail.ToString, frmMain.User.GetUserField("fUsername", clsGlobal.Email))

            .Fields.Item("scheduleCopyright").Text = dlgCopyright.ToString

            .Fields.Item("footerText").Text = dlgFooterText.ToString
        End With

        Return _rptTemp
    End Function
#End Region

#Region "Technical"
    ''' <summary>
    ''' The address of the user
    ''' </summary>
    ''' <returns>A string representing the address of the user</returns>
    ''' <remarks>Builds up a string from the user's fields, or falls back to the global address</remarks>
    Private Function GenerateAddress() As String
        ' Appends city, state and zip only after a non-Nothing fAddress, each one prefixed by ",
        ' ". For example "1 Main St", "Lyon", no state and "69000" gives "1 Main St, Lyon, 69000".
        ' A field that is an empty string rather than Nothing still adds ", ".
        Dim _retVal As String
        Dim _Address As New System.Text.StringBuilder

        If Not frmMain.User.GetUserField("fAddress") Is Nothing Then
            _Address.Append(frmMain.User.GetUserField("fAddress"))

            If Not frmMain.User.GetUserField("fCity") Is Nothing Then
                _Address.Append(", " & frmMain.User.GetUserField("fCity"))
            End If
            If Not frmMain.User.GetUserField("fState") Is Nothing Then
                _Address.Append(", " & frmMain.User.GetUserField("fState"))
            End If
            If Not frmMain.User.GetUserField("fZip") Is Nothing Then
                _Address.Append(", " & frmMain.User.GetUserField("fZip"))
            End If

            _retVal = _Address.ToString()
        Else
            _retVal = clsGlobal.Address
        End If
        Return _retVal
    End Function

    'Generate a report for the fan selection sheet of a selected fan.
    Private Function GenerateTechnical(ByVal Fan As ElteDorFan) As C1Report
        ' Fills the single-fan data sheet: labels, project header, ERP marker, product image,
        ' speed, velocity, duties, power, motor data, accessories, three sound spectra and footer.
        ' It needs the fan's active motor to be the motor type used in the casts, and the fan's
        ' selection information to be set.
        Dim _rptTemp As New C1Report
        _rptTemp.Load(_ReportLocation, "Technical")

        Dim _ImgLocation As String
        With _rptTemp
            ' Mode 0 uses eltedor_fr_blk; any other mode uses eltedor_en_blk.
            .Fields.Item("logo").Picture = If(CInt(frmMain.ProgramMode) = 0, My.Resources.Resources.eltedor_fr_blk, My.Resources.Resources.eltedor_en_blk)
            .Fields.Item("projectFanTitle").Text = dlgTechnicalTitle.ToString

            .Fields.Item("techCustomer").Text = dlgCustomer.ToString
            .Fields.Item("techProjectName").Text = dlgProjectName.ToString
            .Fields.Item("techQuoteNumber").Text = dlgQuotationNumber.ToString
            .Fields.Item("techDate").Text = dlgDate.ToString

            .Fields.Item("tenderTitle").Text = dlgTandC.ToString
            .Fields.Item("accessoriesTitle").Text = dlgAccessories.ToString

            .Fields.Item("fanLargeModelValue").Text = dlgFanModelTitle.ToString
            .Fields.Item("fanTitle").Text = dlgFan.ToString
            .Fields.Item("fanCRMCode").Text = dlgCRMCode2.ToString
            .Fields.Item("fanItemLocation").Text = dlgItemLocation.ToString

            .Fields.Item("motorAirCharacteristics").Text = dlgAirCharacteristics.ToString

            .Fields.Item("fanVelocity").Text = dlgVelocity.ToString
            .Fields.Item("fanRequestedDuty").Text = dlgRequestedDuty.ToString
            .Fields.Item("fanActualDuty").Text = dlgActualDuty.ToString
            .Fields.Item("fanDynamicPressure").Text = dlgOutletDynamicPressure.ToString
            .Fields.Item("fanSFP").Text = dlgSFP.ToString
            .Fields.Item("fanMotor").Text = dlgMotor.ToString

            .Fields.Item("motorMaxConsumption").Text = dlgMaxMotorConsumption.ToString
            .Fields.Item("motorConsumption").Text = dlgMotorConsumption.ToString
            .Fields.Item("motorFLC").Text = dlgFLC.ToString
            .Fields.Item("motorElectricalSupply").Text = dlgElectricalSupply.ToString
            .Fields.Item("motorStartType").Text = dlgStartType.ToString
            .Fields.Item("motorWinding").Text = dlgMotorWinding.ToString
            .Fields.Item("motorEnclosure").Text = dlgMotorEnclosure.ToString
            .Fields.Item("motorSmokeVenting").Text = dlgSmokeVenting.ToString

            ' Without a project the header shows "-" for customer, name and quote number, and the
            ' current date in the current culture's short date format.
            If Not _Project Is Nothing Then
                .Fields.Item("techCustomerValue").Text = _Project.Company
                .Fields.Item("techProjectNameValue").Text = _Project.Name
                .Fields.Item("techQuoteNumberValue").Text = _Project.QuoteNumber
                .Fields.Item("techDateValue").Text = _Project.ProjectDate
            Else
                .Fields.Item("techCustomerValue").Text = "-"
                .Fields.Item("techProjectNameValue").Text = "-"
                .Fields.Item("techQuoteNumberValue").Text = "-"
                .Fields.Item("techDateValue").Text = System.DateTime.Now.ToShortDateString()
            End If

            'ERP image
            Select Case Fan.ERPFanType
                Case EnergyCalculation.ErPImpellerType.ErPNotAvail, EnergyCalculation.ErPImpellerType.notErP
                    .Fields.Item("erpImage").Visible = True
                Case Else
                    .Fields.Item("erpImage").Visible = False
            End Select

            'Fan Image
            _ImgLocation = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, String.Format("Images/Products/{0}.gif", clsGlobal.CorrectFileName(Fan.FanGroupId)))

            ' When no image file exists, the field keeps whatever picture the layout defines.
            If File.Exists(_ImgLocation) Then
                .Fields.Item("techFanImage").Picture = System.Drawing.Image.FromFile(_ImgLocation)
            End If


            ''''''''''''''''''''''''
            '   ITEM REFERENCE
            ''''''''''''''''''''''''
            .Fields.Item("fanLargeModelValue").Text = String.Format("{0} {1}", .Fields.Item("fanLargeModelValue").Text, Fan.Description)
            ' The cast and the .CRM read require an active motor of the motor type. A Nothing
            ' motor would fail here.
            .Fields.Item("fanCRMCodeValue").Text = CType(Fan.Motors.ActiveMotor, ElteDorMotor).CRM
            ' An empty or Nothing reference shows "-".
            .Fields.Item("fanItemLocationValue").Text = If(String.IsNullOrEmpty(Fan.Reference), "-", Fan.Reference)

            'Fan Speed
            If Fan.InterpolationTitle.ToUpperInvariant = "LANGCONSTANTPRESSURE" Then
                .Fields.Item("fanSpeed").Text = If(Fan.SelectionRPM > 0, dlgFanSpeed.ToString, clsLanguageEngine.Lang(Fan.InterpolationTitle))
                ' Math.Round uses banker's rounding, so 1432.6 gives "1433 rpm" but 1432.5 gives
                ' "1432 rpm".
                .Fields.Item("fanSpeedValue").Text = String.Format("{0} {1}", Math.Round(Fan.SelectionRPM), dlgRPM.ToString)
            ElseIf Not String.IsNullOrEmpty(Fan.InterpolationTitle) Then
                ' The label key is "clsReportManager" plus the title. The value is up to two
                ' decimals followed directly by the unit, for example 50 and "Pa" give "50Pa".
                .Fields.Item("fanSpeed").Text = clsLanguageEngine.Lang("clsReportManager" & Fan.InterpolationTitle)
                .Fields.Item("fanSpeedValue").Text = String.Format("{0}{1}", Fan.InterpolationValue.ToString("0.##"), Fan.InterpolationUnit)
            Else
                .Fields.Item("fanSpeed").Text = dlgFanSpeed.Text
                ' A second speed above zero gives a pair, for example 1400 and 700 give "1400 /
                ' 700 rpm".
                If Fan.SelectionSpeed2 > 0 Then
                    .Fields.Item("fanSpeedValue").Text = String.Format("{0} / {1} {2}", Math.Round(Fan.SelectionRPM), Math.Round(Fan.SelectionSpeed2), dlgRPM.ToString)
                Else
                    ' A SelectionRPM of exactly -1 switches to the pitch angle with one decimal
                    ' and a V suffix, for example 10 gives "10.0V".
                    .Fields.Item("fanSpeedValue").Text = If(Fan.SelectionRPM <> -1, String.Format("{0} {1}", Math.Round(Fan.SelectionRPM), dlgRPM.ToString), String.Format("{0:F1}V", Fan.SelectionPitchAngle))
                End If
            End If

            'Velocity
            If Fan.SelectionVelocity2 > 0 Then
                .Fields.Item("fanVelocityValue").Text = String.Format("{0} / {1}", VelocityToString(Fan.SelectionVelocity, Fan.SelectionInformation.VelocityUnit, False), VelocityToString(Fan.SelectionVelocity2, Fan.SelectionInformation.VelocityUnit, True))
            Else
                .Fields.Item("fanVelocityValue").Text = VelocityToString(Fan.SelectionVelocity, Fan.SelectionInformation.VelocityUnit, True)
            End If


            'Actual Duty
            If Fan.SelectionVolume2 > 0 Then
                .Fields.Item("fanActualDutyValue").Text = String.Format("{1} @ {2} ({0})", clsLanguageEngine.Lang(PressureTypeToString(Fan.SelectionInformation.PressureType)), VolumeToString(Fan.SelectionVolume, Fan.SelectionInformation.VolumeUnit, True), PressureToString(Fan.SelectionPressure, Fan.SelectionInformation.PressureUnit, True))
                ' The second operating point goes on a new line. Its pressure is the second static
                ' pressure when the type is Static and the second total pressure for any other
                ' type.
                .Fields.Item("fanActualDutyValue").Text &= String.Format(vbCrLf & "{1} @ {2} ({0})", clsLanguageEngine.Lang(PressureTypeToString(Fan.SelectionInformation.PressureType)), VolumeToString(Fan.SelectionVolume2, Fan.SelectionInformation.VolumeUnit, True), PressureToString(If(Fan.SelectionInformation.PressureType = PressureType.Static, Fan.SelectionStaticPressure2, Fan.SelectionTotalPressure2), Fan.SelectionInformation.PressureUnit, True))
            Else
                .Fields.Item("fanActualDutyValue").Text = String.Format("{1} @ {2} ({0})", clsLanguageEngine.Lang(PressureTypeToString(Fan.SelectionInformation.PressureType)), VolumeToString(Fan.SelectionVolume, Fan.SelectionInformation.VolumeUnit, True), PressureToString(Fan.SelectionPressure, Fan.SelectionInformation.PressureUnit, True))
            End If


            'Outlet dynamic pressure
            If Fan.SelectionDynamicPressure2 > 0 Then
                .Fields.Item("fanDynamicPressureValue").Text = String.Format("{0} / {1}", PressureToString(Fan.SelectionDynamicPressure, Fan.SelectionInformation.PressureUnit, False), PressureToString(Fan.SelectionDynamicPressure2, Fan.SelectionInformation.PressureUnit, True))
            Else
                .Fields.Item("fanDynamicPressureValue").Text = If(Fan.SelectionDynamicPressure > 0, PressureToString(Fan.SelectionDynamicPressure, Fan.SelectionInformation.PressureUnit, True), "-")
            End If

            'Specific Fan Power
            If Fan.SelectionSpecificFanPower2 > 0 Then
                .Fields.Item("fanSFPValue").Text = String.Format("{0} / {1} kW/m3/s", Fan.SelectionSpecificFanPower.ToString("f2"), Fan.SelectionSpecificFanPower2.ToString("f2"))
            Else
                .Fields.Item("fanSFPValue").Text = String.Format("{0} kW/m3/s", Fan.SelectionSpecificFanPower.ToString("f2"))
            End If

            'Requested Duty
            .Fields.Item("fanRequestedDutyValue").Text = String.Format("{1} @ {2} ({0})", clsLanguageEngine.Lang(PressureTypeToString(Fan.SelectionInformation.PressureType)), VolumeToString(Fan.SelectionInformation.Volume, Fan.SelectionInformation.VolumeUnit, True), PressureToString(Fan.SelectionInformation.Pressure, Fan.SelectionInformation.PressureUnit, True))

            'Max motor consumption & FLC
            Dim _motor As ElteDorMotor = Fan.Motors.ActiveMotor
            Dim selectionInfo As ElteDorSelectionInformation = Fan.SelectionInformation
            ' A Poles2 above zero makes both rated power and full load current pairs, for example
            ' "3.2 / 1.1 A". Rated power is always shown in kW.
            If _motor.Poles2 > 0 Then
                .Fields.Item("motorMaxConsumptionValue").Text = String.Format("{0} / {1}", PowerToString(_motor.RatedPower, PowerUnit.kW, False), PowerToString(_motor.RatedPower2, PowerUnit.kW, True))
                .Fields.Item("motorFLCValue").Text = String.Format("{0} / {1} A", _motor.FullLoadCurrent, _motor.FullLoadCurrent2)
            Else
                .Fields.Item("motorMaxConsumptionValue").Text = PowerToString(_motor.RatedPower, PowerUnit.kW, True)
                .Fields.Item("motorFLCValue").Text = _motor.FullLoadCurrent & " A"
            End If

            'Motor consumption
            If Fan.SelectionPower2 > 0 Then
                .Fields.Item("motorConsumptionValue").Text = String.Format("{0} / {1}", PowerToString(Fan.SelectionInputPower, Fan.SelectionInformation.PowerUnit, False), PowerToString(Fan.SelectionPower2, Fan.SelectionInformation.PowerUnit, True))
            Else
                .Fields.Item("motorConsumptionValue").Text = PowerToString(Fan.SelectionInputPower, Fan.SelectionInformation.PowerUnit, True)
            End If

            ' For example 220, 240, 50 and phase 1 give "220-240 V 50 Hz 1 Phase". Any Phase other
            ' than 1 shows the 3 Phase label.
            .Fields.Item("motorElectricalSupplyValue").Text = String.Format("{0}-{1} V {2} Hz {3}", _motor.MinimumVoltage, _motor.MaximumVoltage, _motor.Hertz, If(_motor.Phase = 1, dlg1Phase.ToString, dlg3Phase.ToString))
            .Fields.Item("motorStartTypeValue").Text = clsLanguageEngine.Lang(_motor.StartTypeId)
            .Fields.Item("motorWindingValue").Text = clsLanguageEngine.Lang(_motor.WindingId)
            ' The enclosure id "-1" shows "-" instead of a lookup.
            .Fields.Item("motorEnclosureValue").Text = If(_motor.EnclosureId = "-1", "-", clsLanguageEngine.Lang(_motor.EnclosureId))
            .Fields.Item("motorAirCharacteristicsValue").Text = String.Format("{0}", DensityToString(Fan.SelectionInformation.Conditions.CalculatedDensity, Fan.SelectionInformation.Conditions.DensityUnit, True))
            .Fields.Item("motorSmokeVentingValue").Text = clsLanguageEngine.Lang(selectionInfo.SmokeVentingId)

            .Fields.Item("fanAcousticData").Text = dlgAcousticData.ToString
            .Fields.Item("Lw(Lin)").Text = dlgLwLin.ToString
            .Fields.Item("Lw(A)").Text = dlgLwA.ToString
            .Fields.Item("Lp(A)").Text = dlgLpA.ToString
            .Fields.Item("Overall").Text = dlgOverall.ToString

            .Fields.Item("tenderText").Text = clsLanguageEngine.Lang(Fan.TenderTextLanguageId)

            ' Each accessory adds one line ending in CrLf to each of the three fields, so the
            ' quantity, description and code columns stay row-aligned. Text is appended to
            ' whatever the layout field already holds.
            For x As Integer = 0 To Fan.Accessories.Count - 1
                .Fields.Item("accessoriesQty").Text += String.Format("{0}x{1}", Fan.Accessories.Item(x).Quantity, vbCrLf)
                .Fields.Item("accessoriesDescription").Text += String.Format("{0}{1}", Fan.Accessories.Item(x).Description, vbCrLf)
                .Fields.Item("accessoriesCRM").Text += String.Format("{0}{1}", Fan.Accessories.Item(x).SKU, vbCrLf)
            Next

        End With

        ' The sound table cells are looked up in the Detail section's fields.
        Dim Fields = _rptTemp.Sections.Item(SectionTypeEnum.Detail).Fields

        ' Without a breakout spectrum the sound cells keep their layout text.
        If Not Fan.BreakoutSpectrum Is Nothing Then
            Dim _Spectrum As SoundSpectrum

            ' The first row uses LwA with distance 0, distance unit -1 and unknown directivity. dB
            ' indexes 0 to 7 feed the 63 Hz to 8 kHz cells in that order.
            _Spectrum = Fan.BreakoutSpectrum.CalculateSpectrum(SoundUnit.LwA, Fan.SelectionSpeed, 0, -1, SoundSpectrum.eDirectivityConstant.Unknown)
            Fields("inlet63").Text = CheckAndRoundSound(_Spectrum.dB(0))
            Fields("inlet125").Text = CheckAndRoundSound(_Spectrum.dB(1))
            Fields("inlet250").Text = CheckAndRoundSound(_Spectrum.dB(2))
            Fields("inlet500").Text = CheckAndRoundSound(_Spectrum.dB(3))
            Fields("inlet1k").Text = CheckAndRoundSound(_Spectrum.dB(4))
            Fields("inlet2k").Text = CheckAndRoundSound(_Spectrum.dB(5))
            Fields("inlet4k").Text = CheckAndRoundSound(_Spectrum.dB(6))
            Fields("inlet8k").Text = CheckAndRoundSound(_Spectrum.dB(7))
            Fields("inletTotal").Text = Math.Round(_Spectrum.Overall(SoundUnit.LwA)).ToString()

            ' Same inputs as the row above but in LpA, written to the outlet cells.
            _Spectrum = Fan.BreakoutSpectrum.CalculateSpectrum(SoundUnit.LpA, Fan.SelectionSpeed, 0, -1, SoundSpectrum.eDirectivityConstant.Unknown)
            Fields("outlet63").Text = CheckAndRoundSound(_Spectrum.dB(0))
            Fields("outlet125").Text = CheckAndRoundSound(_Spectrum.dB(1))
            Fields("outlet250").Text = CheckAndRoundSound(_Spectrum.dB(2))
            Fields("outlet500").Text = CheckAndRoundSound(_Spectrum.dB(3))
            Fields("outlet1k").Text = CheckAndRoundSound(_Spectrum.dB(4))
            Fields("outlet2k").Text = CheckAndRoundSound(_Spectrum.dB(5))
            Fields("outlet4k").Text = CheckAndRoundSound(_Spectrum.dB(6))
            Fields("outlet8k").Text = CheckAndRoundSound(_Spectrum.dB(7))
            Fields("outletTotal").Text = Math.Round(_Spectrum.Overall(SoundUnit.LpA)).ToString()

            ' The third row is LpA at the selection's sound distance with Quarter directivity.
            ' This spectrum also supplies the distance and directivity in the suffix below.
            _Spectrum = Fan.BreakoutSpectrum.CalculateSpectrum(SoundUnit.LpA, Fan.SelectionSpeed, Fan.SelectionInformation.SoundDistance, Fan.SelectionInformation.SoundDistanceUnit, SoundSpectrum.eDirectivityConstant.Quarter)

            Fields("breakout63").Text = CheckAndRoundSound(_Spectrum.dB(0))
            Fields("breakout125").Text = CheckAndRoundSound(_Spectrum.dB(1))
            Fields("breakout250").Text = CheckAndRoundSound(_Spectrum.dB(2))
            Fields("breakout500").Text = CheckAndRoundSound(_Spectrum.dB(3))
            Fields("breakout1k").Text = CheckAndRoundSound(_Spectrum.dB(4))
            Fields("breakout2k").Text = CheckAndRoundSound(_Spectrum.dB(5))
            Fields("breakout4k").Text = CheckAndRoundSound(_Spectrum.dB(6))
            Fields("breakout8k").Text = CheckAndRoundSound(_Spectrum.dB(7))
            Fields("breakoutTotal").Text = Math.Round(_Spectrum.Overall(SoundUnit.LpA)).ToString()

            Dim fieldPressDensDirecCon = Fields("pressDensDireCon")
            Dim _DirectivityConstant As String
            ' Reads the directivity held by the third spectrum. With Quarter kept, a distance of
            ' 1.5 gives " @ 1.5m - DC: D3". An unlisted value gives no suffix.
            Select Case _Spectrum.DirectivityConstant
                Case SoundSpectrum.eDirectivityConstant.Hemispherical
                    _DirectivityConstant = " - DC: D2"

                Case SoundSpectrum.eDirectivityConstant.Quarter
                    _DirectivityConstant = " - DC: D3"

                Case SoundSpectrum.eDirectivityConstant.eighth
                    _DirectivityConstant = " - DC: D4"

                Case SoundSpectrum.eDirectivityConstant.FreeField
                    _DirectivityConstant = " - DC: Free Field"

                Case Else
                    _DirectivityConstant = ""
            End Select

            ' The unit text "m" is fixed, whatever distance unit the selection uses.
            fieldPressDensDirecCon.Text = String.Format(" @ {0}m{1}", _Spectrum.Distance, _DirectivityConstant)
        End If

        With _rptTemp
            .Fields.Item("scheduleCompany").Text = clsGlobal.CompanyName
            .Fields.Item("scheduleAddress").Text = clsGlobal.Address
            ' On per-fan pages this field holds only the website, unlike the summary's telephone
            ' and website line.
            .Fields.Item("scheduleTelephone").Text = String.Format("{0}", clsGlobal.Website)
            .Fields.Item("scheduleEmail").Text = String.Format("{0} {1}", dlgEmail.ToString, frmMain.User.GetUserField("fUsername", clsGlobal.Email))

            .Fields.Item("scheduleCopyright").Text = dlgCopyright.ToString
            .Fields.Item("softwareVersion").Text = "Version: " & Application.ProductVersion
            .Fields.Item("footerText").Text = dlgFooterText.ToString
        End With

        Return _rptTemp
    End Function

    ''' <summary>
    ''' Levels of 10 or less show "-". Higher levels are rounded with banker's rounding and
    ''' converted to text, so 10 gives "-", 10.4 gives "10" and 62.5 gives "62".
    ''' </summary>
    Private Function CheckAndRoundSound(ByVal SoundLevel As Double) As String
        If SoundLevel > 10 Then
            Return Math.Round(SoundLevel)
        Else
            Return "-"
        End If
    End Function
#End Region


#Region "technicalChart"

    'Generate a report of the graphs of a selected fan.
    Private Function GenerateChart(ByVal Fan As ElteDorFan) As C1Report
        ' Builds the curves page. It has two rendered charts and the same header as the technical
        ' page.
        Dim _rptTemp As New C1Report
        _rptTemp.Load(_ReportLocation, "TechnicalChart")

        With _rptTemp
            .Fields.Item("logo").Picture = If(CInt(frmMain.ProgramMode) = 0, My.Resources.Resources.eltedor_fr_blk, My.Resources.Resources.eltedor_en_blk)
            .Fields.Item("projectFanTitle").Text = dlgTechnicalTitle.ToString

            .Fields.Item("techCustomer").Text = dlgCustomer.ToString
            .Fields.Item("techProjectName").Text = dlgProjectName.ToString
            .Fields.Item("techQuoteNumber").Text = dlgQuotationNumber.ToString
            .Fields.Item("techDate").Text = dlgDate.ToString
            .Fields.Item("fanLargeModelValueC").Text = dlgFanModelTitle.ToString

            .Fields.Item("fanLargeModelValueC").Text = String.Format("{0} {1}", .Fields.Item("fanLargeModelValueC").Text, Fan.Description)

            If Not _Project Is Nothing Then
                .Fields.Item("techCustomerValue").Text = _Project.Company
                .Fields.Item("techProjectNameValue").Text = _Project.Name
                .Fields.Item("techQuoteNumberValue").Text = _Project.QuoteNumber
                .Fields.Item("techDateValue").Text = _Project.ProjectDate
            Else
                .Fields.Item("techCustomerValue").Text = "-"
                .Fields.Item("techProjectNameValue").Text = "-"
                .Fields.Item("techQuoteNumberValue").Text = "-"
                .Fields.Item("techDateValue").Text = System.DateTime.Now.ToShortDateString()
            End If
        End With

        With _rptTemp.Fields.Item("chart")
            .Picture = RenderChart(Fan, ChartType.Standard)
            .BorderStyle = BorderStyleEnum.Transparent
        End With

        With _rptTemp.Fields.Item("chart2")
            ' The second chart shows input power when the first curve is flagged as an input power
            ' curve, and coefficients otherwise. Curves(0) requires the fan to have at least one
            ' curve.
            .Picture = RenderChart(Fan, If(Fan.Curves(0).InputPowerCurve, ChartType.InputPower, ChartType.Coefficient))
            .BorderStyle = BorderStyleEnum.Transparent
        End With

        _rptTemp.Fields.Item("projectFanTitle").Text = dlgTechnicalTitle.ToString

        _rptTemp.Fields.Item("fanAerolicCurve").Text = dlgAerolicCurve.ToString
        _rptTemp.Fields.Item("fanConsumptionCurve").Text = dlgConsumptionCurve.ToString

        Dim Fields = _rptTemp.Sections.Item(SectionTypeEnum.Detail).Fields

        With _rptTemp
            .Fields.Item("scheduleCompany").Text = clsGlobal.CompanyName
            .Fields.Item("scheduleAddress").Text = clsGlobal.Address
            .Fields.Item("scheduleTelephone").Text = String.Format("{0}", clsGlobal.Website)
            .Fields.Item("scheduleEmail").Text = String.Format("{0} {1}", dlgEmail.ToString, frmMain.User.GetUserField("fUsername", clsGlobal.Email))

            .Fields.Item("scheduleCopyright").Text = dlgCopyright.ToString
            .Fields.Item("softwareVersion").Text = "Version: " & Application.ProductVersion
            .Fields.Item("footerText").Text = dlgFooterText.ToString
        End With

        Return _rptTemp
    End Function


#End Region


#Region "technicalDrawing"

    'Generate a report of the drawing of a selected fan.
    Private Function GenerateDrawing(ByVal Fan As ElteDorFan) As C1Report
        ' Builds the drawing page. It reloads the fan's drawing data, places the drawing metafile
        ' and adds a grid of dimension cells below it.
        Dim _rptTemp As New C1Report
        _rptTemp.Load(_ReportLocation, "TechnicalDrawing")

        With _rptTemp
            .Fields.Item("logo").Picture = If(CInt(frmMain.ProgramMode) = 0, My.Resources.Resources.eltedor_fr_blk, My.Resources.Resources.eltedor_en_blk)
            .Fields.Item("projectFanTitle").Text = dlgTechnicalTitle.ToString

            .Fields.Item("techCustomer").Text = dlgCustomer.ToString
            .Fields.Item("techProjectName").Text = dlgProjectName.ToString
            .Fields.Item("techQuoteNumber").Text = dlgQuotationNumber.ToString
            .Fields.Item("techDate").Text = dlgDate.ToString
            .Fields.Item("fanLargeModelValueD").Text = dlgFanModelTitle.ToString

            .Fields.Item("fanLargeModelValueD").Text = String.Format("{0} {1}", .Fields.Item("fanLargeModelValueD").Text, Fan.Description)

            If Not _Project Is Nothing Then
                .Fields.Item("techCustomerValue").Text = _Project.Company
                .Fields.Item("techProjectNameValue").Text = _Project.Name
                .Fields.Item("techQuoteNumberValue").Text = _Project.QuoteNumber
                .Fields.Item("techDateValue").Text = _Project.ProjectDate
            Else
                .Fields.Item("techCustomerValue").Text = "-"
                .Fields.Item("techProjectNameValue").Text = "-"
                .Fields.Item("techQuoteNumberValue").Text = "-"
                .Fields.Item("techDateValue").Text = System.DateTime.Now.ToShortDateString()
            End If
        End With


        ''''''''''''''''''''''''''''''''''''''''''''''''
        With _rptTemp.Fields.Item("drawing")
            .BorderStyle = BorderStyleEnum.Transparent

            'Refresh the fan's dimension & drawing info
            Dim da As New DataLayer
            ' Refreshes the fan's DrawingEMF and DrawingDimensions before they are read below. It
            ' uses the connection of a new Selection object, so it must stay ahead of the file
            ' check and the grid loop.
            da.GetDrawingAndDimensions(New Drabetec.Cheetah2.ElteDor.Selection().Connection, Fan)

            ' When the metafile is absent the drawing field keeps its layout picture.
            If File.Exists(String.Format(AppDomain.CurrentDomain.BaseDirectory & "Drawings\emf\{0}", Fan.DrawingEMF)) Then
                .Picture = New Metafile(String.Format(AppDomain.CurrentDomain.BaseDirectory & "Drawings\emf\{0}", Fan.DrawingEMF))
            End If
        End With


        With _rptTemp
            .Fields.Item("projectFanTitle").Text = dlgTechnicalTitle.ToString

            .Fields.Item("fanDimensions").Text = dlgDimensions.ToString

            Dim Count As Integer = 0, Fields As FieldCollection, LabelCell As Field, ValueCell As Field
            Dim FieldHeight As Integer = 250
            Dim FieldWidth As Integer = 450
            Fields = .Sections.Item(SectionTypeEnum.Detail).Fields
            ' The grid starts at x 55, directly below the bottom edge of the drawing field. Each
            ' cell is 450 wide and 250 high in report units.
            Dim rectCell As Rectangle = New Rectangle(55, .Fields.Item("drawing").Top + .Fields.Item("drawing").Height, FieldWidth, FieldHeight)

            For i As Integer = 0 To Fan.DrawingDimensions.Count - 1
                Dim _dim As Dimension = Fan.DrawingDimensions.Item(i)

                ' Each dimension after the first moves right one column and back up one cell. The
                ' first label is at (55, top), its value at (55, top+250), and the second label at
                ' (505, top). All pairs end up in one horizontal band.
                If Count <> 0 Then rectCell.Offset(FieldWidth, -FieldHeight)
                ' The label is looked up as "dim" plus the key, with the key as the second
                ' argument. Key "A" looks up "dimA".
                LabelCell = Fields.Add("", clsLanguageEngine.Lang("dim" & _dim.Key, _dim.Key), rectCell)
                LabelCell.Align = FieldAlignEnum.JustMiddle
                ' Even-numbered pairs (first, third, and so on) are shaded light gray on both
                ' cells, giving alternating columns.
                If Count Mod 2 = 0 Then
                    LabelCell.BackColor = Color.LightGray
                End If

                rectCell.Offset(0, FieldHeight)
                ValueCell = Fields.Add("", _dim.Value, rectCell)
                ValueCell.Align = FieldAlignEnum.JustMiddle
                If Count Mod 2 = 0 Then
                    ValueCell.BackColor = Color.LightGray
                End If

                Count = Count + 1
            Next
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''
        With _rptTemp
            .Fields.Item("scheduleCompany").Text = clsGlobal.CompanyName
            .Fields.Item("scheduleAddress").Text = clsGlobal.Address
            .Fields.Item("scheduleTelephone").Text = String.Format("{0}", clsGlobal.Website)
            .Fields.Item("scheduleEmail").Text = String.Format("{0} {1}", dlgEmail.ToString, frmMain.User.GetUserField("fUsername", clsGlobal.Email))

            .Fields.Item("scheduleCopyright").Text = dlgCopyright.ToString
            .Fields.Item("softwareVersion").Text = "Version: " & Application.ProductVersion
            .Fields.Item("footerText").Text = dlgFooterText.ToString
        End With

        Return _rptTemp
    End Function

#Region "Chart Renderers"

    Private Function RenderChart(ByVal Fan As ElteDorFan, ByVal ChartType As ChartType) As Metafile
        ' Chart type, symbol size and font size are set on the object returned by Clone(), not on
        ' Fan.ChartOptions itself.
        Dim _Options As ChartOptions = Fan.ChartOptions.Clone()
        Dim _Metafile As Metafile
        _Options.ChartType = ChartType

        Using _Chart As ZedGraphControl = New ZedGraphControl
            _Options.SymbolSize = 10
            _Options.FontSize = 18

            ' The graph is created first. The 2000 by 1000 size, scaling, axis recalculation and
            ' refresh then run on it before the metafile is taken.
            Charting.CreateGraph(_Chart, Fan, _Options)
            _Chart.Width = 2000
            _Chart.Height = 1000

            _Chart.PerformAutoScale()
            _Chart.AxisChange()
            _Chart.Refresh()

            'Avoid having a border
            _Chart.MasterPane.Border.Width = 10
            _Chart.MasterPane.Border.Color = Color.White
            _Chart.MasterPane.Border.Width = 0

            ' The metafile is captured inside the Using block, before the control is disposed. The
            ' returned metafile is used after the control is gone.
            _Metafile = _Chart.MasterPane.GetMetafile()

        End Using

        Return _Metafile
    End Function
#End Region
#End Region

#End Region

#Region "Data Management"
    ''' <summary>
    ''' Builds the summary table with one row per project item. Each fan with accessories is
    ''' followed by one row per accessory, so children come right after their parent. Columns are
    ''' added without a type and are therefore String, so Guids are stored as text. Each Guid string
    ''' must parse with New Guid, or the constructor throws.
    ''' </summary>
    Private Function ProjectDatasource() As DataTable
        Dim _DataTable As New DataTable
        _DataTable.Columns.Add("Index")
        _DataTable.Columns.Add("ParentId") 'Empty for main fans, Parent id for related items ex: accessories
        _DataTable.Columns.Add("CustomerRef")
        _DataTable.Columns.Add("Description")
        _DataTable.Columns.Add("Motor")
        _DataTable.Columns.Add("Performance")
        _DataTable.Columns.Add("CRMCode")
        _DataTable.Columns.Add("Qty")

        Dim row As DataRow
        For i As Integer = 0 To _Project.Count - 1
            Dim F As Drabetec.Cheetah2.ElteDor.ElteDorFan
            F = _Project.Item(i)
            row = _DataTable.NewRow

            row.Item("Index") = New System.Guid(_Project.Item(i).Guid)
            row.Item("ParentId") = Guid.Empty
            row.Item("CustomerRef") = _Project.Item(i).Reference
            row.Item("Description") = _Project.Item(i).Description

            ' No active motor gives "-" for the motor. Otherwise the rated power is shown in kW.
            row.Item("Motor") = If((F.Motors.ActiveMotor) Is Nothing, "-", PowerToString(CType(F.Motors.ActiveMotor, Drabetec.Cheetah2.ElteDor.ElteDorMotor).RatedPower, PowerUnit.kW, True))
            ' The performance column always uses the static pressure, labelled with the fixed
            ' English text "(static)".
            row.Item("Performance") = String.Format("{0} @ {1} (static)", VolumeToString(F.SelectionVolume, F.SelectionInformation.VolumeUnit, True), PressureToString(F.SelectionStaticPressure, F.SelectionInformation.PressureUnit, True))

            row.Item("CRMCode") = If((F.Motors.ActiveMotor) Is Nothing, "-", CType(F.Motors.ActiveMotor, Drabetec.Cheetah2.ElteDor.ElteDorMotor).CRM)
            row.Item("Qty") = _Project.Item(i).Quantity
            _DataTable.Rows.Add(row)

            ' This is an exact type match, so an item of a type derived from ElteDorFan gets no
            ' accessory rows. Accessory rows leave CustomerRef, Motor and Performance unset.
            If _Project.Item(i).GetType() Is GetType(Drabetec.Cheetah2.ElteDor.ElteDorFan) AndAlso CType(_Project.Item(i), Drabetec.Cheetah2.ElteDor.ElteDorFan).Accessories.Count > 0 Then
                For x As Integer = 0 To CType(_Project.Item(i), Drabetec.Cheetah2.ElteDor.ElteDorFan).Accessories.Count - 1
                    row = _DataTable.NewRow
                    row.Item("Index") = New System.Guid(CType(_Project.Item(i), Drabetec.Cheetah2.ElteDor.ElteDorFan).Accessories.Item(x).Guid)
                    row.Item("Description") = CType(_Project.Item(i), Drabetec.Cheetah2.ElteDor.ElteDorFan).Accessories.Item(x).Description
                    row.Item("CRMCode") = CType(_Project.Item(i), Drabetec.Cheetah2.ElteDor.ElteDorFan).Accessories.Item(x).SKU
                    row.Item("Qty") = CType(_Project.Item(i), Drabetec.Cheetah2.ElteDor.ElteDorFan).Accessories.Item(x).Quantity

                    ' A child row's ParentId is the parent fan's Guid, while top-level rows hold
                    ' Guid.Empty. For example a project with fan A (two accessories) and fan B
                    ' gives rows A, a1, a2, B, with a1 and a2 pointing at A.
                    row.Item("ParentId") = New System.Guid(_Project.Item(i).Guid)
                    _DataTable.Rows.Add(row)
                Next
            End If
        Next

        Return _DataTable
    End Function

    ''' <summary>
    ''' Binds a freshly built table only when the loaded item's DocumentName is "Summary". That item
    ''' is only added when _Project is set, which ProjectDatasource needs.
    ''' </summary>
    Private Sub _MultiReport_ItemLoaded(ByVal sender As C1.C1Preview.C1MultiDocument, ByVal e As C1.C1Preview.MultiDocumentItemLoadedEventArgs)
        With CType(e.Document, C1Report)
            If .Document.DocumentName = "Summary" Then
                .DataSource.Recordset = ProjectDatasource()
            End If
        End With
    End Sub

#End Region

End Class
