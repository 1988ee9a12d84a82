' Builds a list of fan ranges as clickable rows, and when one is picked, loads its subcategories
' and fan groups into a checkbox list. The ids of the checked groups collect in _FanGroups, which
' btnSelect hands to frmFanSelection before switching to it. State flows through _Range (the row
' last clicked) and _CurRange (the range last sent on), and through control Tags: buttons and row
' panels carry range rows, subcategory checks and their panels share a subcategory id, and group
' checks carry a group id. On auto-startup, the Shown handler clicks one range button and then
' btnSelect in code.
Imports Drabetec.Cheetah2.ElteDor
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices

Public Class frmProducts

    ''' <summary>
    ''' Holds the Tag ids of checked fan groups, without duplicates; filled only by
    ''' checkEdit_CheckedChanged and emptied whenever a new range is clicked.
    ''' </summary>
    Private _FanGroups As New ArrayList
    ''' <summary>
    ''' Range row taken from the Tag of the last clicked range button; btnSelect_Click reads it, so
    ''' it stays Nothing until a range has been clicked.
    ''' </summary>
    Private _Range As ElteDorDataSet.tFanRangesRow
    ''' <summary>
    ''' Id of the range last passed to frmFanSelection, compared against _Range to decide whether
    ''' that form's results and inputs must be reset.
    ''' </summary>
    Private _CurRange As String

    Public dlgSelectedProducts As New LangText("dlgSelectedProducts", "Selected Products: ")
    Public dlgSelectOneProduct As New LangText("dlgSelectOneProduct", "Please Select at least one Product.")
    Public dlgNoProductsSelected As New LangText("dlgNoProductsSelected", "No Products Selected")

    ''' <summary>
    ''' SetMyUltraFlatPainter runs before InitializeComponent, so every designer-created control is
    ''' built after the painter table has been altered.
    ''' </summary>
    Public Sub New()

        SetMyUltraFlatPainter()

        ' Init the VS 2008  UltraFlatPanter code
        ' This call is required by the windows form designer.


        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SetMyUltraFlatPainter()
        ' Reads the non-public static "painters" array of the DevExpress helper through reflection
        ' and overwrites its entry at index 1, which changes painting for the whole process, not
        ' just this form.
        Dim painters As DevExpress.LookAndFeel.BaseLookAndFeelPainters() = CType(GetType(DevExpress.LookAndFeel.LookAndFeelPainterHelper).GetField("painters", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing), DevExpress.LookAndFeel.BaseLookAndFeelPainters())

        painters(1) = New MyUltraFlatLookAndFeelPainters(Nothing)

    End Sub


    ''' <summary>
    ''' Reapplies translated texts, points the browser at the language's html index page and
    ''' rebuilds the range rows so their labels use the new language.
    ''' </summary>
    Public Sub UpdateLanguages()

        ProcessLanguage(Me)

        Using langadapt As New dsLanguagesTableAdapters.tLexiconLanguageTableAdapter
            ' The language value from My.Settings.Language is looked up through the adapter, and
            ' the result names the folder under html, giving a path like <app
            ' dir>\html\<language>\index.htm.
            webBrowser.Navigate(My.Application.Info.DirectoryPath & String.Format("\html\{0}\index.htm", langadapt.GetLanguage(My.Settings.Language)))
        End Using

        ReloadRanges()

    End Sub

    Public Sub ResetPermissions()
    End Sub

    Private Sub ReloadRanges()

        ' Old range rows are removed before new ones are added, so calling this again leaves no
        ' duplicates.
        pnlProducts.Controls.Clear()

        Using TableAdapt As New ElteDorDataSetTableAdapters.tFanRangesTableAdapter, DataTable As New ElteDorDataSet.tFanRangesDataTable

            ' Only ranges returned for the "FRANCE" profile become rows.
            TableAdapt.FillByProgramModeProfile(DataTable, "FRANCE")

            Dim i As Integer = 0

            ' Starting colour of the left strip; each row lightens it once more, so the first row
            ' gets the darkest strip.
            Dim lastcolor As Color = Color.FromArgb(20, 125, 185)

            Dim labheight As Integer = 120

            For Each Range As ElteDorDataSet.tFanRangesRow In DataTable

                i += 1

                Dim panel As New System.Windows.Forms.Panel
                ' Every row is 120 pixels high: a 10 px colour strip at x 0, a 310 px label at x
                ' 10 and a 50 px button at x 320, 370 px wide in total.
                panel.Size = New System.Drawing.Size(10, labheight)
                panel.Dock = DockStyle.Top

                Dim HiddenPanel As New System.Windows.Forms.Panel
                HiddenPanel.Size = New System.Drawing.Size(10, labheight)
                HiddenPanel.BackColor = lastcolor

                panel.Controls.Add(HiddenPanel)

                Dim labFanRange As New DevExpress.XtraEditors.LabelControl()
                labFanRange.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
                labFanRange.Size = New Size(310, labheight)
                ' Label text comes from Lang with the range id as key, falling back to the stored
                ' range name.
                labFanRange.Text = Lang(Range.fFanRangeId, Range.fFanRange)
                labFanRange.Font = New System.Drawing.Font("Arial", 9, FontStyle.Bold)
                labFanRange.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                labFanRange.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
                labFanRange.Padding = New System.Windows.Forms.Padding(10)
                labFanRange.Location = New Point(HiddenPanel.Location.X + HiddenPanel.Width, 0)
                labFanRange.Cursor = System.Windows.Forms.Cursors.Hand

                ' The image file name is the upper-cased range id passed through CorrectFileName;
                ' if no such png exists, the label shows text only.
                Dim corrImageName As String = clsGlobal.CorrectFileName(Range.fFanRangeId.ToUpper)
                Dim imagePath As String = My.Application.Info.DirectoryPath & String.Format("\images\ranges\{0}.png", corrImageName)
                If System.IO.File.Exists(imagePath) Then
                    labFanRange.Appearance.Image = Drawing.Image.FromFile(imagePath)
                End If
                labFanRange.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.TopCenter

                labFanRange.Appearance.BackColor = Color.White
                labFanRange.Appearance.BackColor2 = Color.FromArgb(229, 230, 236)

                labFanRange.Appearance.GradientMode = LinearGradientMode.Vertical


                panel.Controls.Add(labFanRange)

                Dim btnSelection As New DevExpress.XtraEditors.SimpleButton
                btnSelection.AllowFocus = False
                btnSelection.Size = New System.Drawing.Size(50, labheight)
                btnSelection.Font = New System.Drawing.Font("Arial", 10, FontStyle.Bold)
                btnSelection.Location = New System.Drawing.Point(labFanRange.Location.X + labFanRange.Width, 0)
                btnSelection.Image = My.Resources.next2
                btnSelection.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
                btnSelection.LookAndFeel.UseDefaultLookAndFeel = False
                btnSelection.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
                btnSelection.Appearance.BackColor = Color.White
                btnSelection.Appearance.BackColor2 = Color.FromArgb(229, 230, 236)

                btnSelection.Appearance.GradientMode = LinearGradientMode.Vertical
                ' The button carries the range row itself; btnSelection_Click and the Shown
                ' handler both read it back from Tag.
                btnSelection.Tag = Range
                btnSelection.AllowFocus = True
                btnSelection.Cursor = System.Windows.Forms.Cursors.Hand
                AddHandler btnSelection.Click, AddressOf btnSelection_Click
                ' The label keeps a reference to its button, so clicking the label can forward to
                ' the button's handler.
                labFanRange.Tag = btnSelection
                AddHandler labFanRange.Click, AddressOf lblSelection_Click


                panel.Controls.Add(btnSelection)
                panel.Tag = Range

                ' ControlPaint.Light gives a lighter shade of the current colour, so the strips
                ' grow paler with each range.
                lastcolor = Windows.Forms.ControlPaint.Light(lastcolor)

                pnlProducts.Controls.Add(panel)
                ' With Dock Top, a control brought to the front docks after the others, so each
                ' new row appears below the rows added before it.
                panel.BringToFront()

            Next
        End Using

    End Sub

    ''' <summary>
    ''' UpdateLanguages already calls ReloadRanges, so the rows are built once there and once more
    ''' here.
    ''' </summary>
    Private Sub frmProducts_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        UpdateLanguages()

        ReloadRanges()

        ' Two spaces are appended to the select-all texts and prepended to the btnSelect text.
        btnSelectAll.Text &= "  "
        btnDeselectAll.Text &= "  "
        btnSelect.Text = "  " & btnSelect.Text

        ' The product area stays hidden until a range is picked; btnSelection_Click makes it
        ' visible.
        LayoutControl1.Visible = False

    End Sub

    Private Sub lblSelection_Click(ByVal sender As DevExpress.XtraEditors.LabelControl, ByVal e As EventArgs)

        ' The label's Tag holds its row's button (set in ReloadRanges), so a label click behaves
        ' exactly like a button click.
        Dim clickbtn As DevExpress.XtraEditors.SimpleButton = CType(sender.Tag, DevExpress.XtraEditors.SimpleButton)

        btnSelection_Click(clickbtn, New EventArgs)

    End Sub

    ''' <summary>
    ''' Expects sender to be a range button whose Tag is a tFanRangesRow; it resets the selection,
    ''' highlights the clicked row and rebuilds the product list for that range.
    ''' </summary>
    Private Sub btnSelection_Click(ByVal sender As Object, ByVal e As EventArgs)
        webBrowser.Visible = False
        ' Clearing the group list first matters because the group checks created below add their
        ' ids again as they are checked.
        _FanGroups.Clear()
        ' Fonts and images of the old product controls are released before the scroll area is
        ' emptied.
        DisposeProductControls()
        scrollProducts.Controls.Clear()
        scrollProducts.Visible = False

        LayoutControl1.Visible = True

        _Range = CType(sender.Tag, ElteDorDataSet.tFanRangesRow)

        Try
            ' WM_SETREDRAW with wParam 0 stops pnlProducts from repainting while every row's
            ' border and button colour change, avoiding flicker; it is only sent on Windows NT
            ' platforms.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SendMessage(pnlProducts.Handle, WM_SETREDRAW, New IntPtr(0), IntPtr.Zero)
            Dim btn As DevExpress.XtraEditors.SimpleButton = CType(sender, DevExpress.XtraEditors.SimpleButton)

            ' Every row is reset to no border and a white button first, so afterwards only the
            ' clicked row stands out.
            For Each pnlContainer As Panel In pnlProducts.Controls
                pnlContainer.BorderStyle = System.Windows.Forms.BorderStyle.None

                For Each ctl In pnlContainer.Controls

                    If ctl.GetType Is GetType(DevExpress.XtraEditors.SimpleButton) Then

                        CType(ctl, DevExpress.XtraEditors.SimpleButton).Appearance.BackColor = Color.White

                    End If

                Next

            Next

            btn.Appearance.BackColor = Color.FromArgb(229, 230, 236)
            CType(btn.Parent, Panel).BorderStyle = BorderStyle.FixedSingle

        Finally

            ' In Finally, a nonzero wParam turns redraw back on even if the highlighting threw,
            ' and Refresh repaints the panel once.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SendMessage(pnlProducts.Handle, WM_SETREDRAW, New IntPtr(-1), IntPtr.Zero)
            pnlProducts.Refresh()

        End Try

        Using TableAdapt As New ElteDorDataSetTableAdapters.tFanSubCategoriesTableAdapter, DataTable As New ElteDorDataSet.tFanSubCategoriesDataTable, _
            grouptableadapter As New ElteDorDataSetTableAdapters.tFanGroupsTableAdapter, fangroupdt As New ElteDorDataSet.tFanGroupsDataTable

            ' Each subcategory of the range is checked for fan groups; subcategories without any
            ' groups get neither a checkbox nor a panel.
            TableAdapt.FillByFanRangeId(DataTable, _Range.fFanRangeId)
            For Each fSubCat As ElteDorDataSet.tFanSubCategoriesRow In DataTable
                fangroupdt.Clear()
                grouptableadapter.FillByFanRangeIdFanSubCategoriesId(fangroupdt, _Range.fFanRangeId, fSubCat.fFanSubCategoriesId)
                If fangroupdt.Count > 0 Then
                    Dim subCatCheck As New DevExpress.XtraEditors.CheckEdit
                    subCatCheck.Text = Lang(fSubCat.fFanSubCategoriesId, fSubCat.fFanSubCategories)
                    ' Checked is set before the handler is attached, so building the subcategory
                    ' checkbox does not fire SelectAll_CheckedChanged.
                    subCatCheck.Checked = True
                    subCatCheck.Font = New Font(subCatCheck.Font.FontFamily, 18)
                    subCatCheck.Dock = System.Windows.Forms.DockStyle.Top
                    subCatCheck.Properties.AutoHeight = False
                    subCatCheck.Properties.AutoWidth = True
                    subCatCheck.Properties.AllowFocused = False


                    ' The subcategory id sits in both this checkbox's Tag and its group panel's
                    ' Tag; SelectAll_CheckedChanged pairs them by that shared value.
                    subCatCheck.Tag = fSubCat.fFanSubCategoriesId
                    AddHandler subCatCheck.CheckedChanged, AddressOf SelectAll_CheckedChanged
                    subCatCheck.Margin = New Padding(10)
                    scrollProducts.Controls.Add(subCatCheck)
                    subCatCheck.BringToFront()

                    Dim panel As New Panel
                    panel.Tag = fSubCat.fFanSubCategoriesId

                    panel.Dock = DockStyle.Top
                    panel.Padding = New Padding(15)
                    ' The panel starts at top plus bottom padding, 2 × 15 = 30 px, and grows with
                    ' each group: three groups of height h end at 30 + 3 × (h + 2).
                    panel.Height = 2 * panel.Padding.Top

                    For Each frfcids In fangroupdt
                        subCatCheck = New DevExpress.XtraEditors.CheckEdit
                        subCatCheck.Tag = frfcids.fFanGroupId
                        subCatCheck.Text = Lang(frfcids.fFanGroupId, frfcids.fFanGroup)
                        subCatCheck.Dock = System.Windows.Forms.DockStyle.Top
                        subCatCheck.Properties.AllowFocused = False
                        subCatCheck.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
                        ' With the user-defined check style, the group's pictures take the place
                        ' of the tick box: the plain image shows when checked and the "_u" image
                        ' when unchecked.
                        subCatCheck.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.UserDefined
                        Dim corrImageName As String = clsGlobal.CorrectFileName(frfcids.fFanGroupId.ToUpper)
                        Dim imageback As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, String.Format("Images/Products/{0}.png", corrImageName))
                        Dim imagehover As String = System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, String.Format("Images/Products/{0}_u.png", corrImageName))
                        ' If a group image is missing, Images/noimage.png is used instead; that
                        ' file is loaded without an existence check.
                        If System.IO.File.Exists(imageback) Then
                            subCatCheck.Properties.PictureChecked = Image.FromFile(imageback)
                        Else
                            subCatCheck.Properties.PictureChecked = Image.FromFile(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Images/noimage.png"))
                        End If

                        If System.IO.File.Exists(imagehover) Then
                            subCatCheck.Properties.PictureUnchecked = Image.FromFile(imagehover)
                        Else
                            subCatCheck.Properties.PictureUnchecked = Image.FromFile(System.IO.Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "Images/noimage.png"))
                        End If

                        ' Groups with headers get the handler before Checked is set to True, so
                        ' the event fires now and adds their id to _FanGroups; every available
                        ' group therefore starts selected.
                        If frfcids.fHeaderCount > 0 Then
                            AddHandler subCatCheck.CheckedChanged, AddressOf checkEdit_CheckedChanged
                            subCatCheck.Checked = True
                        Else
                            ' Groups without headers stay indeterminate, show the same picture in
                            ' both states and have no handler, so they are never added to
                            ' _FanGroups.
                            subCatCheck.CheckState = CheckState.Indeterminate
                            subCatCheck.Properties.PictureUnchecked = subCatCheck.Properties.PictureChecked
                            subCatCheck.ForeColor = Color.Gray
                            subCatCheck.Text = Lang(frfcids.fFanGroupId, frfcids.fFanGroup) & " " & Lang("lblComingSoon", "(Coming Soon)")
                        End If

                        ' A documentation link is added only when the URL column is neither null
                        ' nor empty.
                        If Not frfcids.IsfSpecificationURLNull AndAlso Not String.IsNullOrEmpty(frfcids.fSpecificationURL) Then
                            Dim DocsLink As New System.Windows.Forms.LinkLabel
                            DocsLink.Text = Lang("lblViewProductDocumentation", "View Product Documentation")
                            DocsLink.LinkBehavior = LinkBehavior.AlwaysUnderline
                            DocsLink.LinkColor = Color.Navy
                            ' In program mode 0 the link uses fSpecificationURL; in other modes it
                            ' uses fSpecificationURL_PT, falling back to fSpecificationURL when
                            ' that column is null.
                            If frmMain.ProgramMode = 0 Then
                                DocsLink.Tag = frfcids.fSpecificationURL
                            Else
                                DocsLink.Tag = If(frfcids.IsfSpecificationURL_PTNull(), frfcids.fSpecificationURL, frfcids.fSpecificationURL_PT)
                            End If

                            DocsLink.Dock = DockStyle.Right
                            DocsLink.TextAlign = ContentAlignment.MiddleCenter
                            AddHandler DocsLink.LinkClicked, AddressOf LinkClicked

                            subCatCheck.Controls.Add(DocsLink)
                        End If

                        subCatCheck.Margin = New Padding(10)
                        Dim panel1 As New Panel
                        panel.Controls.Add(subCatCheck)
                        ' The panel does not size itself from its docked children, so its height
                        ' is raised by hand for each checkbox and its 1 px separator (counted as
                        ' 2).
                        panel.Height += subCatCheck.Height
                        subCatCheck.BringToFront()

                        Dim spacer As New Panel
                        spacer.Dock = DockStyle.Top
                        spacer.Height = 1
                        spacer.BackColor = Color.Gainsboro
                        panel.Controls.Add(spacer)
                        spacer.Padding = New Padding(10)
                        spacer.BringToFront()
                        panel.Height += 2

                    Next


                    ' The group panel is added after its subcategory checkbox and brought to the
                    ' front, so it docks directly below that checkbox.
                    scrollProducts.Controls.Add(panel)
                    panel.BringToFront()

                End If


            Next

            scrollProducts.Visible = True
        End Using

    End Sub

    ''' <summary>
    ''' Frees the product list's controls along with the fonts and group images set on them.
    ''' </summary>
    Private Sub DisposeProductControls()
        Dim resources As New System.Collections.Generic.List(Of IDisposable)
        ' The controls are copied into an array first, because disposing a control removes it from
        ' scrollProducts.Controls and would break a loop over the live collection.
        Dim old(scrollProducts.Controls.Count - 1) As Control
        scrollProducts.Controls.CopyTo(old, 0)
        For Each ctl As Control In old
            ' Top-level CheckEdits are the subcategory checks, each with its own 18 pt font; the
            ' pictures come from the group checks inside the panels.
            If TypeOf ctl Is DevExpress.XtraEditors.CheckEdit Then
                resources.Add(ctl.Font)
            ElseIf TypeOf ctl Is Panel Then
                For Each inner As Control In ctl.Controls
                    If TypeOf inner Is DevExpress.XtraEditors.CheckEdit Then
                        Dim props = CType(inner, DevExpress.XtraEditors.CheckEdit).Properties
                        If props.PictureChecked IsNot Nothing Then resources.Add(props.PictureChecked)
                        If props.PictureUnchecked IsNot Nothing Then resources.Add(props.PictureUnchecked)
                    End If
                Next
            End If
        Next
        ' Controls are disposed before the collected fonts and images, so no live control still
        ' draws with a disposed resource.
        For Each ctl As Control In old
            ctl.Dispose()
        Next
        For Each res As IDisposable In resources
            If res IsNot Nothing Then res.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Handles a subcategory checkbox by copying its Checked state to every enabled CheckEdit in
    ''' the panel with the same Tag id.
    ''' </summary>
    Private Sub SelectAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim clickbtn As DevExpress.XtraEditors.CheckEdit = CType(sender, DevExpress.XtraEditors.CheckEdit)

        Dim typesId As String = CType(clickbtn.Tag, String)

        For Each ctl In scrollProducts.Controls
            ' Tag values are compared with = on Object, which Visual Basic evaluates late-bound;
            ' here both sides are subcategory id strings.
            If ctl.GetType Is GetType(Panel) AndAlso CType(ctl, Panel).Tag = typesId Then
                For Each editctl In CType(ctl, Panel).Controls
                    If editctl.GetType Is GetType(DevExpress.XtraEditors.CheckEdit) AndAlso CType(editctl, DevExpress.XtraEditors.CheckEdit).Enabled Then
                        ' Setting Checked on a group with a handler fires
                        ' checkEdit_CheckedChanged, so _FanGroups follows the subcategory toggle;
                        ' coming-soon groups change state but add nothing.
                        CType(editctl, DevExpress.XtraEditors.CheckEdit).Checked = clickbtn.Checked
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Keeps _FanGroups in step with a fan group checkbox: its Tag id is added when checked and
    ''' removed when unchecked, at most once each way.
    ''' </summary>
    Private Sub checkEdit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim fangroupcheckbox = CType(sender, DevExpress.XtraEditors.CheckEdit)

        If fangroupcheckbox.Checked Then
            If Not _FanGroups.Contains(fangroupcheckbox.Tag) Then
                _FanGroups.Add(fangroupcheckbox.Tag)
            End If

        Else
            If _FanGroups.Contains(fangroupcheckbox.Tag) Then
                _FanGroups.Remove(fangroupcheckbox.Tag)
            End If

        End If

    End Sub

    Private Sub navRanges_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)


    End Sub

    <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(hWnd As IntPtr, wMsg As Int32, wParam As IntPtr, lParam As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Message number for WM_SETREDRAW, used in btnSelection_Click to pause and resume painting of
    ''' pnlProducts.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = &HB

    Public RTSelectionHandled As Boolean = False

    ''' <summary>
    ''' Both branches pass _FanGroups and _Range to frmFanSelection and switch to it; for a
    ''' different range, the results grid is also cleared and the inputs reset after the switch.
    ''' </summary>
    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' _CurRange only changes in the Else branch, so picking the same range again keeps
        ' frmFanSelection's earlier results and inputs.
        If _CurRange = _Range.fFanRangeId Then
            If _FanGroups.Count > 0 Then
                frmFanSelection.FanGroups = _FanGroups
                frmFanSelection.SetupFanGroups(_Range)
                clsGlobal.SwitchForm(frmFanSelection)
            Else
                ' With no group checked, a warning is shown and the form stays put.
                MessageBox.Show(dlgSelectOneProduct.ToString, dlgNoProductsSelected.ToString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            _CurRange = _Range.fFanRangeId
            If _FanGroups.Count > 0 Then
                frmFanSelection.FanGroups = _FanGroups
                frmFanSelection.SetupFanGroups(_Range)
                clsGlobal.SwitchForm(frmFanSelection)
                frmFanSelection.ClearResultGrid()
                frmFanSelection.ResetInputs()
            Else
                MessageBox.Show(dlgSelectOneProduct.ToString, dlgNoProductsSelected.ToString, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

    End Sub

    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeselectAll.Click

        ' Only top-level CheckEdits (the subcategory checks) are cleared here; each change
        ' cascades through SelectAll_CheckedChanged to the group checks and then into _FanGroups.
        For Each ctl In scrollProducts.Controls
            If ctl.GetType Is GetType(DevExpress.XtraEditors.CheckEdit) Then
                CType(ctl, DevExpress.XtraEditors.CheckEdit).Checked = False
            End If
        Next

    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click

        For Each ctl In scrollProducts.Controls
            ' As with deselect, only enabled subcategory checks are set, and the change flows down
            ' to their groups through the CheckedChanged handlers.
            If ctl.GetType Is GetType(DevExpress.XtraEditors.CheckEdit) AndAlso CType(ctl, DevExpress.XtraEditors.CheckEdit).Enabled Then
                CType(ctl, DevExpress.XtraEditors.CheckEdit).Checked = True
            End If
        Next

    End Sub

    Private Sub LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs)
        ' The link's Tag holds the specification URL chosen in btnSelection_Click, and
        ' Process.Start opens it.
        System.Diagnostics.Process.Start(sender.tag)
    End Sub

    ''' <summary>
    ''' Set on the first Shown call so that the re-posted call runs the real work instead of queuing
    ''' itself again.
    ''' </summary>
    Private ShownQueued As Boolean = False
    Private Sub frmProducts_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Mono raises Shown inside Show(); .NET raises it afterwards from the message queue. Queue it
        ' so the RT start runs after the form has been brought to the front, as on .NET.
        If Not ShownQueued Then ShownQueued = True : BeginInvoke(New EventHandler(AddressOf frmProducts_Shown), sender, e) : Return
        ' Auto-selection runs only when the application's RTAutoStartup flag is on and
        ' RTSelectionHandled is still False.
        If My.Application.RTAutoStartup And Not RTSelectionHandled Then
            Dim panelCtrl As Panel = Nothing
            ' Searches the row panels for one whose Tag is a range row with id "VMC_HABIT_COLLECT"
            ' (compared upper-cased); if none matches, nothing further happens.
            For Each ctrl As Control In pnlProducts.Controls
                If TypeOf ctrl Is Panel Then
                    If TypeOf (TryCast(ctrl, Panel)).Tag Is ElteDorDataSet.tFanRangesRow AndAlso CType(ctrl.Tag, ElteDorDataSet.tFanRangesRow).fFanRangeId.ToUpperInvariant = "VMC_HABIT_COLLECT" Then
                        panelCtrl = TryCast(ctrl, Panel)
                        If panelCtrl IsNot Nothing Then
                            Exit For
                        End If
                    End If
                End If
            Next
            If panelCtrl IsNot Nothing Then
                Dim RTButton As DevExpress.XtraEditors.SimpleButton = Nothing
                ' Inside that row, finds the button carrying the same range row in its Tag.
                For Each ctrl As Control In panelCtrl.Controls
                    If TypeOf ctrl Is DevExpress.XtraEditors.SimpleButton Then
                        If TypeOf (TryCast(ctrl, DevExpress.XtraEditors.SimpleButton)).Tag Is ElteDorDataSet.tFanRangesRow AndAlso CType(ctrl.Tag, ElteDorDataSet.tFanRangesRow).fFanRangeId.ToUpperInvariant = "VMC_HABIT_COLLECT" Then
                            RTButton = TryCast(ctrl, DevExpress.XtraEditors.SimpleButton)
                            If RTButton IsNot Nothing Then
                                Exit For
                            End If
                        End If
                    End If
                Next
                If RTButton IsNot Nothing Then
                    ' Clicking the range button loads its groups with every available one checked,
                    ' so the btnSelect click that follows goes straight on to frmFanSelection.
                    RTButton.PerformClick()
                    btnSelect.PerformClick()
                End If
            End If
        End If
    End Sub
End Class
