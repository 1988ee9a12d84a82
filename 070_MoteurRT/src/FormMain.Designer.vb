<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FormMain))
        LabelErreur = New Label()
        richTextBoxOutput = New RichTextBox()
        ProgressBarCalcul = New ProgressBar()
        linkLabelNews = New Label()
        LabelPath = New Label()
        ButtonChoixXML = New Button()
        BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        SuspendLayout()
        ' 
        ' LabelErreur
        ' 
        LabelErreur.BackColor = Color.Transparent
        LabelErreur.Font = New Font("Segoe UI", 11F, FontStyle.Bold)
        LabelErreur.ForeColor = Color.Red
        LabelErreur.Location = New Point(338, 42)
        LabelErreur.Name = "LabelErreur"
        LabelErreur.Size = New Size(258, 89)
        LabelErreur.TabIndex = 0
        LabelErreur.Text = "Erreur : Fermez la fenêtre et corrigez votre projet"
        LabelErreur.TextAlign = ContentAlignment.MiddleCenter
        LabelErreur.UseWaitCursor = True
        LabelErreur.Visible = False
        ' 
        ' richTextBoxOutput
        ' 
        richTextBoxOutput.BorderStyle = BorderStyle.None
        richTextBoxOutput.Dock = DockStyle.Bottom
        richTextBoxOutput.Location = New Point(0, 160)
        richTextBoxOutput.Name = "richTextBoxOutput"
        richTextBoxOutput.Size = New Size(624, 281)
        richTextBoxOutput.TabIndex = 1
        richTextBoxOutput.Text = ""
        richTextBoxOutput.UseWaitCursor = True
        ' 
        ' ProgressBarCalcul
        ' 
        ProgressBarCalcul.Dock = DockStyle.Top
        ProgressBarCalcul.Location = New Point(0, 131)
        ProgressBarCalcul.Name = "ProgressBarCalcul"
        ProgressBarCalcul.Size = New Size(624, 23)
        ProgressBarCalcul.TabIndex = 2
        ProgressBarCalcul.UseWaitCursor = True
        ' 
        ' linkLabelNews
        ' 
        linkLabelNews.BackColor = Color.Transparent
        linkLabelNews.Dock = DockStyle.Top
        linkLabelNews.Location = New Point(0, 0)
        linkLabelNews.Name = "linkLabelNews"
        linkLabelNews.Size = New Size(624, 131)
        linkLabelNews.TabIndex = 20
        linkLabelNews.Text = "..."
        linkLabelNews.TextAlign = ContentAlignment.BottomCenter
        linkLabelNews.UseWaitCursor = True
        ' 
        ' LabelPath
        ' 
        LabelPath.AutoSize = True
        LabelPath.Location = New Point(100, 274)
        LabelPath.Name = "LabelPath"
        LabelPath.Size = New Size(41, 15)
        LabelPath.TabIndex = 21
        LabelPath.Text = "Label1"
        LabelPath.UseWaitCursor = True
        ' 
        ' ButtonChoixXML
        ' 
        ButtonChoixXML.Location = New Point(8, 168)
        ButtonChoixXML.Name = "ButtonChoixXML"
        ButtonChoixXML.Size = New Size(75, 23)
        ButtonChoixXML.TabIndex = 22
        ButtonChoixXML.Text = "Button1"
        ButtonChoixXML.UseVisualStyleBackColor = True
        ButtonChoixXML.UseWaitCursor = True
        ' 
        ' FormMain
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        BackColor = Color.White
        BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), Image)
        BackgroundImageLayout = ImageLayout.None
        ClientSize = New Size(624, 441)
        Controls.Add(ProgressBarCalcul)
        Controls.Add(linkLabelNews)
        Controls.Add(richTextBoxOutput)
        Controls.Add(LabelErreur)
        Controls.Add(LabelPath)
        Controls.Add(ButtonChoixXML)
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        Name = "FormMain"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Moteur RE2020"
        UseWaitCursor = True
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelErreur As Label
    Friend WithEvents richTextBoxOutput As RichTextBox
    Friend WithEvents ProgressBarCalcul As ProgressBar
    Friend WithEvents linkLabelNews As Label
    Friend WithEvents LabelPath As Label
    Friend WithEvents ButtonChoixXML As Button
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

End Class
