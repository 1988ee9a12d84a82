''' <summary>
''' Holds one message: an ID, the source that raised it, its text and its extension, plus an
''' optional argument object. The parameterless constructor leaves the strings empty and Arguments
''' as Nothing.
''' </summary>
Friend Class Message
    Public Sub New()

    End Sub

    Public Sub New(sID As String, Optional sSource As String = "", Optional sText As String = "", _
                   Optional sTextExt As String = "", Optional oArgs As Object = Nothing)
        ID = sID
        Source = sSource
        Text = sText
        TextExtension = sTextExt
        Arguments = oArgs
    End Sub

    Public Property ID As String = ""
    Public Property Text As String = ""
    Public Property TextExtension As String = ""
    Public Property Source As String = ""
    Public Property Arguments As Object = Nothing
End Class
