' Keeps a project of selected fans and their accessories, shown in a tree grid where each root row
' is a fan and its child rows are that fan's accessories. A fan row keeps its fan object in Tag.
' An accessory row keeps the string "accessory" in Tag and is matched to its accessory object
' through the ID column. Adding, editing and deleting rows updates the project's item list and the
' grid together, and edits recompute totals and annual energy figures. The Saved flag tracks
' unsaved changes: it controls the asterisk in the title and the prompts shown when opening a
' project or closing the form. Projects are saved and loaded as .fac (compressed) or .fap files,
' and are printed or exported to PDF after the header text boxes are copied into the project.
#Region " Imports "

Imports Drabetec.Cheetah2
Imports Drabetec.Cheetah2.ElteDor
Imports DevExpress.XtraEditors
Imports DevExpress.XtraNavBar
Imports System.ComponentModel
Imports DevExpress.XtraTreeList

#End Region

Public Class frmProject

#Region " Private Variables "

    ''' <summary>
    ''' The project behind the grid. OpenProject replaces it with a newly loaded instance, so code
    ''' should read it through this field rather than keep its own reference.
    ''' </summary>
    Private Project As New Drabetec.Cheetah2.ElteDor.Project
    ''' <summary>
    ''' False until a save or open succeeds, and set back to False by every add or cell edit. The
    ''' open and close prompts depend on it.
    ''' </summary>
    Private Saved As Boolean = False
    ''' <summary>
    ''' True while a grid cell editor is open, so the Delete key can clear cell text without
    ''' deleting the focused row.
    ''' </summary>
    Private Editing As Boolean = False

    ''' <summary>
    ''' Each LangText pairs a language key with default text. The public fields are read by the
    ''' language engine, and their Text is used for message boxes, the default project name and the
    ''' report labels.
    ''' </summary>
    Public dlgDeleteProjectItem As New LangText("dlgDeleteProjectItem", "Please confirm you wish to delete the selected fan?")
    Public dlgNotSelectedItem As New LangText("dlgNotSelectedItem", "Please select at least one fan to delete.")
    Public dlgDeleteAllFans As New LangText("dlgDeleteAllFans", "Please confirm you wish to delete all fans?")
    Public dlgNoFansInProject As New LangText("dlgNoFansInProject", "There are no fans in this project, please add at least one to save.")
    Public dlgOpenNewProject As New LangText("dlgOpenNewProject", "You have unsaved changes that will be lost. Do you wish to continue?")
    Public dlgProjectFileError As New LangText("dlgProjectFileError", "Error with project file")
    Public dlgPrintoutAtLeastOneFan As New LangText("dlgPrintoutAtLeastOneFan", "Please add at least one fan to the project.")
    Public dlgCloseProject As New LangText("dlgCloseProject", "You have unsaved changes, Would you like to save the project before you close?")
    Public dlgNewProjectText As New LangText("dlgNewProjectText", "Untitled Project")
    Public dlgError As New LangText("dlgError", "Error with project file")
    Public dlgTelephone As New LangText("dlgTelephone", "Telephone")
    Public dlgFax As New LangText("dlgFax", "Fax")
    Public dlgWebsite As New LangText("dlgWebsite", "Website")
    Public dlgEmail As New LangText("dlgEmail", "Email")

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Translates the form's captions, then adds the unit to the speed column caption after
    ''' translation.
    ''' </summary>
    Public Sub UpdateLanguages()
        clsLanguageEngine.ProcessLanguage(Me)
        colSpeed.Caption &= " (RPM)" ' since we don't need to translate units
    End Sub

#End Region

#Region "View Technical Information"

    ''' <summary>
    ''' Opens the technical view only when a fan row is focused; accessory rows have a parent node
    ''' and are ignored.
    ''' </summary>
    Private Sub GridToTechnical()
        If Not tlProject.FocusedNode Is Nothing AndAlso tlProject.FocusedNode.ParentNode Is Nothing Then
            ' Tag is read late-bound here. The fan's description is recorded as a view metric
            ' before the fan is handed to the technical form.
            Metrics.Record(Metrics.ElementType.FanView, tlProject.FocusedNode.Tag.Description, -1)

            ' Convert Grid Row to Technical Information
            frmTechnical.ProcessFan(tlProject.FocusedNode.Tag)
            clsGlobal.SwitchForm(frmTechnical)
        End If
    End Sub

#End Region

#Region "Add Fan to Project"

    ''' <summary>
    ''' Public entry point that places a fan in the project. It also clears Saved and marks the
    ''' title with an asterisk.
    ''' </summary>
    Public Sub AddFan(ByVal Fan As ElteDorFan)

        ' Clone Fan here so that the project is independent from the label
        Dim ClonedFan As Fan = Fan.Clone

        ' Add fan to project
        Project.Items.Add(ClonedFan)

        ' Add Fan to grid
        AddFanToGrid(ClonedFan)

        ' Saved Changes
        Saved = False
        Me.Text = "* " & txtProjectName.Text
    End Sub

    ''' <summary>
    ''' Appends one root row for the fan and one child row for each accessory. Missing quantities on
    ''' the fan and its accessories are replaced with 1 in both the grid and the objects.
    ''' </summary>
    Private Sub AddFanToGrid(ByVal Fan As ElteDorFan)

        ' Node is still Nothing when it is passed as the parent to AppendNode, so the fan row is
        ' created at the root level.
        Dim Node, AccessoryNode As DevExpress.XtraTreeList.Nodes.TreeListNode
        Dim NodeData As New ArrayList
        NodeData.Add("") ' add blank string for the first column which is not used

        ' Add data to Grid
        Node = Me.tlProject.AppendNode(NodeData.ToArray, Node)

        ' Populate Node Information
        Node.Item(colDescription) = Fan.Description
        Node.Item(colCRMCode) = CType(Fan.Motors.ActiveMotor, ElteDorMotor).CRM
        Node.Item(colPower) = Conversion.RoundPower(Fan.SelectionInputPower, 3)

        ' Output Speed as single value or pitch angle for variable pitch fans
        If Fan.SelectionSpeed2 > 0 Then
            ' Two speeds are shown together, e.g. 1450.4 and 960.6 display as "1450 / 961".
            Node.Item(colSpeed) = String.Format("{0} / {1}", Math.Round(Fan.SelectionSpeed), Math.Round(Fan.SelectionSpeed2))
        Else
            ' A speed of -1 means there is no fixed speed, so the pitch angle is shown instead
            ' with one decimal and a V suffix, e.g. 12.46 becomes "12.5V".
            Node.Item(colSpeed) = If(Fan.SelectionSpeed <> -1, Math.Round(Fan.SelectionSpeed), String.Format("{0:F1}V", Fan.SelectionPitchAngle))
        End If

        Node.Item(colPrice) = Fan.Price
        Node.Item(colHoursDay) = CType(Fan.SelectionInformation, ElteDorSelectionInformation).WorkingHoursPerDay
        Node.Item(colDaysYear) = CType(Fan.SelectionInformation, ElteDorSelectionInformation).WorkingDaysPerYear
        Node.Item(colHoursYear) = CType(Fan.SelectionInformation, ElteDorSelectionInformation).WorkingHoursPerYear
        ' Runs the energy calculation first so that KWhPerYear and KWhCostPerYear are current when
        ' they are read into the row.
        UpdateEnergyCalc(Fan)
        Node.Item(colAnnualEnergy) = Math.Round(Fan.KWhPerYear, 1)
        Node.Item(colAnnualEnergyCost) = Math.Round(Fan.KWhCostPerYear, 2)
        Node.ImageIndex = 0
        Node.SelectImageIndex = 0
        ' The fan object in Tag is what the delete, edit, footer and technical-view code read
        ' back.
        Node.Tag = Fan

        ' Loop in the accessories
        If Fan.Accessories.Count > 0 Then
            ' Declared once outside the loop and overwritten for each accessory row.
            Dim TotalPrice As Single
            Node.HasChildren = True
            For i As Integer = 0 To Fan.Accessories.Count - 1
                NodeData.Clear()
                NodeData.Add("")

                AccessoryNode = Me.tlProject.AppendNode(NodeData.ToArray, Node)
                AccessoryNode.Tag = "accessory"
                AccessoryNode.Item(Me.tlProject.Columns("Description")) = Fan.Accessories(i).Description
                AccessoryNode.Item(Me.tlProject.Columns("CRMCode")) = Fan.Accessories(i).SKU
                AccessoryNode.Item(Me.tlProject.Columns("Power")) = CType(Fan.Accessories(i), ElteDorAccessory).InputPower

                ' A quantity of 0 is treated as 1 and written back to the accessory, so its total
                ' price and later saves use 1.
                If Fan.Accessories(i).Quantity = 0 Then
                    AccessoryNode.Item(Me.tlProject.Columns("Quantity")) = 1
                    Fan.Accessories(i).Quantity = 1
                Else
                    AccessoryNode.Item(Me.tlProject.Columns("Quantity")) = Fan.Accessories(i).Quantity
                End If

                AccessoryNode.Item(Me.tlProject.Columns("Price")) = Fan.Accessories(i).Price
                ' The row total is price times quantity, e.g. 40 × 3 = 120.
                TotalPrice = AccessoryNode.Item(Me.tlProject.Columns("Price")) * AccessoryNode.Item(Me.tlProject.Columns("Quantity"))
                AccessoryNode.Item(Me.tlProject.Columns("TotalPrice")) = TotalPrice
                ' The accessory's Tag goes in the ID column. The delete and edit handlers compare
                ' against this value to find the accessory again.
                AccessoryNode.Item(Me.tlProject.Columns("ID")) = Fan.Accessories(i).Tag
            Next
        End If

        If Not Fan.Reference Is Nothing Then
            Node.Item(Me.tlProject.Columns("Reference")) = Fan.Reference
        End If

        ' Zero or negative quantities become 1 on both the row and the fan.
        If Fan.Quantity > 0 Then
            Node.Item(Me.tlProject.Columns("Quantity")) = Fan.Quantity
        Else
            Node.Item(Me.tlProject.Columns("Quantity")) = 1
            Fan.Quantity = 1
        End If

        Node.Item(Me.tlProject.Columns("ID")) = Fan.Guid

        ' Uses the Price cell filled earlier, so a negative "Enquire" price gives a negative total
        ' that is also drawn as "Enquire".
        Dim FanTotalPrice As Single = Node.Item(Me.tlProject.Columns("Price")) * Node.Item(Me.tlProject.Columns("Quantity"))
        Node.Item(Me.tlProject.Columns("TotalPrice")) = FanTotalPrice
        Me.tlProject.SetFocusedNode(Node)
    End Sub

    Private Sub btnViewTechnical_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewTechnical.ItemClick
        GridToTechnical()
    End Sub

#End Region

#Region "Delete Fan from Project"

    ''' <summary>
    ''' Removes the focused row from the project model, then from the grid. Deleting a fan row also
    ''' takes its accessory child rows away with it.
    ''' </summary>
    Private Sub btnClearSelected_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnClearSelected.ItemClick
        ' Set Node
        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode = Me.tlProject.FocusedNode

        If Not Node Is Nothing Then
            If DevExpress.XtraEditors.XtraMessageBox.Show(dlgDeleteProjectItem.Text, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim ThisFan As ElteDorFan
                If Node.ParentNode Is Nothing Then
                    ' This is a parent node with a fan in the tag
                    ThisFan = CType(Node.Tag, ElteDorFan)

                    ' Find and remove the fan from the index of the project class that contains the data
                    ' TreeListNode.Index always returns 0, see http://www.devexpress.com/Support/Center/p/B5471.aspx
                    For i As Integer = (Me.Project.Items.Count - 1) To 0 Step -1
                        ' Matches by reference, because the row's Tag is the same object stored in
                        ' the project. The loop runs backwards so RemoveAt does not shift indexes
                        ' that have not been checked yet.
                        If ThisFan Is Me.Project.Items(i) Then
                            ' Remove Fan from Project
                            Me.Project.Items.RemoveAt(i)
                        End If
                    Next
                Else
                    ' This is a child node. This will either be an accessory
                    ' The parent node tag contains the fan object
                    ThisFan = CType(Node.ParentNode.Tag, ElteDorFan)
                    If Node.Tag = "accessory" Then
                        ' Find and update the accessory in the parent fan object
                        For i As Integer = 0 To ThisFan.Accessories.Accessories.Count - 1
                            ' Only the first accessory whose Tag equals the row's ID is removed.
                            If ThisFan.Accessories(i).Tag = Node.Item(Me.tlProject.Columns("ID")) Then
                                ' Remove the accessory through it's node tag
                                ThisFan.Accessories.Accessories.RemoveAt(i)
                                Exit For
                            End If
                        Next
                    End If
                End If

                ' Delete the node and it's values from the grid
                Me.tlProject.DeleteSelectedNodes()
            End If
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(Me.dlgNotSelectedItem.Text, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Empties both the project list and the grid after confirmation.
    ''' </summary>
    Private Sub btnClearAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnClearAll.ItemClick
        If DevExpress.XtraEditors.XtraMessageBox.Show(dlgDeleteAllFans.Text, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            Me.Project.Items.Clear()
            Me.tlProject.ClearNodes()
        End If
    End Sub

#End Region

#Region "Save Project Methods"

    ''' <summary>
    ''' Saving needs at least one fan. The header text boxes are copied into the project first so
    ''' they are saved with it.
    ''' </summary>
    Private Sub btnSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSave.ItemClick

        ' Set Reference
        If Me.Project.Items.Count > 0 Then
            Project.Name = txtProjectName.Text
            Project.Reference = txtDesigner.Text
            Project.ProjectDate = txtDate.Text
            Project.Company = txtCustomer.Text
            Project.Contact = txtElteDorContact.Text
            Project.QuoteNumber = txtQuoteNumber.Text

            ' Save Project
            dlgXMLSave.DefaultExt = "fac"
            ' Filter index 1 is the compressed .fac format, and that index decides the compression
            ' flag passed to SerializeToFile.
            dlgXMLSave.Filter = "ElteDor Compressed Project Files (*.fac)|*.fac|ElteDor Project Files (*.fap)|*.fap"
            dlgXMLSave.RestoreDirectory = True
            dlgXMLSave.FileName = ""
            dlgXMLSave.OverwritePrompt = True

            If dlgXMLSave.ShowDialog = Windows.Forms.DialogResult.OK Then
                Helpers.SerializeToFile(Project, dlgXMLSave.FileName, True, dlgXMLSave.FilterIndex = 1)
                ' Saved is set only when the dialog is confirmed. If the dialog is cancelled,
                ' Saved stays False, which FormClosing relies on to cancel the close.
                Saved = True

                ' Metric: Save Project
                Metrics.Record(Metrics.ElementType.ProjectSaved, txtProjectName.Text, -1)

            End If
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(dlgNoFansInProject.Text, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

#End Region

#Region "Update Grid Information"

    ''' <summary>
    ''' Copies an edited cell back to the fan or accessory object, then recomputes the row total and
    ''' marks the project unsaved.
    ''' </summary>
    Private Sub tlProject_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTreeList.CellValueChangedEventArgs) Handles tlProject.CellValueChanged
        Dim Node As DevExpress.XtraTreeList.Nodes.TreeListNode = e.Node
        Dim TotalPrice As Single
        Dim Fan As ElteDorFan
        Dim FanNode As DevExpress.XtraTreeList.Nodes.TreeListNode

        If e.Node.ParentNode Is Nothing Then
            Fan = CType(Node.Tag, ElteDorFan)

            ' Changing the fan quantity also sets every accessory row under it to the same
            ' quantity, e.g. a fan quantity of 4 gives each accessory row 4, and their totals are
            ' recalculated.
            If e.Column Is Me.colQuantity Then
                Fan.Quantity = Node.Item(colQuantity)

                For Each FanNode In Node.Nodes
                    ' Set Accessory Quantity
                    If FanNode.Tag = "accessory" Then FanNode.Item(Me.colQuantity) = Node.Item(colQuantity)

                    ' Update Total Price
                    TotalPrice = FanNode.Item(Me.colPrice) * FanNode.Item(Me.colQuantity)
                    FanNode.Item(Me.colTotalPrice) = TotalPrice
                Next
            End If
            Fan.Reference = Node.Item(Me.colReference)
            Fan.Price = Node.Item(Me.colPrice)

            Dim FanInfo As ElteDorSelectionInformation = CType(Fan.SelectionInformation, ElteDorSelectionInformation)

            'Setting  working hours year
            If String.IsNullOrEmpty(CType(Node.Item(colHoursYear), String)) OrElse _
                ((FanInfo.WorkingHoursPerDay * FanInfo.WorkingDaysPerYear = Node.Item(colHoursYear)) Or _
                (Node.Item(colHoursYear) = 0)) Then

                FanInfo.WorkingHoursPerYearOverride = 0
                Node.Item(colHoursYear) = FanInfo.WorkingHoursPerYear
            Else
                FanInfo.WorkingHoursPerYearOverride = CType(Node.Item(colHoursYear), Double)
            End If

            ' Energy is recalculated after the hours change so the annual energy and cost cells
            ' match the new hours.
            UpdateEnergyCalc(Fan)
            Node.Item(colAnnualEnergy) = Math.Round(Fan.KWhPerYear, 1)
            Node.Item(colAnnualEnergyCost) = Math.Round(Fan.KWhCostPerYear, 2)
        ElseIf Node.Tag = "accessory" Then
            Fan = CType(Node.ParentNode.Tag, ElteDorFan)
            ' Finds the accessory by comparing its Tag with the row's ID cell, then copies the
            ' edited quantity and price into every match.
            For Each Accessory As Drabetec.Cheetah2.Accessory In Fan.Accessories.Accessories
                If Accessory.Tag = Node.Item(Me.colID) Then
                    Accessory.Quantity = Node.Item(Me.colQuantity)
                    Accessory.Price = Node.Item(Me.colPrice)
                End If
            Next
        End If
        ' Update Total Price
        TotalPrice = Node.Item(Me.colPrice) * Node.Item(Me.colQuantity)
        Node.Item(Me.colTotalPrice) = TotalPrice

        ' Saved Changes
        Saved = False
        Me.Text = "* " & txtProjectName.Text
    End Sub
    ''' <summary>
    ''' Runs an ErP 2015 energy calculation for a single fan. It uses the fan's ERP type,
    ''' installation type A, and the hours per year and energy cost from its selection information.
    ''' The three results are stored on the fan.
    ''' </summary>
    Private Sub UpdateEnergyCalc(ByVal fan As ElteDorFan)
        Dim FanInfo As ElteDorSelectionInformation = CType(fan.SelectionInformation, ElteDorSelectionInformation)
        Dim myEnergyCalc As New EnergyCalculation(Constants.EnergyCalculationPowerType.IERPFan, 1, False, _
                                                  FanInfo.WorkingHoursPerYear, FanInfo.EnergyCost, _
                                                  fan.ERPFanType, Constants.InstallationType.A, _
                                                  EnergyCalculation.ErPMethod.ErP2015)

        myEnergyCalc.CalculateEnergy(fan, Nothing)

        fan.KWh = myEnergyCalc.Output.KWh
        fan.KWhCostPerYear = myEnergyCalc.Output.KWhCostPerYear
        fan.KWhPerYear = myEnergyCalc.Output.KWhPerYear
    End Sub
#End Region

#Region "Open Project"

    ''' <summary>
    ''' Asks for confirmation unless Saved is True. Saved starts False, so even a fresh form asks,
    ''' and any answer other than No continues.
    ''' </summary>
    Private Sub btnOpen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOpen.ItemClick

        ' If we have an open and saved project, or an unsaved project that doesn't contain any unsaved fans
        If Saved OrElse DevExpress.XtraEditors.XtraMessageBox.Show(dlgOpenNewProject.Text, "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.No Then
            ' One filter covers both extensions. OpenProject chooses decompression from the file
            ' extension itself.
            dlgXMLOpen.Filter = "ElteDor Project Files (*.fac *.fap)|*.fac;*.fap;"
            dlgXMLOpen.RestoreDirectory = True
            dlgXMLOpen.FileName = ""

            If dlgXMLOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                OpenProject(dlgXMLOpen.FileName)
                ' Metric : Open Project
                Metrics.Record(Metrics.ElementType.ProjectOpened, txtProjectName.Text, -1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Public so a path can be opened directly, without the dialog. The whole load runs under a
    ''' wait cursor that is restored in Finally.
    ''' </summary>
    Public Sub OpenProject(ByVal path As String)

        Try
            Cursor = Cursors.WaitCursor
            ' Lets the wait cursor appear before the deserialization blocks the UI thread.
            Application.DoEvents()

            ' Make the new project and deserialize to 
            Dim LoadedProject As New Project
            ' Only a ".fac" extension, compared case-insensitively, is read as compressed.
            Helpers.DeserializeFromPath(path, LoadedProject, New IO.FileInfo(path).Extension.ToLower = ".fac")
            LoadedProject.UpgradeProject()
            ' The field is replaced only after deserializing and upgrading succeed. If either
            ' throws, the outer Catch reports the error and the current project stays in place.
            Me.Project = LoadedProject

            Try

                ' Add fans to the grid
                tlProject.Nodes.Clear()

                ' Items are sorted before rows are added, so the grid shows them in the project's
                ' stored order.
                Project.Items.SortByOrder()

                Try
                    ' Suspends grid redraws while all rows are added. EndUpdate is in Finally so
                    ' the grid redraws even if adding a row throws.
                    tlProject.BeginUpdate()
                    For i As Integer = 0 To Project.Items.Count - 1
                        Me.AddFanToGrid(Project.Items(i))
                    Next
                    If tlProject.Nodes.Count > 0 Then
                        tlProject.FocusedNode = tlProject.Nodes(0)
                    End If
                Finally
                    tlProject.EndUpdate()
                End Try

                With Project
                    Me.txtProjectName.Text = .Name
                    Me.txtDesigner.Text = .Reference
                    Me.txtDate.Text = .ProjectDate
                    Me.txtCustomer.Text = .Company
                    Me.txtElteDorContact.Text = .Contact
                    Me.txtQuoteNumber.Text = .QuoteNumber
                End With

                ' Set Saved
                Saved = True

                ' The title shows the name and path without an asterisk, because a freshly loaded
                ' project counts as saved.
                Me.Text = Me.txtProjectName.Text & "(" & path & ")"

            Catch ex As Exception
                ' Errors while rebuilding the grid or filling the header come here. The project
                ' field has already been replaced by this point.
                DevExpress.XtraEditors.XtraMessageBox.Show(dlgError.ToString, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch loadEx As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(dlgProjectFileError.Text, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

#End Region

#Region "Close Form"

    Private Sub btnClose_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnClose.ItemClick
        Me.Close()
    End Sub

#End Region

#Region "Total Column"

    ''' <summary>
    ''' For the price footer, "Enquire" is shown if any fan row has a negative price. For the power
    ''' footer, input power × quantity is summed over the root rows, e.g. 1.5 kW × 2 + 0.75 kW × 1 =
    ''' 3.75 kW.
    ''' </summary>
    Private Sub tlProject_CustomDrawFooterCell(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawFooterCellEventArgs) Handles tlProject.CustomDrawFooterCell
        If e.Column Is colPrice Then
            For Each PriceNode As DevExpress.XtraTreeList.Nodes.TreeListNode In Me.tlProject.Nodes
                If PriceNode.Item(colPrice) < 0 Then
                    e.Text = "Enquire"
                    Exit For
                End If
            Next
        ElseIf e.Column Is Me.colPower Then
            Dim TotalPower As Double = 0

            ' Nodes holds only root rows, so accessory power is not part of this sum.
            For Each Node As DevExpress.XtraTreeList.Nodes.TreeListNode In Me.tlProject.Nodes
                If Not Node.Tag Is Nothing Then
                    ' The exact-type test skips accessory rows (String tags), and would also skip
                    ' any subclass of ElteDorFan.
                    If Node.Tag.GetType Is GetType(ElteDorFan) Then TotalPower += (CType(Node.Tag, ElteDorFan).SelectionInputPower * CType(Node.Tag, ElteDorFan).Quantity)
                End If
            Next

            e.Text = Conversion.PowerToString(TotalPower, Constants.PowerUnit.kW, True, 3, Nothing)
        End If

    End Sub

    Private Sub tlProject_CustomDrawNodeCell(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawNodeCellEventArgs) Handles tlProject.CustomDrawNodeCell
        ' A negative price or total, e.g. -1, is drawn as "Enquire" instead of the number.
        If (e.Column Is colPrice Or e.Column Is colTotalPrice) AndAlso (e.CellValue < 0) Then
            e.CellText = "Enquire"
        End If
    End Sub

#End Region

#Region "Double Click to Technical"

    Private Sub tlProject_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlProject.DoubleClick
        GridToTechnical()
    End Sub

#End Region

#Region "Handle Button State"

    ''' <summary>
    ''' A fan row enables printing, saving and the technical view. An accessory row enables printing
    ''' and saving but not the technical view. With no focused row, all three are disabled.
    ''' </summary>
    Private Sub tlProject_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles tlProject.FocusedNodeChanged
        If Not e.Node Is Nothing Then
            If e.Node.ParentNode Is Nothing Then
                btnPrint.Enabled = True
                btnViewTechnical.Enabled = True
                btnSave.Enabled = True
            Else
                btnPrint.Enabled = True
                btnViewTechnical.Enabled = False
                btnSave.Enabled = True
            End If
        Else
            btnPrint.Enabled = False
            btnViewTechnical.Enabled = False
            btnSave.Enabled = False
        End If
    End Sub

#End Region

#Region "Handle Form Closing"

    ''' <summary>
    ''' Prompts only when there are fans and unsaved changes. Yes runs the save handler, and if that
    ''' save does not complete (dialog cancelled, so Saved stays False), the close is cancelled.
    ''' Cancel always keeps the form open, and No closes without saving.
    ''' </summary>
    Private Sub frmProject_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Project.Items.Count > 0 And Saved = False Then
            Select Case DevExpress.XtraEditors.XtraMessageBox.Show(dlgCloseProject.Text, "", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    btnSave_ItemClick(Nothing, Nothing)
                    If Not Saved Then e.Cancel = True
                Case Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub

#End Region

#Region "Delete Key Handler"

    ''' <summary>
    ''' The Delete key does nothing while a cell editor is open, so deleting text inside a cell does
    ''' not remove the row.
    ''' </summary>
    Private Sub frmProject_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Delete And Not Me.Editing Then
            btnClearSelected_ItemClick(Nothing, Nothing)
        End If
    End Sub

#End Region

#Region "Form Load"

    ''' <summary>
    ''' Applies translations, then fills in today's date and the default project name.
    ''' </summary>
    Private Sub frmProject_Load(ByVal sender As Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load

        ' Update Language when form loads
        UpdateLanguages()

#If PRODUCT = "cheetah2ni" Then
#Else
        ' Load Default Values
        With My.Settings
        End With
#End If

        ' Load default values
        txtDate.Text = Date.Today
        txtProjectName.Text = dlgNewProjectText.Text

        ' Set Title
        If Project.Items.Count > 0 Then
            Me.Text = "* " & txtProjectName.Text
        Else
            Me.Text = txtProjectName.Text
        End If

        ' Set Price and Overall Price to Hidden
        colPrice.Visible = False
        colTotalPrice.Visible = False

        ' Set selected power to the power summary
        If frmMain.ProgramMode = Drabetec.Cheetah2.Constants.ProgramMode.Default Then
            ' In default program mode the power footer summary is turned off.
            colPower.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.None
        End If
    End Sub

#End Region

#Region "Set Custom Summary"

    ''' <summary>
    ''' Adds up each fan's input power plus each accessory's input power. Quantities are not applied
    ''' here, e.g. a 1.5 kW fan with a 0.2 kW accessory gives 1.7 kW.
    ''' </summary>
    Private Sub tlProject_GetCustomSummaryValue(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetCustomSummaryValueEventArgs) Handles tlProject.GetCustomSummaryValue
        Dim TotalPower As Single
        If e.Column.Name = Me.colPower.Name Then
            For j As Integer = 0 To Project.Items.Count - 1
                TotalPower += CType(Project.Items(j), ElteDorFan).SelectionInputPower
                ' Now for each accessory
                For k As Integer = 0 To CType(Project.Items(j), ElteDorFan).Accessories.Count - 1
                    ' Add this to the total power
                    TotalPower += CType(CType(Project.Items(j), ElteDorFan).Accessories(k), ElteDorAccessory).InputPower
                Next
            Next
            e.CustomValue = Conversion.PowerToString(TotalPower, Constants.PowerUnit.kW, True, 3, Nothing)
        End If
    End Sub

#End Region

#Region "Suppress Delete Key on Quantity Change"

    ''' <summary>
    ''' The Editing flag is cleared when the editor closes and set just before it opens, so it
    ''' follows the editor's whole lifetime for the Delete key check.
    ''' </summary>
    Private Sub tlProject_HiddenEditor(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlProject.HiddenEditor
        Me.Editing = False
    End Sub

    Private Sub tlProject_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tlProject.ShowingEditor
        Me.Editing = True
    End Sub

#End Region

#Region "Return to selector"

    ''' <summary>
    ''' Hiding keeps the form and its project in memory without raising FormClosing, so no save
    ''' prompt appears.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        Me.Hide()
    End Sub

#End Region

#Region "Printing"

    ''' <summary>
    ''' Does nothing when the project is empty. Otherwise it copies the header text boxes into the
    ''' project so the report shows unsaved header edits, then builds the offer, technical, chart
    ''' and drawing sections in that order.
    ''' </summary>
    Private Sub btnPrint_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrint.ItemClick
        If Project.Count = 0 Then
            ' If there are no fans
            Exit Sub
        End If

        ' Metric : Print Project
        Metrics.Record(Metrics.ElementType.PrintProject, txtProjectName.Text, -1)

        ' Save Project Information
        With Project
            .Name = txtProjectName.Text
            .Reference = txtDesigner.Text
            .ProjectDate = txtDate.Text
            .Company = txtCustomer.Text
            .Contact = txtElteDorContact.Text
            .QuoteNumber = txtQuoteNumber.Text
        End With

        Dim Reporting As clsReportManager
        Dim PrintOut As New List(Of clsReportManager.PrintType)

        PrintOut.Add(clsReportManager.PrintType.Offer)
        PrintOut.Add(clsReportManager.PrintType.Technical)
        PrintOut.Add(clsReportManager.PrintType.Chart)
        PrintOut.Add(clsReportManager.PrintType.Drawing)

        Reporting = New clsReportManager(Project, PrintOut)

        'Process C1Report Language
        clsLanguageEngine.ProcessLanguage(Reporting)

        ' Forces a garbage collection before the reports are generated.
        GC.Collect()

        ' Using disposes the preview form once its modal dialog closes. The Finally restores the
        ' cursor even if report generation throws.
        Using PrintPreview As New frmPrintPreview
            Try
                Cursor = Cursors.WaitCursor

                'Create the report and set the document to C1PrintPreviewControl
                Dim PrintCollection As C1.C1Preview.C1MultiDocument
                PrintCollection = Reporting.GenerateReports()
                PrintPreview.C1PrintPreviewControl1.Document = PrintCollection

                'Display the report
                PrintPreview.ShowDialog()
            Finally
                Cursor = Cursors.Default
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Attached during PDF export so that a collection runs each time the multi-document raises
    ''' ItemGenerated.
    ''' </summary>
    Private Sub ReportItemGenerated(ByVal sender As C1.C1Preview.C1MultiDocument, ByVal e As C1.C1Preview.MultiDocumentItemEventArgs)
        GC.Collect()
    End Sub

#End Region

#Region "Export to PDF"

    ''' <summary>
    ''' Builds the same four report sections as printing, but writes them to a chosen PDF file
    ''' instead of showing a preview.
    ''' </summary>
    Private Sub btnPDF_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPDF.ItemClick
        If Project.Count = 0 Then
            Exit Sub
        End If

        ' Metric : Print Project
        Metrics.Record(Metrics.ElementType.PrintProject, txtProjectName.Text, -1)

        ' Save Project Information
        With Project
            .Name = txtProjectName.Text
            .Reference = txtDesigner.Text
            .ProjectDate = txtDate.Text
            .Company = txtCustomer.Text
            .Contact = txtElteDorContact.Text
            .QuoteNumber = txtQuoteNumber.Text
        End With

        Dim Reporting As clsReportManager
        Dim PrintOut As New List(Of clsReportManager.PrintType)

        PrintOut.Add(clsReportManager.PrintType.Offer)
        PrintOut.Add(clsReportManager.PrintType.Technical)
        PrintOut.Add(clsReportManager.PrintType.Chart)
        PrintOut.Add(clsReportManager.PrintType.Drawing)

        Reporting = New clsReportManager(Project, PrintOut)

        'Process C1Report Language
        clsLanguageEngine.ProcessLanguage(Reporting)

        GC.Collect()

        ' Reports are generated only after a file name is confirmed. If the dialog is cancelled,
        ' nothing is generated.
        Using dlgSave As New System.Windows.Forms.SaveFileDialog
            dlgSave.DefaultExt = "pdf"
            dlgSave.Filter = "Adobe Acrobat PDF File (*.pdf)|*.pdf"
            dlgSave.RestoreDirectory = True
            dlgSave.FileName = ""
            dlgSave.OverwritePrompt = True

            If dlgSave.ShowDialog() = DialogResult.OK Then
                Try
                    Cursor = Cursors.WaitCursor

                    'Create the report and set the document to C1PrintPreviewControl
                    Dim PrintCollection As C1.C1Preview.C1MultiDocument
                    PrintCollection = Reporting.GenerateReports()
                    ' The handler is attached before Export, so any ItemGenerated events raised
                    ' during the export trigger a collection.
                    AddHandler PrintCollection.ItemGenerated, AddressOf ReportItemGenerated
                    PrintCollection.Export(dlgSave.FileName, True)
                Finally
                    Cursor = Cursors.Default
                End Try
            End If
        End Using


    End Sub

#End Region

End Class
