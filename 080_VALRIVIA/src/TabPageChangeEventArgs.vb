''' <summary>
''' Describes a change of the selected tab page, for SelectedTabPageChangeEventHandler.
''' </summary>
Public Class TabPageChangeEventArgs
    Inherits EventArgs

    Public ReadOnly PrevPage As TabPage
    Public ReadOnly Page As TabPage

    Public Sub New(ByVal prevPage As TabPage, ByVal page As TabPage)
        Me.PrevPage = prevPage
        Me.Page = page
    End Sub
End Class
