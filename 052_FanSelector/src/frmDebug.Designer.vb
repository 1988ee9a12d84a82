<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebug
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstDebug = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'lstDebug
        '
        Me.lstDebug.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstDebug.Name = "lstDebug"
        Me.lstDebug.TabIndex = 0
        '
        'frmDebug
        '
        Me.ClientSize = New System.Drawing.Size(500, 400)
        Me.Controls.Add(Me.lstDebug)
        Me.Name = "frmDebug"
        Me.Text = "Selection Rejections"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lstDebug As System.Windows.Forms.ListBox
End Class
