''' <summary>
''' Serializable accessory record with grouping, sizing and electrical limits; Selection removes an
''' accessory when its nonzero Phase or motor-watt bounds don't fit the chosen motor.
''' </summary>
<Serializable()>
Public Class ElteDorAccessory
    Inherits Accessory

    Public SuggestedQuantity As Integer
    Public FanGroup As Integer
    Public DescriptionId As Integer
    Public InputPower As Single
    Public Phase As Integer
    Public MinimumMotorWatts As Integer
    Public MaximumMotorWatts As Integer
    Public MinimumAmps As Integer
    Public MaximumAmps As Integer
    Public FACode As String

End Class
