' Lists the fuels that the database offers for the Sprint's region as checkable items, ticks those
' already in the configuration's ten fuel slots, and writes the ticked ones back to those slots.
' Init must run before ToDataStructure, which reads the items that Init places in flpFuels.
Imports Renriren.Device

Public Class confSprintFuels
	Inherits Renriren.Controls.ConfigSection

	Private Fuels As List(Of FuelData)

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

	End Sub

	Private ReadOnly Property Sprint As Sprint
		Get
			Return CType(Me.Device, Sprint)
		End Get
	End Property

	Private ReadOnly Property SprintDB As SprintVDatabaseComms
		Get
			Return CType(Me.Sprint.GasDBComms, SprintVDatabaseComms)
		End Get
	End Property

	Public Overrides Sub Init()
		' The items of an earlier Init are disposed, not only removed.
		For Each item In flpFuels.Controls.Cast(Of Control)().ToList()
			item.Dispose()
		Next
		flpFuels.Controls.Clear()
		Fuels = SprintDB.GetFuelList(Me.Sprint.RegionCode)


		For Each fuel In Fuels
			Dim item As New FuelItem(fuel)
			AddHandler item.CheckedChanged, AddressOf ItemChecked
			item.InitValue(SprintContainsFuel(fuel))
			flpFuels.Controls.Add(item)
		Next

		MyBase.SetupEvents(flpFuels)
		Me.Refresh()
	End Sub

	Private Function SprintContainsFuel(fuel As FuelData) As Boolean
		' Scans all ten slots by ID and skips empty ones, so a fuel is ticked only if a filled
		' slot matches it.
		For idx As Integer = 0 To 9
			Dim sprintFuel As FuelData = Sprint.SprintConfiguration.FuelData(idx)
			If sprintFuel IsNot Nothing AndAlso fuel.ID = sprintFuel.ID Then Return True
		Next

		Return False
	End Function

	Private Sub ItemChecked(sender As Object, e As EventArgs)
		Dim selected As Integer = 0

		For Each item In flpFuels.Controls
			If CType(item, FuelItem).Selected Then selected += 1
		Next

		' Once ten are ticked, every unticked item is disabled and the ticked ones stay enabled so
		' they can be cleared. At nine or fewer, every item is enabled again.
		Dim selectable As Boolean = selected < 10

		For Each item As FuelItem In flpFuels.Controls
			item.Enabled = selectable OrElse item.Selected
		Next

	End Sub

	Public Overrides Sub ToDataStructure()
		'Clear all of the current fuels.
		For idx As Integer = 0 To 9
			Sprint.SprintConfiguration.FuelData(idx) = Nothing
		Next

		Dim pos = 0

		For Each item As FuelItem In flpFuels.Controls
			If item.Selected = False Then Continue For
			Sprint.SprintConfiguration.FuelData(pos) = item.Tag
			pos += 1
		Next
	End Sub

	Public Overrides Sub LoadConfig(dev As Renriren.Device.Device)

	End Sub
End Class
