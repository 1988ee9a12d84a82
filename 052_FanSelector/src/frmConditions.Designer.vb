<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConditions
    Inherits DevExpress.XtraEditors.XtraForm

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCalculatedDensityUnit = New DevExpress.XtraEditors.LabelControl
        Me.cmbAltitude = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cmbTemperature = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lblCalculatedDensity = New DevExpress.XtraEditors.LabelControl
        Me.txtCalculatedDensity = New DevExpress.XtraEditors.TextEdit
        Me.lblAltitude = New DevExpress.XtraEditors.LabelControl
        Me.lblTemperature = New DevExpress.XtraEditors.LabelControl
        Me.txtTemp = New DevExpress.XtraEditors.TextEdit
        Me.txtAltitude = New DevExpress.XtraEditors.TextEdit
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton
        Me.btnApply = New DevExpress.XtraEditors.SimpleButton
        CType(Me.cmbAltitude.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbTemperature.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCalculatedDensity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTemp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAltitude.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCalculatedDensityUnit
        '
        Me.lblCalculatedDensityUnit.Location = New System.Drawing.Point(185, 73)
        Me.lblCalculatedDensityUnit.Name = "lblCalculatedDensityUnit"
        Me.lblCalculatedDensityUnit.Size = New System.Drawing.Size(28, 13)
        Me.lblCalculatedDensityUnit.TabIndex = 65
        Me.lblCalculatedDensityUnit.Text = "kg/m³"
        '
        'cmbAltitude
        '
        Me.cmbAltitude.EditValue = "m"
        Me.cmbAltitude.Location = New System.Drawing.Point(185, 44)
        Me.cmbAltitude.Name = "cmbAltitude"
        Me.cmbAltitude.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbAltitude.Properties.Items.AddRange(New Object() {"m", "ft"})
        Me.cmbAltitude.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbAltitude.Size = New System.Drawing.Size(58, 20)
        Me.cmbAltitude.TabIndex = 64
        '
        'cmbTemperature
        '
        Me.cmbTemperature.EditValue = "°C"
        Me.cmbTemperature.Location = New System.Drawing.Point(185, 18)
        Me.cmbTemperature.Name = "cmbTemperature"
        Me.cmbTemperature.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbTemperature.Properties.Items.AddRange(New Object() {"°C", "°F"})
        Me.cmbTemperature.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cmbTemperature.Size = New System.Drawing.Size(58, 20)
        Me.cmbTemperature.TabIndex = 63
        '
        'lblCalculatedDensity
        '
        Me.lblCalculatedDensity.Location = New System.Drawing.Point(12, 73)
        Me.lblCalculatedDensity.Name = "lblCalculatedDensity"
        Me.lblCalculatedDensity.Size = New System.Drawing.Size(89, 13)
        Me.lblCalculatedDensity.TabIndex = 61
        Me.lblCalculatedDensity.Text = "Calculated Density"
        '
        'txtCalculatedDensity
        '
        Me.txtCalculatedDensity.Location = New System.Drawing.Point(126, 70)
        Me.txtCalculatedDensity.Name = "txtCalculatedDensity"
        Me.txtCalculatedDensity.Properties.DisplayFormat.FormatString = "F3"
        Me.txtCalculatedDensity.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtCalculatedDensity.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtCalculatedDensity.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtCalculatedDensity.Size = New System.Drawing.Size(53, 20)
        Me.txtCalculatedDensity.TabIndex = 62
        '
        'lblAltitude
        '
        Me.lblAltitude.Location = New System.Drawing.Point(12, 47)
        Me.lblAltitude.Name = "lblAltitude"
        Me.lblAltitude.Size = New System.Drawing.Size(37, 13)
        Me.lblAltitude.TabIndex = 60
        Me.lblAltitude.Text = "Altitude"
        '
        'lblTemperature
        '
        Me.lblTemperature.Location = New System.Drawing.Point(12, 21)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(62, 13)
        Me.lblTemperature.TabIndex = 59
        Me.lblTemperature.Text = "Temperature"
        '
        'txtTemp
        '
        Me.txtTemp.Location = New System.Drawing.Point(126, 18)
        Me.txtTemp.Name = "txtTemp"
        Me.txtTemp.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
        Me.txtTemp.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtTemp.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtTemp.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtTemp.Size = New System.Drawing.Size(53, 20)
        Me.txtTemp.TabIndex = 57
        '
        'txtAltitude
        '
        Me.txtAltitude.Location = New System.Drawing.Point(126, 44)
        Me.txtAltitude.Name = "txtAltitude"
        Me.txtAltitude.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtAltitude.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.txtAltitude.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.txtAltitude.Size = New System.Drawing.Size(53, 20)
        Me.txtAltitude.TabIndex = 58
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(168, 110)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 66
        Me.btnClose.Text = "Close"
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(87, 110)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 67
        Me.btnApply.Text = "Apply"
        '
        'frmConditions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(259, 143)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.lblCalculatedDensityUnit)
        Me.Controls.Add(Me.cmbAltitude)
        Me.Controls.Add(Me.cmbTemperature)
        Me.Controls.Add(Me.lblCalculatedDensity)
        Me.Controls.Add(Me.txtCalculatedDensity)
        Me.Controls.Add(Me.lblAltitude)
        Me.Controls.Add(Me.lblTemperature)
        Me.Controls.Add(Me.txtTemp)
        Me.Controls.Add(Me.txtAltitude)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConditions"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Conditions"
        Me.TopMost = True
        CType(Me.cmbAltitude.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbTemperature.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCalculatedDensity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTemp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAltitude.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCalculatedDensityUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbAltitude As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbTemperature As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblCalculatedDensity As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCalculatedDensity As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAltitude As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtTemp As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtAltitude As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnApply As DevExpress.XtraEditors.SimpleButton
End Class
