<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicenceKey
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLicenceKey))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnMachineIDCopy = New System.Windows.Forms.Button
        Me.btnLicence = New System.Windows.Forms.Button
        Me.lblLicenceStatement = New System.Windows.Forms.Label
        Me.lblYourUniqueKey = New System.Windows.Forms.Label
        Me.txtMachineID = New System.Windows.Forms.TextBox
        Me.picFrench = New System.Windows.Forms.PictureBox
        Me.picEnglish = New System.Windows.Forms.PictureBox
        CType(Me.picFrench, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picEnglish, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(333, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 26)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnMachineIDCopy
        '
        Me.btnMachineIDCopy.Location = New System.Drawing.Point(106, 231)
        Me.btnMachineIDCopy.Name = "btnMachineIDCopy"
        Me.btnMachineIDCopy.Size = New System.Drawing.Size(208, 29)
        Me.btnMachineIDCopy.TabIndex = 25
        Me.btnMachineIDCopy.Text = "Copy to clipboard"
        Me.btnMachineIDCopy.UseVisualStyleBackColor = True
        '
        'btnLicence
        '
        Me.btnLicence.Location = New System.Drawing.Point(106, 266)
        Me.btnLicence.Name = "btnLicence"
        Me.btnLicence.Size = New System.Drawing.Size(208, 29)
        Me.btnLicence.TabIndex = 26
        Me.btnLicence.Text = "Import Licence File"
        Me.btnLicence.UseVisualStyleBackColor = True
        '
        'lblLicenceStatement
        '
        Me.lblLicenceStatement.Location = New System.Drawing.Point(23, 73)
        Me.lblLicenceStatement.Name = "lblLicenceStatement"
        Me.lblLicenceStatement.Size = New System.Drawing.Size(374, 73)
        Me.lblLicenceStatement.TabIndex = 27
        Me.lblLicenceStatement.Text = resources.GetString("lblLicenceStatement.Text")
        Me.lblLicenceStatement.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblYourUniqueKey
        '
        Me.lblYourUniqueKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYourUniqueKey.Location = New System.Drawing.Point(55, 154)
        Me.lblYourUniqueKey.Name = "lblYourUniqueKey"
        Me.lblYourUniqueKey.Size = New System.Drawing.Size(311, 18)
        Me.lblYourUniqueKey.TabIndex = 28
        Me.lblYourUniqueKey.Text = "Your Unique Key"
        Me.lblYourUniqueKey.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'txtMachineID
        '
        Me.txtMachineID.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMachineID.ForeColor = System.Drawing.Color.Red
        Me.txtMachineID.Location = New System.Drawing.Point(106, 191)
        Me.txtMachineID.Name = "txtMachineID"
        Me.txtMachineID.ReadOnly = True
        Me.txtMachineID.Size = New System.Drawing.Size(208, 29)
        Me.txtMachineID.TabIndex = 29
        Me.txtMachineID.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'picFrench
        '
        Me.picFrench.Image = My.Resources.Resources.france
        Me.picFrench.Location = New System.Drawing.Point(158, 12)
        Me.picFrench.Name = "picFrench"
        Me.picFrench.Size = New System.Drawing.Size(48, 48)
        Me.picFrench.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picFrench.TabIndex = 30
        Me.picFrench.TabStop = False
        '
        'picEnglish
        '
        Me.picEnglish.Image = My.Resources.Resources.english
        Me.picEnglish.Location = New System.Drawing.Point(212, 12)
        Me.picEnglish.Name = "picEnglish"
        Me.picEnglish.Size = New System.Drawing.Size(48, 48)
        Me.picEnglish.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picEnglish.TabIndex = 31
        Me.picEnglish.TabStop = False
        '
        'frmLicenceKey
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(420, 347)
        Me.Controls.Add(Me.picEnglish)
        Me.Controls.Add(Me.picFrench)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtMachineID)
        Me.Controls.Add(Me.lblYourUniqueKey)
        Me.Controls.Add(Me.lblLicenceStatement)
        Me.Controls.Add(Me.btnLicence)
        Me.Controls.Add(Me.btnMachineIDCopy)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicenceKey"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Software Authentication"
        Me.TopMost = True
        CType(Me.picFrench, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picEnglish, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnMachineIDCopy As System.Windows.Forms.Button
    Friend WithEvents btnLicence As System.Windows.Forms.Button
    Friend WithEvents lblLicenceStatement As System.Windows.Forms.Label
    Friend WithEvents lblYourUniqueKey As System.Windows.Forms.Label
    Friend WithEvents txtMachineID As System.Windows.Forms.TextBox
    Friend WithEvents picFrench As System.Windows.Forms.PictureBox
    Friend WithEvents picEnglish As System.Windows.Forms.PictureBox
End Class
