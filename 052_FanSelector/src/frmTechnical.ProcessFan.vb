' Fills the technical dialog for one fan and draws its performance chart. ProcessFan stores the
' fan in the form's myFan field, refreshes the technical data, builds the chart through
' CreateChart, warns when the active duty point has less volume than the other one, and sets up
' the chart-type and scale combo boxes. CreateChart and SetupSecondDutyPoint read myFan, so it has
' to be set first. Rows of the tblTechInfo layout are shown or hidden by setting row heights
' together with label visibility.
Imports Drabetec.Cheetah2.Constants
Imports Drabetec.Cheetah2.ElteDor.Constants
Imports Drabetec.Cheetah2.ElteDor
Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.Tools

''' <summary>
''' Technical overview dialog on which the technical data can be found.
''' </summary>
Partial Public Class frmTechnical
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the performance chart for myFan in chtPerformance and, when there are at least two
    ''' duty points, labels the selected duty-point circles with pressures.
    ''' </summary>
    Public Sub CreateChart()

        myFan.ChartOptions.ColorSelected = Color.Red

        ' Plug fans get a head-volume chart and every other fan type a pressure-volume chart; both
        ' branches use total efficiency for the efficiency axis.
        If myFan.FanType = FanType.PlugFan Then
            ' Create head-volume characteristic
            myFan.ChartOptions.ChartType = ChartType.HeadVolume
            myFan.ChartOptions.EfficiencyType = PressureType.Total
            myFan.ChartOptions.LangEfficiencyAxis = langTotalEfficiency.ToString
        Else
            'Create pressure-volume characteristic
            myFan.ChartOptions.ChartType = ChartType.PressureVolume
            myFan.ChartOptions.EfficiencyType = PressureType.Total
            myFan.ChartOptions.LangEfficiencyAxis = langTotalEfficiency.ToString
        End If

        '   Initialize the graph
        Charting.CreateGraph(chtPerformance, myFan, Nothing)

        ' Picks the pane that CreateGraph tagged as the performance pane; myPane is Nothing if no
        ' pane has that tag.
        Dim myPane As ZedGraph.GraphPane = chtPerformance.MasterPane.PaneList.Find(Function(p) As Boolean
                                                                                       Return p.Tag = ChartType.Performance
                                                                                   End Function)

        ' Only display maximum and minimum duty point if there are 2 active duty points
        If myFan.SelectionInformation.Advanced.DutyPoints.Count >= 2 Then
            ' Get the duty points from the curve
            Dim l As List(Of ZedGraph.LineItem) = (From c As ZedGraph.CurveItem In myPane.CurveList
                                                   Where CType(c, ZedGraph.LineItem).Symbol.Type = ZedGraph.SymbolType.Circle).Cast(Of ZedGraph.LineItem)().ToList()

            ' Keeps only circles with the selected duty-point border colour, takes the first of
            ' each group sharing an X value, and sorts by X ascending. Example: selected circles
            ' at X 1.2, 1.2 and 3.4 give two lines, lines(0) at 1.2 and lines(1) at 3.4.
            Dim lines As List(Of ZedGraph.LineItem) = (From dp As ZedGraph.LineItem In l
                                                       Where dp.Symbol.Border.Color = myFan.ChartOptions.ColorDutyPointSelected).GroupBy(Function(dp) dp.Points(0).X).Select(Function(dp) dp.First).OrderBy(Function(dp) dp.Points(0).X).ToList()

            ' This should be 2
            If lines.Count = 2 Then
                ' lines(0) is the selected point with the smaller X, and lines(1) is the one with
                ' the larger X.
                Dim LineItemMax = lines(0)
                Dim LineItemMin = lines(1)

                ' The Max label shows the active duty point's selection pressure and is placed
                ' beside lines(1), the larger-X point. The offset of symbol size plus 5 is added
                ' straight to the point's coordinates, so it is in the same units as the curve
                ' data.
                Dim txtMax As ZedGraph.TextObj = New ZedGraph.TextObj(String.Format("Max ({0})", Conversion.PressureToString(myFan.SelectionInformation.Advanced.ActiveDutyPoint.SelectionData.SelectionPressure, myFan.SelectionInformation.PressureUnit, True, Nothing)),
                                                                      LineItemMin.Points(0).X + LineItemMin.Symbol.Size + 5,
                                                                      LineItemMin.Points(0).Y + LineItemMin.Symbol.Size + 5)
                ' Drawn in front of the curves so they do not cover the label.
                txtMax.ZOrder = ZedGraph.ZOrder.A_InFront
                With txtMax
                    .FontSpec.Border.IsVisible = False
                    .FontSpec.Fill.IsVisible = False
                    .FontSpec.IsAntiAlias = False
                    .FontSpec.Size = 10
                    ' The tag identifies this label among the pane's graph objects.
                    .Tag = "MaxPointLabel"
                    .FontSpec.IsBold = True
                    ' (PreventOverlap: not in ZedGraph 5.2.1, the package version; the label keeps its own position)
                End With
                myPane.GraphObjList.Add(txtMax)

                ' The Min label shows the selection pressure of DutyPoints(1) and sits beside
                ' lines(0), the smaller-X point, with the same offset as the Max label.
                Dim txtMin As ZedGraph.TextObj = New ZedGraph.TextObj(String.Format("Min ({0})", Conversion.PressureToString(myFan.SelectionInformation.Advanced.DutyPoints(1).SelectionData.SelectionPressure, myFan.SelectionInformation.PressureUnit, True, Nothing)),
                                                                      LineItemMax.Points(0).X + LineItemMax.Symbol.Size + 5,
                                                                      LineItemMax.Points(0).Y + LineItemMax.Symbol.Size + 5)
                txtMin.ZOrder = ZedGraph.ZOrder.A_InFront
                With txtMin
                    .FontSpec.Border.IsVisible = False
                    .FontSpec.Fill.IsVisible = False
                    .FontSpec.IsAntiAlias = False
                    .FontSpec.Size = 10
                    .FontSpec.IsBold = True
                    .Tag = "MinPointLabel"
                    ' (PreventOverlap: not in ZedGraph 5.2.1, the package version; the label keeps its own position)
                End With
                myPane.GraphObjList.Add(txtMin)
            End If
        End If

        ' DirectCast throws unless SelectionInformation is a ElteDorSelectionInformation. The
        ' best-efficiency curve is turned red only for interpolated variable-drive selections.
        If myPane IsNot Nothing AndAlso myFan.Interpolation And DirectCast(myFan.SelectionInformation, ElteDorSelectionInformation).VariableDrive Then
            ' Curve items whose Tag is not a Curve are skipped, and of the rest only the
            ' variable-drive best-efficiency curve is recoloured.
            For Each c As ZedGraph.LineItem In myPane.CurveList
                Dim tCurve As Curve = TryCast(c.Tag, Curve)
                If Not IsNothing(tCurve) Then
                    If tCurve.CurveType = Curve.TypeOfCurve.vdBestEfficiency Then
                        c.Color = Color.Red
                    End If
                End If
            Next
        End If

        ' Forces the chart control to repaint with the added labels and colours.
        chtPerformance.Invalidate()
    End Sub

    ''' <summary>
    ''' Order matters here: UpdateFanTechnical and CreateChart both read myFan, and the volume
    ''' warning runs after the chart has been built.
    ''' </summary>
    Public Sub ProcessFan(ByVal Fan As ElteDorFan)
        myFan = Fan

        UpdateFanTechnical()
        CreateChart()

        ' Warns only when there are exactly two duty points and the active point's selection
        ' volume is below the other point's. First always finds an element here, because of two
        ' points at most one can be the active one.
        If myFan.SelectionInformation.Advanced.DutyPoints.Count = 2 AndAlso myFan.SelectionInformation.Advanced.ActiveDutyPoint.SelectionData.SelectionVolume < _
            (From d In myFan.SelectionInformation.Advanced.DutyPoints
             Where d IsNot myFan.SelectionInformation.Advanced.ActiveDutyPoint).First.SelectionData.SelectionVolume Then
            MessageBox.Show(dlgVolumeWarning.ToString, dlgTitleVolumeWarning.ToString, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If

        ' The graph pane and the master pane get the same grey background, set after the chart has
        ' been created.
        chtPerformance.GraphPane.Fill.Color = Color.FromArgb(229, 230, 236)
        chtPerformance.MasterPane.Fill.Color = Color.FromArgb(229, 230, 236)

        Select Case Fan.FanType
            Case FanType.Centrifugal, FanType.Axial, FanType.PlugForRadialAxialFans, FanType.CentrifugalExplosionProof
                cmbChartType.Visible = True
                cmbChartScale.Visible = True

                ' Combo index 0 is pressure-volume, 1 is head-volume and 2 is axial efficiency;
                ' any other chart type leaves the current selection unchanged.
                Select Case myFan.ChartOptions.ChartType
                    Case ChartType.HeadVolume
                        cmbChartType.SelectedIndex = 1
                    Case ChartType.PressureVolume
                        cmbChartType.SelectedIndex = 0
                    Case ChartType.AxialEfficiency
                        cmbChartType.SelectedIndex = 2
                End Select

                ' The scale combo index is taken directly from the ScaleType value, so the combo
                ' items follow that enumeration's order.
                cmbChartScale.SelectedIndex = myFan.ChartOptions.ScaleType

                ' The handlers are attached after the indices are set, so setting the indices
                ' above does not run them.
                AddHandler cmbChartType.SelectedIndexChanged, AddressOf cmbChartType_SelectedIndexChanged
                AddHandler cmbChartScale.SelectedIndexChanged, AddressOf cmbChartScale_SelectedIndexChanged
            ' Plug fans have no chart choices, so both combos are hidden; fan types not listed in
            ' this Select leave the combos as they were.
            Case FanType.PlugFan

                cmbChartType.Visible = False
                cmbChartScale.Visible = False
        End Select

        tcTechScreen.SelectedTabPage = tpTechInfo

    End Sub

    ''' <summary>
    ''' Shows or hides tblTechInfo rows StartRow through EndRow by setting each row's height to 22
    ''' or 0 and the visibility of the controls in columns 0 and 1. An EndRow of 0 means StartRow
    ''' only; for example (4, 0, False) hides row 4 alone. If StartRow is above EndRow, no row
    ''' changes.
    ''' </summary>
    Public Sub LayoutRangeVisible(ByVal StartRow As Integer, ByVal EndRow As Integer, ByVal Visible As Boolean)
        Dim toShow As Integer = 0

        Try
            ' Layout is suspended while several rows change, and the Finally block resumes it even
            ' if a row index is out of range and throws.
            tblTechInfo.SuspendLayout()
            If Visible Then
                toShow = 22
            End If

            If EndRow = 0 Then
                EndRow = StartRow
            End If

            For row As Integer = StartRow To EndRow
                tblTechInfo.RowStyles(row).Height = toShow

                Dim lblTitle As Control = tblTechInfo.GetControlFromPosition(0, row)
                Dim lblValue As Control = tblTechInfo.GetControlFromPosition(1, row)


                If lblTitle IsNot Nothing Then lblTitle.Visible = Visible
                If lblValue IsNot Nothing Then lblValue.Visible = Visible
            Next

        Finally
            tblTechInfo.ResumeLayout()
        End Try

    End Sub

    'Round the sound level for display; values of 10 or below are shown as "-"
    Private Function CheckAndRoundSound(ByVal SoundLevel As Double) As String
        If SoundLevel > 10 Then
            ' Math.Round rounds halves to even, so 62.5 shows "62" and 63.5 shows "64"; the Double
            ' is converted to String on return.
            Return Math.Round(SoundLevel)
        Else
            Return "-"
        End If
    End Function

    ''' <summary>
    ''' Shows the second duty-point block only when there is more than one duty point, and fills its
    ''' labels from DutyPoints(1).
    ''' </summary>
    Private Sub SetupSecondDutyPoint()
        Dim bVisible As Boolean = myFan.SelectionInformation.Advanced.DutyPoints.Count > 1
        lblDutyPoint1.Visible = bVisible
        lblDutyPoint2Title.Visible = bVisible

        'So many controls we need to make visible or invisible
        lblSecondActDuty.Visible = bVisible
        lblSecondActDutyValue.Visible = bVisible
        lblSecondActualConsumption.Visible = bVisible
        lblSecondActualConsumptionValue.Visible = bVisible
        lblSecondReqDuty.Visible = bVisible
        lblSecondReqDutyValue.Visible = bVisible
        lblSecondSfp.Visible = bVisible
        lblSecondSfpValue.Visible = bVisible

        'Also, rows and rows of layout... 
        For row As Integer = 0 To tblTechInfo.RowCount - 1
            ' Rows 5, 6 and 15 through 20 hold the second duty point's data; they get height 20
            ' when shown and 0 when hidden, while all other rows keep their height.
            If (row >= 15 And row < 21) Or row = 5 Or row = 6 Then
                tblTechInfo.RowStyles(row).Height = If(bVisible, 20, 0)
            End If
        Next

        If bVisible Then
            ' The export item is shown for two or more duty points, but this method does not hide
            ' it when there is only one.
            bbiExportRt.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            ' Both motor consumption labels are set bold. The lines after this copy the name and
            ' size from lblMotorConsumption's font, which is already bold by then.
            lblMotorConsumption.Font = New Font(lblMotorConsumption.Font.Name, lblMotorConsumption.Font.Size, FontStyle.Bold)
            lblMotorConsumptionValue.Font = New Font(lblMotorConsumption.Font.Name, lblMotorConsumption.Font.Size, FontStyle.Bold)
            lblSecondActualConsumption.Font = New Font(lblMotorConsumption.Font.Name, lblMotorConsumption.Font.Size, FontStyle.Bold)
            lblSecondActualConsumptionValue.Font = New Font(lblMotorConsumption.Font.Name, lblMotorConsumption.Font.Size, FontStyle.Bold)

            lblDutyPoint1.Visible = True
            'Setup labels of information...
            Dim d As DutyPoint = myFan.SelectionInformation.Advanced.DutyPoints(1)
            ' Required duty comes from the duty point's own Volume and Pressure, and the actual
            ' duty below from its SelectionData, both in the selection's units and pressure type.
            lblSecondReqDutyValue.Text = String.Format("{0} @ {1} ({2})", Conversion.VolumeToString(d.Volume, myFan.SelectionInformation.VolumeUnit, True, VolumeType.None, Nothing), Conversion.PressureToString(d.Pressure, myFan.SelectionInformation.PressureUnit, True, Nothing),
                                                       clsLanguageEngine.Lang(Conversion.PressureTypeToString(myFan.SelectionInformation.PressureType, Nothing), "+|+"))
            lblSecondActDutyValue.Text = String.Format("{0} @ {1} ({2})", Conversion.VolumeToString(d.SelectionData.SelectionVolume, myFan.SelectionInformation.VolumeUnit, True, VolumeType.None, Nothing), Conversion.PressureToString(d.SelectionData.SelectionPressure, myFan.SelectionInformation.PressureUnit, True, Nothing),
                                                       clsLanguageEngine.Lang(Conversion.PressureTypeToString(myFan.SelectionInformation.PressureType, Nothing), "+|+"))
            ' Specific fan power is shown with two decimals; for example, 1.234 becomes "1.23
            ' kW/m3/s".
            lblSecondSfpValue.Text = String.Format("{0} kW/m3/s", d.SelectionData.SelectionSpecificFanPower.ToString("f2"))
            lblSecondActualConsumptionValue.Text = Drabetec.Cheetah2.Conversion.PowerToString(d.SelectionData.SelectionInputPower, myFan.SelectionInformation.PowerUnit, True, 3, Nothing)
        End If
    End Sub


End Class
