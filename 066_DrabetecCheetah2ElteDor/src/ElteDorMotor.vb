''' <summary>
''' Adds serializable text fields to Motor, whose winding, start-type and enclosure ids
''' Project.UpgradeProject rewrites from older numeric codes.
''' </summary>
<Serializable()>
Public Class ElteDorMotor
    Inherits Motor
    Public Property Brand As String
    Public Property CRM As String
    Public Property FACode As String
    Public Property WindingId As String
    Public Property StartTypeId As String
    Public Property EnclosureId As String
End Class
