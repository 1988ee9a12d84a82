' Shows a report dialog when an exception goes unhandled or when feedback is requested, and sends
' the text the user approves to an issue-tracking web service. The constructor sets default
' English texts and, only with no debugger attached, hooks the global exception handlers into
' CatchException. CatchException first raises CaughtException so that handlers can append
' information and attachments by reference, then fills frmExceptionReporter with environment
' details. SubmitReport strips the prompt templates, opens an APIClient and creates an issue, then
' adds a tag, a comment, an optional screen capture and any attachments, all under one token.
Imports System.ServiceModel
Imports VALRIVIA.WelmeVik

Public Class clsExceptionReporter
    ''' <summary>
    ''' Passed as the project id to every CreateIssue call made by SubmitReport.
    ''' </summary>
    Private Const _projectId = 65

    ''' <summary>
    ''' The ByRef parameters let a handler replace the empty string and list that CatchException
    ''' passes in; RaiseEvent runs the handlers synchronously, so their results are in place before
    ''' the report is built.
    ''' </summary>
    Public Event CaughtException(ByVal ex As System.Exception, ByRef additionalInformation As String, ByRef attachments As List(Of Attachment))

    ''' <summary>
    ''' Public, so a caller can retranslate these texts after construction; they are read each time
    ''' a dialog is built or a report is sent.
    ''' </summary>
    Public FormTitle As String
    Public FormIntro As String
    Public FormUserInput As String
    Public FormScreenCapture As String
    Public FormSend As String
    Public FormDontSend As String
    Public FormPleaseWait As String
    Public FormNoNetwork As String

    Public FormFeedbackTitle As String
    Public FormFeedbackIntro As String
    Public FormFeedbackUserInput As String

    Sub New()
        Me.FormTitle = "An Exception Occurred"
        Me.FormIntro = "Please help us improve this application by sending us a report of this exception. All information received " & _
                        "will be treated with strict confidence and used only in the development of this application. Please " & _
                        "optionally complete the top section of the report below."
        ' Each {0} is vbNewLine, so "{0}{0}" yields a blank line between the prompts; SubmitReport
        ' later removes this exact block from the sent text, so the removal works only if the user
        ' leaves the block unchanged.
        Me.FormUserInput = String.Format("User Input: {0}{0}* Please optionally complete this section *{0}{0}" & _
                        "Please describe what you were doing when this exception occurred, giving as much detail as possible:" & _
                        "{0}{0}Please provide any information you feel would help us in the replication of this exception:" & _
                        "{0}{0}Full Name: {0}Email Address: {0}Phone Number (inc country/area code): {0}Any Notes or Comments:" & _
                        "{0}{0}* please do not modify the report below this line *", vbNewLine)

        Me.FormScreenCapture = "Send a screen capture with this error report."
        Me.FormSend = "Send"
        Me.FormDontSend = "Don't Send"
        Me.FormPleaseWait = "Please wait while your report is submitted."
        Me.FormNoNetwork = "Unable to send report - no internet connection."


        Me.FormFeedbackTitle = "Feedback"
        Me.FormFeedbackIntro = "Please help us improve this application by providing some feedback. All information received will " & _
                                "be treated with strict confidence and used only in the development of this application."
        Me.FormFeedbackUserInput = String.Format("{0}{0}{0}* Please optionally provide your contact details so we may follow up with you *" & _
                              "{0}{0}Full Name: {0}Email Address: {0}Phone Number (inc country/area code): ", vbNewLine)
        ' With a debugger attached no handler is added, and unhandled exceptions go to the
        ' debugger instead of this dialog.
        If Not Debugger.IsAttached Then
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf ExceptionHandler
            ' Application.ThreadException covers exceptions on Windows Forms UI threads, while
            ' UnhandledException covers the other threads.
            AddHandler Application.ThreadException, AddressOf ThreadExceptionHandler
        End If

    End Sub

    ' Handles all exceptions thrown without try/catch
    Private Sub ExceptionHandler(sender As Object, e As UnhandledExceptionEventArgs)
        CatchException(e.ExceptionObject)
    End Sub

    Private Sub ThreadExceptionHandler(sender As Object, e As System.Threading.ThreadExceptionEventArgs)
        CatchException(e.Exception)
    End Sub

    ''' <summary>
    ''' Public, so callers can also report exceptions they have caught themselves.
    ''' </summary>
    Public Sub CatchException(ex As Exception)
        Dim additionalInformation As String = ""
        Dim attachments As New List(Of Attachment)
        RaiseEvent CaughtException(ex, additionalInformation, attachments)

        Using frm As New frmExceptionReporter
            frm.Text = Me.FormTitle
            frm.lblIntro.Text = Me.FormIntro
            frm.chkScreen.Text = Me.FormScreenCapture
            frm.btnSend.Text = Me.FormSend
            frm.btnDontSend.Text = Me.FormDontSend
            frm.chkScreen.Checked = True

            ' The user-input template goes first, then the environment lines, each of which begins
            ' with a newline.
            frm.txtReport.Text = ""
            If Not String.IsNullOrEmpty(Me.FormUserInput) Then
                frm.txtReport.Text &= String.Format("{0}{1}", Me.FormUserInput, vbNewLine)
            End If

            frm.txtReport.Text &= String.Format("{1}Date/Time: {0}", Now.ToString, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}Application: {0}", My.Application.Info.AssemblyName.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}Version: {0}", My.Application.Info.Version.ToString.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}User Name: {0}", System.Security.Principal.WindowsIdentity.GetCurrent.Name.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}Computer Name: {0}", My.Computer.Name, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}OS Name: {0}", My.Computer.Info.OSFullName.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}OS Version: {0}", My.Computer.Info.OSVersion.Trim, vbNewLine)
            ' Only the outer exception's message and stack trace are written; a null StackTrace
            ' formats as empty text.
            frm.txtReport.Text &= String.Format("{2}{2}Exception/Stack Trace:{2}{2}{0}{2}{1}", ex.Message, ex.StackTrace, vbNewLine)
            If Not String.IsNullOrEmpty(additionalInformation) Then
                frm.txtReport.Text &= String.Format("{1}{1}Additional Information:{1}{1}{0}", additionalInformation, vbNewLine)
            End If

            ' Putting the caret at the start keeps the top of the report in view and leaves
            ' nothing selected.
            frm.txtReport.Select(0, 0)
            frm.btnSend.Focus()

            ' Only a Yes result submits; any other way of closing the dialog discards the report.
            If frm.ShowDialog() = DialogResult.Yes Then
                If My.Computer.Network.IsAvailable Then
                    ' The exception message becomes the issue description, and the checkbox
                    ' decides whether a screen capture is sent.
                    SubmitReport(String.Format("Exception: {0}", ex.Message), frm.txtReport.Text, attachments, frm.chkScreen.Checked)
                Else
                    MessageBox.Show(Me.FormNoNetwork)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Builds the same dialog for free-form feedback, with the screen-capture option hidden, no
    ''' attachments and no CaughtException event; the user name comes from My.User.Name rather than
    ''' WindowsIdentity.
    ''' </summary>
    Public Sub RequestFeedback()
        Using frm As New frmExceptionReporter
            frm.Text = Me.FormFeedbackTitle
            frm.lblIntro.Text = Me.FormFeedbackIntro
            frm.btnSend.Text = Me.FormSend
            frm.btnDontSend.Text = Me.FormDontSend
            frm.chkScreen.Visible = False

            frm.txtReport.Text = ""
            frm.txtReport.Text &= Me.FormFeedbackUserInput
            frm.txtReport.Text &= String.Format("{1}Date/Time: {0}", Now, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}Application: {0}", My.Application.Info.AssemblyName.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}Version: {0}", My.Application.Info.Version.ToString.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}User Name: {0}", My.User.Name, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}Computer Name: {0}", My.Computer.Name, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}OS Name: {0}", My.Computer.Info.OSFullName.Trim, vbNewLine)
            frm.txtReport.Text &= String.Format("{1}OS Version: {0}", My.Computer.Info.OSVersion.Trim, vbNewLine)

            frm.txtReport.Select(0, 0)
            frm.btnSend.Focus()

            If frm.ShowDialog() = DialogResult.Yes Then
                If My.Computer.Network.IsAvailable Then
                    ' The optional parameters keep their defaults here: no attachments and no
                    ' screen capture.
                    SubmitReport("Application Feeback", frm.txtReport.Text)
                Else
                    MessageBox.Show(Me.FormNoNetwork)
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Checks the network again because it can be called directly; when no network is available it
    ''' returns without any message.
    ''' </summary>
    Public Sub SubmitReport(ByVal description As String, ByVal comment As String, Optional ByVal attachments As List(Of Attachment) = Nothing, Optional ByVal incScreenCapture As Boolean = False)
        If My.Computer.Network.IsAvailable Then
            Using pw As New frmExceptionReporterPleaseWait
                pw.lblPleaseWait.Text = Me.FormPleaseWait
                pw.Show()
                ' Refresh paints the wait form at once, because the UI thread then blocks on the
                ' service calls.
                pw.Refresh()
                ' Under Mono the service calls, made on the UI thread, wait on callbacks posted to its
                ' (then blocked) synchronization context and time out; they go without it.
                Dim uiContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
                Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
                Try
                    ' Removes the prompt templates so that only the user's answers and the report
                    ' details reach the issue.
                    If Not String.IsNullOrEmpty(Me.FormUserInput) Then comment = comment.Replace(Me.FormUserInput, "")
                    If Not String.IsNullOrEmpty(Me.FormFeedbackUserInput) Then comment = comment.Replace(Me.FormFeedbackUserInput, "")

                    ' Every Environment.NewLine becomes a <br/> tag in the comment text.
                    comment = comment.Replace(Environment.NewLine, "<br/>")



                    ' The address comes from setting ER_ServiceURL. Transport security means HTTPS,
                    ' so an https address uses it; a plain http address (a local stand-in) goes without.
                    Dim serviceURL As New Uri(My.Settings.ER_ServiceURL)
                    Dim binding As New BasicHttpBinding(If(serviceURL.Scheme = Uri.UriSchemeHttps, BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None))
                    ' Requests go through the system's default web proxy.
                    binding.UseDefaultWebProxy = True

                    Using client As New APIClient(binding, New EndpointAddress(serviceURL))
                        ' The token returned for the configured credentials is passed to every
                        ' following call.
                        Dim token As String = client.GetToken(My.Settings.ER_Username, My.Settings.ER_Password)

                        ' The returned issue id ties together the fetch, update, tag, comment and
                        ' attachments that follow.
                        Dim issueId As Integer = client.CreateIssue(token, _projectId, description.Trim, -1, -1, -1)

                        ' Fetches the new issue, sets ReportedBy and writes the whole object back.
                        Dim _is As _Issue = client.GetIssue(token, issueId)
                        _is.ReportedBy = My.User.Name
                        client.UpdateIssue(token, _is)

                        client.AddTag(token, issueId, "exception")
                        client.CreateComment(token, issueId, comment.Trim)


                        If incScreenCapture Then
                            Dim sc As New ScreenCapture
                            ' The wait form is hidden during the capture so that it does not
                            ' appear in the image, then shown and repainted.
                            pw.Hide()
                            Dim bmpImage As Image = sc.CaptureScreen
                            pw.Show()
                            pw.Refresh()
                            Dim ms As New System.IO.MemoryStream()
                            ' The bitmap is encoded as PNG in memory and disposed of; the stream's
                            ' bytes become the attachment body.
                            bmpImage.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                            bmpImage.Dispose()
                            client.CreateAttachment(token, issueId, "ScreenCapture.png", "image/png", ms.ToArray)
                        End If

                        ' A Nothing or empty list sends no extra attachments.
                        If attachments IsNot Nothing AndAlso attachments.Count > 0 Then
                            For Each attachment As Attachment In attachments
                                client.CreateAttachment(token, issueId, attachment.Name, attachment.ContentType, attachment.Bytes)
                            Next
                        End If

                        ' Close ends the channel before the Using block disposes of the client.
                        client.Close()
                    End Using
                Catch ex As Exception
                End Try
                ' Runs after the Try, which catches every exception, so the UI synchronization
                ' context is restored even when a service call fails.
                Threading.SynchronizationContext.SetSynchronizationContext(uiContext)

                ' Any failure in the calls above ends silently; the wait form closes either way.
                pw.Close()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Each field is passed unchanged to CreateAttachment as the file name, MIME type and content.
    ''' </summary>
    Public Structure Attachment
        Public Name As String
        Public ContentType As String
        Public Bytes() As Byte
    End Structure
End Class
