' Holds ElteDor selection inputs on top of SelectionInformation: fan filters, motor preferences
' and energy-cost settings. Yearly running hours come from an explicit override or from hours per
' day times days per year. The constructor zeroes relative humidity on the inherited Conditions.
Imports System.ComponentModel
Imports Drabetec.Cheetah2.Constants

<Serializable()>
Public Class ElteDorSelectionInformation
    Inherits SelectionInformation
    Public Property FanGroups As ArrayList
    Public Property ServiceFactor As Double
    Public Property MotorBrand As String
    Public Property MotorVoltage As Integer
    Public Property MotorPoles As String
    Public Property MinClass As String
    Public Property MinStyle As String
    Public Property Construction As String
    Public Property FanType As FanType
    Public Property SmokeVentingId As String
    Public Property SpeedControlId As Integer
    Public Property IncludeNonStandard As Boolean
    Public Property EnergyCost As Decimal
    Public Property WorkingHoursPerDay As Double
    Public Property WorkingDaysPerYear As Double
    Public Property WorkingHoursPerYearOverride As Double
    ''' <summary>
    ''' Zero means no override, so 8 hours times 250 days gives 2000. An override of 3000 returns
    ''' 3000 whatever the day values are.
    ''' </summary>
    Public ReadOnly Property WorkingHoursPerYear As Double
        Get
            If WorkingHoursPerYearOverride = 0.0 Then
                Return WorkingHoursPerDay * WorkingDaysPerYear
            Else
                Return WorkingHoursPerYearOverride
            End If
        End Get
    End Property
    Public Property VariableDrive As Boolean = False
    Public Property UseSecondDutyPoint As Boolean = False
    Public Property PerrenoudTextData As String = ""

    Public Sub New()
        ' The base constructor runs first, so Conditions must already exist by this point or this
        ' line throws.
        Conditions.RelativeHumidity = 0.0
    End Sub
End Class
