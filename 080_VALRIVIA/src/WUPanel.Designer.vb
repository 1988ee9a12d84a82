<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WUPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.UpdateAvailableLabel = New System.Windows.Forms.Label()
        Me.RestartButton = New System.Windows.Forms.Button()
        Me.flowPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.panelButton = New System.Windows.Forms.Panel()
        Me.flowPanel.SuspendLayout()
        Me.panelButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'UpdateAvailableLabel
        '
        Me.UpdateAvailableLabel.AutoSize = True
        Me.UpdateAvailableLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.UpdateAvailableLabel.Location = New System.Drawing.Point(106, 0)
        Me.UpdateAvailableLabel.Name = "UpdateAvailableLabel"
        Me.UpdateAvailableLabel.Size = New System.Drawing.Size(278, 13)
        Me.UpdateAvailableLabel.TabIndex = 66
        Me.UpdateAvailableLabel.Text = "An update will be installed when you close the application"
        Me.UpdateAvailableLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RestartButton
        '
        Me.RestartButton.AutoSize = True
        Me.RestartButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.RestartButton.Location = New System.Drawing.Point(211, 5)
        Me.RestartButton.Name = "RestartButton"
        Me.RestartButton.Size = New System.Drawing.Size(72, 24)
        Me.RestartButton.TabIndex = 0
        Me.RestartButton.Text = "Restart"
        Me.RestartButton.UseVisualStyleBackColor = True
        '
        'flowPanel
        '
        Me.flowPanel.Controls.Add(Me.UpdateAvailableLabel)
        Me.flowPanel.Controls.Add(Me.panelButton)
        Me.flowPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowPanel.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.flowPanel.Location = New System.Drawing.Point(0, 0)
        Me.flowPanel.Name = "flowPanel"
        Me.flowPanel.Size = New System.Drawing.Size(387, 59)
        Me.flowPanel.TabIndex = 68
        '
        'panelButton
        '
        Me.panelButton.Controls.Add(Me.RestartButton)
        Me.panelButton.Location = New System.Drawing.Point(101, 16)
        Me.panelButton.Name = "panelButton"
        Me.panelButton.Padding = New System.Windows.Forms.Padding(0, 5, 0, 0)
        Me.panelButton.Size = New System.Drawing.Size(283, 29)
        Me.panelButton.TabIndex = 67
        '
        'WUPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.flowPanel)
        Me.Name = "WUPanel"
        Me.Size = New System.Drawing.Size(387, 59)
        Me.flowPanel.ResumeLayout(False)
        Me.flowPanel.PerformLayout()
        Me.panelButton.ResumeLayout(False)
        Me.panelButton.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents flowPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents panelButton As System.Windows.Forms.Panel
    Public WithEvents UpdateAvailableLabel As System.Windows.Forms.Label
    Public WithEvents RestartButton As System.Windows.Forms.Button

End Class
