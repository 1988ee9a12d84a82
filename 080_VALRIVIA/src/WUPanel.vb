' Panel that stays hidden until its clsWU raises OnRequestRestart, then reveals a restart button.
' Clicking the button flags RestartApplicationOnManualUpdate and exits the application. WU must be
' assigned before either step can happen.
Imports System.Windows.Forms

Public Class WUPanel

    Private _wu As clsWU

    Public WriteOnly Property WU As clsWU
        Set(value As clsWU)
            _wu = value
            flowPanel.Visible = False
            ' Removing before adding stops a duplicate subscription when the same object is
            ' assigned again.
            RemoveHandler _wu.OnRequestRestart, AddressOf OnRequestRestart
            AddHandler _wu.OnRequestRestart, AddressOf OnRequestRestart

        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub OnRequestRestart()
        ' The event may arrive off the UI thread, so showing the panel is marshalled through
        ' Invoke, which waits until it runs.
        Dim del As New MethodInvoker(AddressOf ShowPanel)
        flowPanel.Invoke(del)
    End Sub

    Public Sub ShowPanel()

        flowPanel.Visible = True
    End Sub

    Private Sub WUPanel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the button 10 pixels narrower than the flow panel.
        panelButton.Size = New Drawing.Size(flowPanel.Size.Width - 10, panelButton.Size.Height)
    End Sub

    Private Sub btnRestart_Click(sender As System.Object, e As System.EventArgs) Handles RestartButton.Click
        ' The flag is set before Exit, so it is already true during shutdown.
        _wu.RestartApplicationOnManualUpdate = True
        Application.Exit()
    End Sub


End Class
