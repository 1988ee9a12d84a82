<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExceptionReporter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkScreen = New System.Windows.Forms.CheckBox()
        Me.txtReport = New System.Windows.Forms.TextBox()
        Me.btnDontSend = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.lblIntro = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkScreen
        '
        Me.chkScreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkScreen.AutoSize = True
        Me.chkScreen.Location = New System.Drawing.Point(12, 380)
        Me.chkScreen.Name = "chkScreen"
        Me.chkScreen.Size = New System.Drawing.Size(120, 17)
        Me.chkScreen.TabIndex = 0
        Me.chkScreen.Text = "FormScreenCapture"
        Me.chkScreen.UseVisualStyleBackColor = True
        '
        'txtReport
        '
        Me.txtReport.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtReport.Location = New System.Drawing.Point(12, 62)
        Me.txtReport.Multiline = True
        Me.txtReport.AcceptsReturn = True
        Me.txtReport.Name = "txtReport"
        Me.txtReport.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtReport.Size = New System.Drawing.Size(560, 308)
        Me.txtReport.TabIndex = 2
        '
        'btnDontSend
        '
        Me.btnDontSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDontSend.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnDontSend.Location = New System.Drawing.Point(472, 376)
        Me.btnDontSend.Name = "btnDontSend"
        Me.btnDontSend.Size = New System.Drawing.Size(100, 23)
        Me.btnDontSend.TabIndex = 3
        Me.btnDontSend.Text = "FormDontSend"
        Me.btnDontSend.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSend.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnSend.Location = New System.Drawing.Point(366, 376)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(100, 23)
        Me.btnSend.TabIndex = 3
        Me.btnSend.Text = "FormSend"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'lblIntro
        '
        Me.lblIntro.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblIntro.Location = New System.Drawing.Point(12, 9)
        Me.lblIntro.Name = "lblIntro"
        Me.lblIntro.Size = New System.Drawing.Size(560, 50)
        Me.lblIntro.TabIndex = 1
        Me.lblIntro.Text = "FormIntro"
        '
        'frmExceptionReporter
        '
        Me.AcceptButton = Me.btnSend
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnDontSend
        Me.ClientSize = New System.Drawing.Size(584, 411)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnDontSend)
        Me.Controls.Add(Me.txtReport)
        Me.Controls.Add(Me.lblIntro)
        Me.Controls.Add(Me.chkScreen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmExceptionReporter"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FormTitle"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkScreen As System.Windows.Forms.CheckBox
    Friend WithEvents txtReport As System.Windows.Forms.TextBox
    Friend WithEvents btnDontSend As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents lblIntro As System.Windows.Forms.Label
End Class
