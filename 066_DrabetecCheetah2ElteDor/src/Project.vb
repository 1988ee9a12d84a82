' Keeps a project's customer and quote details with a CheetahCollection of items, and wraps that
' collection with indexed access, counting, adding and removal by index or Guid. Add stores items
' as IndexItem while readers cast them back to BaseItem, so each element must pass both casts.
' UpgradeProject walks the same collection to migrate stored codes on fans.
Imports System.Xml.Serialization
Imports Drabetec.Cheetah2.Constants

<Serializable()>
Public Class Project


    Public Items As New CheetahCollection

    Public Name As String
    Public QuoteNumber As String
    Public Reference As String
    Public Description As String
    Public ProjectDate As String
    Public Notes As String
    Public Contact As String
    Public Company As String
    Public Address As String
    Public Postcode As String
    Public Telephone As String
    Public Fax As String
    Public Email As String

    'Internal identifiers
    Public ProjectId As Integer
    Public Revision As Integer

    ''' <summary>
    ''' Rewrites older numeric motor and smoke-venting codes into current text codes in place. Codes
    ''' already current or not listed stay unchanged, so a second run changes nothing. Each item
    ''' must be a ElteDorFan whose active motor is a ElteDorMotor, or DirectCast throws.
    ''' </summary>
    Sub UpgradeProject()
        For i As Integer = 0 To Items.Count - 1
            Dim fan As ElteDorFan = DirectCast(Items.Item(i), ElteDorFan)

            ' A fan with no active motor skips the motor codes but still has its smoke-venting
            ' code migrated.
            If fan.Motors.ActiveMotor IsNot Nothing Then
                Dim motor As ElteDorMotor = DirectCast(fan.Motors.ActiveMotor, ElteDorMotor)
                ' For example, "2" becomes "msSTARDELTA", while an id already reading "msDOL"
                ' matches no case.
                Select Case motor.StartTypeId
                    Case "1"
                        motor.StartTypeId = "msDOL"
                    Case "2"
                        motor.StartTypeId = "msSTARDELTA"
                End Select
                Select Case motor.WindingId
                    Case "1"
                        motor.WindingId = "mwDW"
                    ' Both old codes map to one value, so they can no longer be told apart
                    ' afterwards.
                    Case "2", "3"
                        motor.WindingId = "mwPC"
                    Case "4"
                        motor.WindingId = "mwSTD"
                End Select
                Select Case motor.EnclosureId
                    Case "4"
                        motor.EnclosureId = "meTEFC"
                    Case "3"
                        motor.EnclosureId = "meTEAR"
                    Case "-1"
                        motor.EnclosureId = "-"
                End Select
            End If

            ' This cast runs for every item. If SelectionInformation is Nothing, reading
            ' SmokeVentingId throws.
            Dim si As ElteDorSelectionInformation = DirectCast(fan.SelectionInformation, ElteDorSelectionInformation)
            Select Case si.SmokeVentingId
                Case "0", "1"
                    si.SmokeVentingId = "ssSTD"
                Case "100"
                    si.SmokeVentingId = "ss400_2"
            End Select

        Next
    End Sub

    Default Public Overridable ReadOnly Property Item(ByVal index As Integer) As BaseItem
        Get
            Return DirectCast(Items.Item(index), BaseItem)
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Overridable Function Add(ByVal Item As BaseItem) As Integer
        ' An item that is not an IndexItem throws InvalidCastException here.
        Return Items.Add(DirectCast(Item, IndexItem))
    End Function

    Public Function FindByGuid(ByVal Guid As Guid) As BaseItem
        Dim returnItem As BaseItem = Nothing
        For i As Integer = 0 To Items.Count - 1
            ' Guids are compared by their string forms, which are equal only when the values are.
            ' The first match wins, and Nothing is returned when none match.
            If DirectCast(Items.Item(i), BaseItem).Guid.ToString = Guid.ToString Then
                returnItem = DirectCast(Items.Item(i), BaseItem)
                Exit For
            End If
        Next
        Return returnItem
    End Function

    Sub RemoveByGuid(ByVal Guid As Guid)
        ' Only the first match is removed. Exit For also stops the loop before it indexes past the
        ' shortened list.
        For i As Integer = 0 To Items.Count - 1
            If DirectCast(Items.Item(i), BaseItem).Guid.ToString = Guid.ToString Then
                Items.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub

    Public Overridable Sub RemoveAt(ByVal index As Integer)
        Items.RemoveAt(index)
    End Sub

    Public Overridable Sub Clear()
        Items.Clear()
    End Sub

End Class
