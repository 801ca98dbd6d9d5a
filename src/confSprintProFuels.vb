' Lets the user choose up to ten fuels for a SprintProDevice. The fuel list is fetched using the
' device's region code, version number and fuel region. Each fuel becomes a FuelItem that is
' ticked when its ID is in one of the configuration's ten slots. ToDataStructure clears those
' slots and writes the ticked items back in panel order.
Imports Renriren.Device

Public Class confSprintProFuels
    Inherits Renriren.Controls.ConfigSection

    Private Fuels As List(Of SprintProFuelData)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private ReadOnly Property Sprint As SprintProDevice
        Get
            Return CType(Me.Device, SprintProDevice)
        End Get
    End Property

    Private ReadOnly Property SprintDB As SprintProDatabaseComms
        Get
            Return CType(Me.Sprint.GasDBComms, SprintProDatabaseComms)
        End Get
    End Property

    Public Overrides Sub Init()
        ' The items of an earlier Init are disposed, not only removed.
        For Each item In flpFuels.Controls.Cast(Of Control)().ToList()
            item.Dispose()
        Next
        flpFuels.Controls.Clear()
        Fuels = SprintDB.GetFuelList(Device.DeviceRegioncode, Device.VersionNumber, Device.DeviceFuelRegion)


        For Each fuel In Fuels
            Dim item As New FuelItem(fuel)
            AddHandler item.CheckedChanged, AddressOf ItemChecked
            item.InitValue(SprintContainsFuel(fuel))
            flpFuels.Controls.Add(item)
        Next

        ' This runs after the loop, so flpFuels already holds every item when it is passed to the
        ' base class.
        MyBase.SetupEvents(flpFuels)
        Me.Refresh()
    End Sub

    Private Function SprintContainsFuel(fuel As SprintProFuelData) As Boolean
        For idx As Integer = 0 To 9
            Dim sproFuel As SprintProFuelData = Sprint.SproConfiguration.FuelData(idx)
            ' The null-conditional lets an empty slot be read without a NullReferenceException.
            If fuel.ID = sproFuel?.ID Then Return True
        Next

        Return False
    End Function

    Private Sub ItemChecked(sender As Object, e As EventArgs)
        Dim selected As Integer = 0

        For Each item In flpFuels.Controls
            If CType(item, FuelItem).Selected Then selected += 1
        Next

        Dim selectable As Boolean = selected < 10

        For Each item As FuelItem In flpFuels.Controls
            item.Enabled = selectable OrElse item.Selected
        Next

    End Sub

    Public Overrides Sub ToDataStructure()
        'Clear all of the current fuels.
        For idx As Integer = 0 To 9
            Sprint.SproConfiguration.FuelData(idx) = Nothing
        Next

        Dim pos = 0

        For Each item As FuelItem In flpFuels.Controls
            If item.Selected = False Then Continue For
            ' Ticked items fill the slots from 0 upward in panel order. Gaps in the old layout
            ' close up, and the remaining slots stay empty.
            Sprint.SproConfiguration.FuelData(pos) = item.Tag
            pos += 1
        Next
    End Sub

    Public Overrides Sub LoadConfig(dev As Renriren.Device.Device)

    End Sub
End Class
