Imports Drabetec.Cheetah2.ElteDor
Imports Units = Drabetec.Cheetah2.Constants

''' <summary>The project screen on a fan of the shipped database (5000 m3/h at 150 Pa) fitted with one accessory.</summary>
<Collection("Windows")>
Public Class ProjectTests

    Private ReadOnly Selected As New List(Of ElteDorFan)

    Private Sub FanSelected(ByVal Fan As ElteDorFan, ByRef Cancel As Boolean)
        Selected.Add(Fan)
    End Sub

    <Fact>
    Public Sub DoubleClickOnAnAccessoryRowIsIgnored()
        Dim Info As New ElteDorSelectionInformation With {.VolumeUnit = Units.VolumeUnit.CubicMetresPerHour, .PressureUnit = Units.PressureUnit.Pascal, .PowerUnit = Units.PowerUnit.kW}
        Info.Volume = 5000
        Info.Pressure = 150
        Dim Selection As New Selection
        AddHandler Selection.OnFanSelected, AddressOf FanSelected
        Selection.Selection(Info, Nothing)
        Dim Fan = Selected(0)
        Fan.Accessories.Add(New ElteDorAccessory With {.Description = "Isolator", .Quantity = 1})

        Using Window As New frmProject
            Window.AddFan(Fan)
            Dim Grid = CType(Window.Controls.Find("tlProject", True).Single(), DevExpress.XtraTreeList.TreeList)
            Grid.FocusedNode = Grid.Nodes(0).Nodes(0)

            ' What a double click on the row runs. The accessory row's Tag is the text "accessory": it has no technical sheet to open.
            Dim DoubleClick = GetType(frmProject).GetMethod("tlProject_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

            Assert.Null(Record.Exception(Sub() DoubleClick.Invoke(Window, {Grid, EventArgs.Empty})))
        End Using
    End Sub

End Class
