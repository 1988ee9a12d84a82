' Runs a licence activation wizard for the LicenceFile that the caller assigns before the form
' loads. On load it hides the tab headers, applies the optional logo and builds any extra input
' rows. It then either resumes a stored request on the pending page or runs an initial status
' check. The Next button acts according to the current page: manual import of a .lic file, online
' name and email entry, an optional agreement page and an optional additional-info page. Sending a
' request leads to the pending page, where tmrPending polls checkActivation(False) until a status
' arrives. The outcome goes back through DialogResult: OK after importing a valid file, Abort once
' the request is retrieved, and Cancel on exit.
Imports System.Net.Mail
Imports System.IO

Public Class frmLicenceActivation

    ''' <summary>
    ''' Shared state for every page. Load reads its RequestKey straight away, so the caller must
    ''' assign it before the form is shown.
    ''' </summary>
    Public LicenceFile As LicenceFile
    Public myKey As String
    ''' <summary>
    ''' Messages for the pending page while polling. If one is set to Nothing or empty, the label
    ''' keeps whatever text it already had.
    ''' </summary>
    Public approvedTxt As String = "Your licence request has been approved. Please continue."
    Public rejectedTxt As String = "Your licence request has been rejected. Please contact your licence vendor."
    Public disabledTxt As String = "Your licence request has been disabled. Please contact the vendor."

    ''' <summary>
    ''' Texts that checkActivation shows on the initial check, when the stored request already
    ''' carries a disabled or rejected status.
    ''' </summary>
    Public previousDisabledTxt As String = "Your licence request has been disabled. Please contact the vendor."
    Public previousApprovedTxt As String = "Your licence request has been approved. Please continue."
    Public previousRejectedTxt As String = "Your licence request has been rejected. Please contact your licence vendor."

    ''' <summary>
    ''' Used right after a request is sent, and also when the initial check finds the request still
    ''' pending.
    ''' </summary>
    Public pendingTxt As String = "Your licence request has been sent and is waiting for approval."
    ''' <summary>
    ''' Page titles. An empty title falls back to the literal word shown in checkActivation.
    ''' </summary>
    Public approvedTitle As String = "APPROVED"
    Public rejectedTitle As String = "REJECTED"
    Public disabledTitle As String = "DISABLED"
    Public pendingTitle As String = "PENDING"
    Public previouslyApprovedTitle As String = "APPROVED"
    Public previouslyRejectedTitle As String = "REJECTED"

    ''' <summary>
    ''' Chooses whether the initial check opens the online or the manual page when no status exists
    ''' yet. Left unset, it is ONLINE, the enum's zero value.
    ''' </summary>
    Public ForcedActivationType As ActivationType
    Public Enum ActivationType
        ONLINE
        MANUAL
    End Enum

    ''' <summary>
    ''' An empty value means no logo, and SetLogoImage then uses the shorter window height.
    ''' </summary>
    Public LogoBase64 As String = String.Empty

    ''' <summary>
    ''' Becomes True only when a constructor receives an additional-info dictionary. It decides
    ''' whether pageAdditionalInfo is part of the flow.
    ''' </summary>
    Public UseAdditionalInfo As Boolean = False
    ''' <summary>
    ''' Each key becomes the Name of a generated input control, and each value describes the control
    ''' to build.
    ''' </summary>
    Public AdditionalInformation As New Dictionary(Of String, AdditionalInfoControl)

    ''' <summary>
    ''' Switched on only by the constructor that receives mainAgreementText. While it is off, the
    ''' agreement page is skipped.
    ''' </summary>
    Public UseAgreement As Boolean = False
    Public _IntroAgreement As String = "Please read the agreement below. If you accept the terms tick the box and then click 'Next'. If you do not agree then you will be unable to use the software."
    Public _AgreementTitle As String = "End User Agreement"
    Public _AgreementText As String = String.Empty
    Public _AgreementCheckBoxLabel As String = "I agree to the agreement above."

    ''' <summary>
    ''' Holds the profileKey constructor argument; otherwise it stays Nothing.
    ''' </summary>
    Private _myProfileKey As String = Nothing

    ''' <summary>
    ''' Decides whether pbLoader is shown whenever the pending page waits for a result.
    ''' </summary>
    Public ShowLoadingAnimation As Boolean = True

#Region "Constructors"

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Arguments passed as Nothing leave the field defaults unchanged.
    ''' </summary>
    Sub New(Optional logoB64 As String = Nothing, Optional profileKey As String = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If Not logoB64 Is Nothing Then LogoBase64 = logoB64
        If Not IsNothing(profileKey) Then _myProfileKey = profileKey

    End Sub

    ''' <summary>
    ''' Sets the properties of the activation window, specifically logo and addition info
    ''' </summary>
    ''' <param name="logoB64">base64 string of the logo image. Same logo is used on all pages.</param>
    ''' <param name="additionalInfoControls">List of Additional Information Controls to replace the required email input</param>
    ''' <remarks>This method does not set the the text of the window, there is no need because these are set in the designer.</remarks>
    ''' 
    Sub New(Optional logoB64 As String = Nothing, Optional additionalInfoControls As Dictionary(Of String, AdditionalInfoControl) = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If Not logoB64 Is Nothing Then LogoBase64 = logoB64
        ' Passing a dictionary turns the additional-info page on. The field holds the caller's
        ' dictionary reference rather than a copy.
        If Not additionalInfoControls Is Nothing Then
            UseAdditionalInfo = True
            AdditionalInformation = additionalInfoControls
        End If

    End Sub

    ''' <summary>
    ''' Sets the properties of the activation window, specifically logo and addition info and agreement
    ''' </summary>
    ''' <param name="logoB64">base64 string of the logo image. Same logo is used on all pages.</param>
    ''' <param name="additionalInfoControls">List of Additional Information Controls to replace the required email input</param>
    ''' <remarks>This method does not set the the text of the window, there is no need because these are set in the designer.</remarks>
    Sub New(Optional logoB64 As String = Nothing,
            Optional additionalInfoControls As Dictionary(Of String, AdditionalInfoControl) = Nothing,
            Optional agreementIntroduction As String = Nothing,
            Optional agreementCheckBoxLabel As String = Nothing,
            Optional agreementTitle As String = Nothing,
            Optional mainAgreementText As String = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        If Not logoB64 Is Nothing Then LogoBase64 = logoB64
        If Not additionalInfoControls Is Nothing Then
            UseAdditionalInfo = True
            AdditionalInformation = additionalInfoControls
        End If

        ' The label and title overrides apply only when agreement text is given; without it the
        ' agreement page stays off.
        If Not mainAgreementText Is Nothing Then
            UseAgreement = True
            _AgreementText = mainAgreementText
            If Not agreementCheckBoxLabel Is Nothing Then _AgreementCheckBoxLabel = agreementCheckBoxLabel
            If Not agreementTitle Is Nothing Then _AgreementTitle = agreementTitle
        End If

    End Sub

#End Region

#Region "4.3 - Activation Form Settings"

    ''' <summary>
    ''' Setup order matters: tab headers, logo and extra controls must all exist before the first
    ''' page is chosen below.
    ''' </summary>
    Private Sub frmLicenceActivation_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' A fixed item size with a one-pixel height collapses the tab headers, so the user can
        ' move between pages only through the buttons.
        tabTabs.ItemSize = New Size(0, 1)
        tabTabs.SizeMode = TabSizeMode.Fixed

        ' Double buffering cuts flicker while pages and the loader animation redraw.
        Me.DoubleBuffered = True

        SetLogoImage()

        ' Builds the extra input rows now, so that pageAdditionalInfo is complete before anyone
        ' reaches it.
        PopulateAdditionalInfoControls()

        'If theres a request key in the file, retrieve it and go to the pending tab
        If Not String.IsNullOrEmpty(LicenceFile.RequestKey) Or (LicenceFile.RequestKey <> "") Then
            ' A stored request key means a request was sent earlier. Its status is refreshed, and
            ' selecting pagePending fires SelectedIndexChanged, which starts the poll timer.
            LicenceFile.RetrieveLicenceRequest(LicenceFile.RequestKey)
            tabTabs.SelectedTab = pagePending 'Goes to the pending page 
        Else 'NO REQUEST KEY IN "CURRENT" LICENCE FILE
            ' With no stored key, the initial check sends a parameterless request and routes to a
            ' page according to the returned status.
            checkActivation(True)
        End If

    End Sub

    ''' <summary>
    ''' Moves to the manual page. SelectedIndexChanged then fills in the unique key.
    ''' </summary>
    Private Sub btnManual_Click(sender As Object, e As EventArgs) Handles btnManual.Click
        tabTabs.SelectedTab = pageManual
    End Sub

    ''' <summary>
    ''' Moves to the online page, where name and email are entered.
    ''' </summary>
    Private Sub btnOnline_Click(sender As Object, e As EventArgs) Handles btnOnline.Click
        tabTabs.SelectedTab = pageOnline
    End Sub

    ''' <summary>
    ''' From the additional-info page, Back returns to the agreement page when one is in use; from
    ''' every other page it returns to the online page.
    ''' </summary>
    Private Sub btnBack_Click(sender As Object, e As EventArgs) Handles btnBack.Click
        'This method handles the back button

        If tabTabs.SelectedTab Is pageAdditionalInfo Then
            If UseAgreement Then
                tabTabs.SelectedTab = pageAgreement
            Else
                tabTabs.SelectedTab = pageOnline
            End If
        ElseIf tabTabs.SelectedTab Is pageAgreement Then
            tabTabs.SelectedTab = pageOnline
        Else
            tabTabs.SelectedTab = pageOnline
        End If


    End Sub

    ''' <summary>
    ''' Cancel tells the caller that activation was abandoned.
    ''' </summary>
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' The single Next and Back button pair is reconfigured for each page. Entering the pending
    ''' page starts polling, and entering the agreement page disables Next until the checkbox is
    ''' ticked.
    ''' </summary>
    Private Sub tabTabs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabTabs.SelectedIndexChanged

        'Objects to reposition
        '======================
        ' btnNext Left 
        ' btnNext Width 
        ' btnNext Text 
        ' btnBack Visible

        If tabTabs.SelectedTab Is pageManual Then
            btnBack.Visible = True
            btnNext.Text = "Import LicenceFile"
            btnNext.Visible = True
            ' The key is shown already selected, so it can be copied straight away or through
            ' btnCopy.
            txtUniqueKey.Text = LicenceFile.UniqueID()
            txtUniqueKey.SelectAll()

        ElseIf tabTabs.SelectedTab Is pageOnline Then
            btnBack.Visible = True
            btnNext.Text = "Next"
            btnNext.Visible = True

        ElseIf tabTabs.SelectedTab Is pageAdditionalInfo Then
            btnBack.Visible = True
            btnNext.Text = "Request Licence"
            btnNext.Visible = True

        ElseIf tabTabs.SelectedTab Is pagePending Then
            ' The timer restarts every time the pending page is entered through this handler.
            tmrPending.Start()

            btnNext.Visible = False
            btnBack.Visible = False

        ElseIf tabTabs.SelectedTab Is pageAgreement Then
            btnNext.Visible = True
            ' Only chkAgreement_CheckedChanged enables Next again on this page.
            btnNext.Enabled = False
        Else
            btnBack.Visible = False
            btnNext.Visible = False
        End If

    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Clipboard.SetText(txtUniqueKey.Text)
    End Sub

    ''' <summary>
    ''' Dispatches on the current page. Each branch either moves to the next page or sends the
    ''' request and switches to pending.
    ''' </summary>
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        If tabTabs.SelectedTab Is pageManual Then
            ' The Using block disposes of the dialog once the branch finishes, whatever the user
            ' chose.
            Using openFile As New OpenFileDialog
                With openFile
                    .CheckPathExists = True
                    .DefaultExt = "lic"
                    .DereferenceLinks = True
                    .Filter = "Licence Files (*.lic)|*.lic"
                    .FilterIndex = 0
                    .ShowHelp = False
                    .Title = "Open LicenceFile:"
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The chosen file is loaded and written to settings before its validity is
                        ' tested. Only a valid file closes the form with OK; an invalid one leaves
                        ' the user on the manual page.
                        Me.LicenceFile.LoadLicenceFile(.FileName)
                        Me.LicenceFile.SaveToSettings(False, False)
                        If Me.LicenceFile.IsValid(Nothing) Then
                            Me.DialogResult = DialogResult.OK
                            Me.Close()

                        Else
                            MessageBox.Show("Not Valid")
                        End If
                    End If
                End With
            End Using

        ElseIf tabTabs.SelectedTab Is pageOnline Then
            ' Stays False when either name or email is blank, so in that case Next does nothing on
            ' this page.
            Dim validEmail As Boolean = False

            If Not String.IsNullOrEmpty(txtEmail.Text.Trim) And Not String.IsNullOrEmpty(txtName.Text.Trim) Then
                'Test the email here for validity

                Try
                    ' The MailAddress constructor serves only as a parser: a malformed address
                    ' such as "abc" throws, which lands in the Catch.
                    Dim validEmailtest = New MailAddress(txtEmail.Text)
                    validEmail = True
                Catch ex As Exception
                    validEmail = False

                    ' Shows the email asterisk and the validation message next to the field.
                    Me.lblEmlAst.Visible = True
                    Me.lblValEmai.Visible = True
                End Try
            End If

            ' The agreement page takes priority over additional info. Its texts are copied from
            ' the fields each time the page is entered.
            If validEmail And UseAgreement Then
                'Set the properties of the agreement tab
                tabTabs.SelectedTab = pageAgreement
                txtAgreement.Text = _AgreementText
                lblAgreementMessage.Text = _IntroAgreement
                lblAgreementTitle.Text = _AgreementTitle
                chkAgreement.Text = _AgreementCheckBoxLabel
                Return
            End If

            ' With the agreement off and additional info on, the request is deferred until the
            ' extra fields are filled in.
            If validEmail And Not UseAgreement And UseAdditionalInfo Then

                tabTabs.SelectedTab = pageAdditionalInfo
                Exit Sub

            ElseIf validEmail And (Not UseAdditionalInfo OrElse AdditionalInformation.Count <= 0) And Not UseAgreement Then
                'NO Additional Info
                tabTabs.SelectedTab = pagePending
                ' Sends the request without extra data, then immediately retrieves it so that
                ' RequestStatus and the pending page reflect the server's reply.
                LicenceFile.SendLicenceRequest(txtName.Text, txtEmail.Text, "", LicenceFile.MachineID(), Nothing)
                LicenceFile.RetrieveLicenceRequest(LicenceFile.RequestKey)

                lblActResult.Visible = True
                lblActResult.Text = pendingTxt
                ' The loader is shown only if ShowLoadingAnimation allows it; checkActivation
                ' hides it once a final status arrives.
                pbLoader.Visible = ShowLoadingAnimation

                tabTabs.SelectedTab = pagePending
                tmrPending.Start()
                btnBack.Visible = False

            End If

        ElseIf tabTabs.SelectedTab Is pageAgreement Then
            ' After the agreement is accepted, the extra-info page comes next if it is enabled;
            ' otherwise the request goes out straight away.
            If UseAdditionalInfo Then
                tabTabs.SelectedTab = pageAdditionalInfo
            Else
                'NO Additional Info
                tabTabs.SelectedTab = pagePending
                LicenceFile.SendLicenceRequest(txtName.Text, txtEmail.Text, "", LicenceFile.MachineID(), Nothing)
                LicenceFile.RetrieveLicenceRequest(LicenceFile.RequestKey)

                lblActResult.Visible = True
                lblActResult.Text = pendingTxt
                pbLoader.Visible = ShowLoadingAnimation

                tabTabs.SelectedTab = pagePending
                tmrPending.Start()
                btnBack.Visible = False
            End If
        ElseIf tabTabs.SelectedTab Is pageAdditionalInfo Then
            'PASS Additional Information to Changed
            If DoValidation() = True Then 'All Fields are filled

                ' DoValidation has already passed. Every generated input in the table is read back
                ' into a key/value map for the request.
                If UseAdditionalInfo Then
                    Dim additionalData As New Dictionary(Of String, Object)
                    'Fill the  additional data from the controls in the tableLayoutPanel
                    For Each _control As Control In tblAdditionalInfo.Controls
                        If TypeOf _control Is TextBox Then
                            ' PopulateAdditionalInfoControls sets each input's Tag to its
                            ' AdditionalInfoControl, so the key comes from there. Labels match
                            ' none of these types and are skipped. A repeated InformationKey would
                            ' make Dictionary.Add throw.
                            additionalData.Add(TryCast(_control.Tag, AdditionalInfoControl).InformationKey, _control.Text)
                        ElseIf TypeOf _control Is CheckBox Then
                            ' Value types vary by control: a String for text, a Boolean for a
                            ' checkbox, and the selected item for a combo, which is Nothing when
                            ' no item is selected.
                            additionalData.Add(TryCast(_control.Tag, AdditionalInfoControl).InformationKey, TryCast(_control, CheckBox).Checked)
                        ElseIf TypeOf _control Is ComboBox Then
                            additionalData.Add(TryCast(_control.Tag, AdditionalInfoControl).InformationKey, TryCast(_control, ComboBox).SelectedItem)
                        End If
                    Next
                    LicenceFile.SendLicenceRequest(txtName.Text, txtEmail.Text, "", LicenceFile.MachineID(), additionalData)
                Else
                    ' The machine ID is left out when the licence lock level is NONE.
                    LicenceFile.SendLicenceRequest(txtName.Text, txtEmail.Text, "", If(LicenceFile._LockLevel = LicenceFile.LockLevels.NONE, Nothing, LicenceFile.MachineID()), Nothing)
                End If
                ' Retrieving right after sending fills RequestStatus before the pending page
                ' starts polling.
                LicenceFile.RetrieveLicenceRequest(LicenceFile.RequestKey)

                lblActResult.Visible = True
                lblActResult.Text = pendingTxt
                pbLoader.Visible = ShowLoadingAnimation

                tabTabs.SelectedTab = pagePending
                tmrPending.Start()
                btnBack.Visible = False
            Else
                MessageBox.Show("Please fill in all fields. All fields are required.", "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
            End If
        ElseIf tabTabs.SelectedTab Is pagePending Then
            ' On the pending page, Next only becomes visible as "Continue" after approval. Setting
            ' DialogResult on a modal form closes it.
            If LicenceFile.RequestStatus = LicenceFile.RequestStatuses.RETRIEVED Then
                Me.DialogResult = DialogResult.Abort
            End If
        End If

    End Sub

    ''' <summary>
    ''' The tick only acts on ticks whose clock second is a multiple of ten. For example, ticks at
    ''' :09, :10 and :11 trigger a single check, at :10.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles tmrPending.Tick

        If DateTime.Now.Second Mod 10 = 0 Then
            checkActivation(False)
        End If

    End Sub

    ''' <summary>
    ''' With a logo the window grows to 514 pixels, and without one it stays at 427. One decoded
    ''' Image instance is shared by all six picture boxes.
    ''' </summary>
    Private Sub SetLogoImage()

        If LogoBase64 <> String.Empty Then

            Me.Height = 514

            ' FromBase64String throws a FormatException if LogoBase64 is not valid base64.
            Dim imageBytes() As Byte = System.Convert.FromBase64String(LogoBase64)

            Dim msImage As Drawing.Image
            Using ms As New MemoryStream(imageBytes, 0, imageBytes.Length)
                msImage = Drawing.Image.FromStream(ms, True)
            End Using
            pbLogo.Image = msImage
            pbLogo2.Image = msImage
            pbLogo3.Image = msImage
            pbLogo4.Image = msImage
            PictureBox4.Image = msImage
            PictureBox5.Image = msImage

        Else
            Me.Height = 427
        End If

    End Sub

    ''' <summary>
    ''' When initialCheck is True it sends a request and routes the form by status; when False it
    ''' re-reads the stored request and updates the pending page.
    ''' </summary>
    Public Sub checkActivation(initialCheck As Boolean)
        If initialCheck = True Then
            ' The parameterless overload is used here, and RequestStatus is read straight after
            ' it.
            LicenceFile.SendLicenceRequest()

            Select Case LicenceFile.RequestStatus
                Case LicenceFile.RequestStatuses.RETRIEVED 'accepted

                    ' Abort is the result this form uses for a retrieved request, the same value
                    ' btnNext sets after approval.
                    Me.DialogResult = Windows.Forms.DialogResult.Abort

                    Return

                Case LicenceFile.RequestStatuses.DISABLED 'disabled

                    ' Detaching the handler stops the tab change from restarting tmrPending and
                    ' resetting the buttons. No code in this form attaches it again.
                    RemoveHandler tabTabs.SelectedIndexChanged, AddressOf tabTabs_SelectedIndexChanged
                    tabTabs.SelectedTab = pagePending
                    tmrPending.Stop()
                    pbStatus.BackgroundImage = My.Resources.Resources.notification_error
                    ' An empty custom title falls back to the fixed word.
                    pagePendingTitle.Text = If(String.IsNullOrEmpty(disabledTitle), "DISABLED", disabledTitle)

                    If Not String.IsNullOrEmpty(previousDisabledTxt) Then lblActResult.Text = previousDisabledTxt
                    lblActResult.Visible = True
                    pbLoader.Visible = False


                Case LicenceFile.RequestStatuses.REJECTED 'rejected

                    ' Same routing as the disabled case, but with the rejected title and text, and
                    ' polling stopped.
                    RemoveHandler tabTabs.SelectedIndexChanged, AddressOf tabTabs_SelectedIndexChanged
                    tabTabs.SelectedTab = pagePending
                    pbStatus.BackgroundImage = My.Resources.Resources.notification_error
                    pagePendingTitle.Text = If(String.IsNullOrEmpty(previouslyRejectedTitle), "REJECTED", previouslyRejectedTitle)

                    If Not String.IsNullOrEmpty(previousRejectedTxt) Then lblActResult.Text = previousRejectedTxt
                    lblActResult.Visible = True
                    pbLoader.Visible = False
                    tmrPending.Stop()


                ' The handler is detached here too, so the timer is started explicitly to keep
                ' polling.
                Case LicenceFile.RequestStatuses.PENDING 'pending

                    RemoveHandler tabTabs.SelectedIndexChanged, AddressOf tabTabs_SelectedIndexChanged
                    tabTabs.SelectedTab = pagePending

                    pbStatus.BackgroundImage = My.Resources.Resources.security_lock
                    pagePendingTitle.Text = If(String.IsNullOrEmpty(pendingTitle), "PENDING", pendingTitle)

                    If Not String.IsNullOrEmpty(pendingTxt) Then lblActResult.Text = pendingTxt
                    lblActResult.Visible = True
                    tmrPending.Start()
                    pbLoader.Visible = ShowLoadingAnimation

                ' No status yet, so the user starts the wizard on the page that
                ' ForcedActivationType selects, with Back hidden.
                Case Else

                    If initialCheck Then
                        'do nothing, keep going.
                        If Me.ForcedActivationType = ActivationType.ONLINE Then
                            tabTabs.SelectedTab = pageOnline
                            btnBack.Visible = False
                        ElseIf Me.ForcedActivationType = ActivationType.MANUAL Then
                            tabTabs.SelectedTab = pageManual
                            btnBack.Visible = False
                        End If
                    End If

            End Select
        Else
            'Not an initial check.
            LicenceFile.RetrieveLicenceRequest(LicenceFile.RequestKey)

            ' Only final statuses change the page. A still-pending request matches no case, which
            ' leaves the page as it is and the timer running.
            Select Case LicenceFile.RequestStatus
                Case LicenceFile.RequestStatuses.RETRIEVED 'accepted
                    ' Approval stops polling and shows Next as "Continue", which btnNext turns
                    ' into the Abort result.
                    pbStatus.BackgroundImage = My.Resources.Resources.security_unlock
                    pagePendingTitle.Text = If(String.IsNullOrEmpty(approvedTitle), "APPROVED", approvedTitle)

                    If Not String.IsNullOrEmpty(approvedTxt) Then lblActResult.Text = approvedTxt
                    lblActResult.Visible = True
                    tmrPending.Stop()
                    btnNext.Visible = True
                    pbLoader.Visible = False

                    btnNext.Text = "Continue"
                    btnBack.Visible = False

                ' Disabled and rejected results hide the loader and Back, and show the error icon.
                Case LicenceFile.RequestStatuses.DISABLED 'disabled
                    pbStatus.BackgroundImage = My.Resources.Resources.notification_error
                    pagePendingTitle.Text = If(String.IsNullOrEmpty(disabledTitle), "DISABLED", disabledTitle)

                    If Not String.IsNullOrEmpty(disabledTxt) Then lblActResult.Text = disabledTxt
                    lblActResult.Visible = True
                    pbLoader.Visible = False
                    btnBack.Visible = False
                Case LicenceFile.RequestStatuses.REJECTED 'rejected
                    btnBack.Visible = False
                    pbStatus.BackgroundImage = My.Resources.Resources.notification_error
                    pagePendingTitle.Text = If(String.IsNullOrEmpty(rejectedTitle), "REJECTED", rejectedTitle)

                    If Not String.IsNullOrEmpty(rejectedTxt) Then lblActResult.Text = rejectedTxt
                    lblActResult.Visible = True
                    pbLoader.Visible = False

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Collects the required text and combo inputs, resets them to white, then marks unfilled ones
    ''' light pink. It returns False if any is unfilled. For example, with two required boxes where
    ''' one holds "  ", the result is False and that box turns pink.
    ''' </summary>
    Public Function DoValidation() As Boolean

        Dim textBoxesList As New List(Of TextBox)
        Dim comboBoxList As New List(Of ComboBox)

        'Collect the required fields from the controls in the tableLayoutPanel
        For Each _control As Control In tblAdditionalInfo.Controls
            If TypeOf _control Is TextBox Then
                Dim txtBx = TryCast(_control, TextBox)
                ' Only controls whose Tag is an AdditionalInfoControl with IsRequired set are
                ' checked.
                If TypeOf (txtBx.Tag) Is AdditionalInfoControl Then
                    If TryCast(txtBx.Tag, AdditionalInfoControl).IsRequired Then
                        txtBx.BackColor = Drawing.Color.White
                        textBoxesList.Add(txtBx)
                    End If
                End If
            End If
            If TypeOf _control Is ComboBox Then
                Dim comBx = TryCast(_control, ComboBox)
                If TypeOf (comBx.Tag) Is AdditionalInfoControl Then
                    If TryCast(comBx.Tag, AdditionalInfoControl).IsRequired Then
                        comBx.BackColor = Drawing.Color.White
                        comboBoxList.Add(comBx)
                    End If
                End If
            End If
        Next

        Dim response As Boolean = True
        ' Each array starts with one slot. Every empty field fills the last slot and then grows
        ' the array by one, so the final slot is always Nothing. For example, two empty boxes give
        ' a length of 3, with slot 2 unset.
        Dim emptyFields(0) As TextBox
        Dim phantomFields(0) As ComboBox

        For Each txtBx As TextBox In textBoxesList
            If response = False Then response = False
            Dim tmpResult As Boolean = Not String.IsNullOrEmpty(txtBx.Text.Trim)
            ' Once response turns False it stays False; the loop continues only so that every
            ' empty field is recorded.
            If response = True Then response = tmpResult
            If tmpResult = False Then
                emptyFields(emptyFields.Length - 1) = txtBx
                ReDim Preserve emptyFields(emptyFields.Length)
            End If
        Next

        For Each comBx As ComboBox In comboBoxList
            If response = False Then response = False
            ' A SelectedIndex of -1 means no item has been chosen.
            Dim tmpResult As Boolean = comBx.SelectedIndex > -1
            If response = True Then response = tmpResult
            If tmpResult = False Then
                phantomFields(phantomFields.Length - 1) = comBx
                ReDim Preserve phantomFields(phantomFields.Length)
            End If
        Next

        ' The Nothing slots left by the growing arrays are skipped here.
        For i As Integer = 0 To emptyFields.Length - 1
            If Not IsNothing(emptyFields(i)) Then
                emptyFields(i).BackColor = Drawing.Color.LightPink
            End If
        Next

        For i As Integer = 0 To phantomFields.Length - 1
            If Not IsNothing(phantomFields(i)) Then
                phantomFields(i).BackColor = Drawing.Color.LightPink
            End If
        Next


        Return response

    End Function

    ''' <summary>
    ''' Any non-empty text counts as valid, including whitespace alone.
    ''' </summary>
    Private Function IsTextBoxValid(txtBx As TextBox) As Boolean
        If txtBx.Text = String.Empty Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Adds one row per dictionary entry in enumeration order, with the label in column 0 and the
    ''' input control in column 1.
    ''' </summary>
    Public Sub PopulateAdditionalInfoControls()

        If UseAdditionalInfo AndAlso Not AdditionalInformation Is Nothing Then
            ' Resets the row count and then opens the first row, so entries start at row 0.
            tblAdditionalInfo.RowCount = 0
            tblAdditionalInfo.RowCount += 1
            Dim RowIndex As Integer = 0
            For Each _info As KeyValuePair(Of String, AdditionalInfoControl) In AdditionalInformation
                Dim _controlKey As String = _info.Key
                Dim _controlSettings As AdditionalInfoControl = _info.Value


                Dim _label As New Label
                _label.Text = _controlSettings.DispayText
                _label.Font = lblName.Font
                _label.TextAlign = ContentAlignment.TopCenter
                _label.Dock = DockStyle.Fill

                Dim _control As Control

                Select Case _controlSettings.ControlType
                    Case VALRIVIA.AdditionalInfoControl.TypeOfControl.CheckBox
                        Dim _customControl As New CheckBox
                        _customControl.Name = _controlKey
                        _customControl.Text = _controlSettings.DispayText
                        _customControl.Dock = DockStyle.Fill
                        Dim checkFont As Font = txtName.Font
                        checkFont = New Font(checkFont.Name, 10, FontStyle.Regular)
                        _label.Font = checkFont
                        Dim labelPadding As New System.Windows.Forms.Padding(25, 0, 0, 0)
                        _label.Padding = labelPadding
                        ' A checkbox shows its own text, so its label stays hidden but still
                        ' occupies column 0.
                        _label.Visible = False
                        _customControl.Tag = _controlSettings.InformationKey
                        _control = _customControl

                    Case VALRIVIA.AdditionalInfoControl.TypeOfControl.ComboBox

                        Dim _customControl As New ComboBox
                        _customControl.DropDownStyle = ComboBoxStyle.DropDown
                        _customControl.Name = _controlKey

                        ' Items are added and then sorted alphabetically. DropDownList limits the
                        ' choice to those items, so required combos must have a selection.
                        For Each item As String In _controlSettings.ListItems
                            _customControl.Items.Add(item)
                        Next
                        _customControl.Sorted = True
                        _customControl.DropDownStyle = ComboBoxStyle.DropDownList
                        _customControl.Tag = _controlSettings.InformationKey

                        _control = _customControl

                    Case VALRIVIA.AdditionalInfoControl.TypeOfControl.SingleLineText, VALRIVIA.AdditionalInfoControl.TypeOfControl.MultiLineText
                        Dim _customControl As New TextBox
                        With _customControl
                            _customControl.Name = _controlKey
                            .Font = txtName.Font
                            .Width = 300
                            If _controlSettings.IsRequired Then
                                .Tag = String.Format("{0},req", _controlSettings.InformationKey)
                            Else
                                .Tag = _controlSettings.InformationKey
                            End If
                            ' A multi-line input is twice the height of txtName and gets a
                            ' vertical scroll bar.
                            .Height = If(_controlSettings.ControlType = AdditionalInfoControl.TypeOfControl.MultiLineText, txtName.Height * 2, txtName.Height)
                            .Multiline = _controlSettings.ControlType = AdditionalInfoControl.TypeOfControl.MultiLineText
                            If .Multiline = True Then
                                .ScrollBars = ScrollBars.Vertical
                            End If
                        End With
                        _control = _customControl

                End Select

                ' Whatever Tag was set above is replaced here by the AdditionalInfoControl itself,
                ' which DoValidation and btnNext read for IsRequired and InformationKey.
                _control.Tag = _info.Value

                tblAdditionalInfo.Controls.Add(_label, 0, RowIndex)
                tblAdditionalInfo.Controls.Add(_control, 1, RowIndex)
                ' The next entry goes into a newly added row.
                tblAdditionalInfo.RowCount += 1
                RowIndex += 1
            Next
            tblAdditionalInfo.AutoSize = True
        End If


    End Sub

    ''' <summary>
    ''' Stops polling without changing the page.
    ''' </summary>
    Private Sub btnStopTmr_Click(sender As Object, e As EventArgs) Handles btnStopTmr.Click
        tmrPending.Stop()
    End Sub

    ''' <summary>
    ''' Runs one polling check on demand, independent of the timer's ten-second filter.
    ''' </summary>
    Private Sub btnCheckAct_Click(sender As Object, e As EventArgs) Handles btnCheckAct.Click
        checkActivation(False)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)
        tabTabs.SelectedTab = pageAdditionalInfo
    End Sub

    ''' <summary>
    ''' Ignored outside the agreement page. There, Next is enabled exactly while the box is ticked.
    ''' </summary>
    Private Sub chkAgreement_CheckedChanged(sender As Object, e As EventArgs) Handles chkAgreement.CheckedChanged
        If Not tabTabs.SelectedTab Is pageAgreement Then Return
        btnNext.Enabled = chkAgreement.Checked
    End Sub
#End Region

End Class
