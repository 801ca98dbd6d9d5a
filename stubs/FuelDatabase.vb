' Stand-in for the maker's fuel database (Renriren.Device): fuels read from fuels.txt beside this
' assembly, returned in file order for the region (and, for the Sprint Pro, version and fuel region).
Namespace Renriren.Device

    Public Class FuelData
        Public Property ID As Integer
        Public Property Name As String
    End Class

    Public Class SprintProFuelData
        Inherits FuelData
    End Class

    Public MustInherit Class GasDBComms
        Private ReadOnly family As String

        Protected Sub New(family As String)
            Me.family = family
        End Sub

        ''' <summary>This family's rows of fuels.txt: family;region;version;fuel region;id;name.</summary>
        Protected ReadOnly Property Rows As IEnumerable(Of String())
            Get
                Return DataFile.Lines("fuels.txt").Select(Function(l) l.Split(";"c)).Where(Function(r) r(0) = family)
            End Get
        End Property

        Protected MustOverride Function MakeFuel(row As String()) As FuelData

        ''' <summary>The fuel with this ID, or Nothing for an empty slot (0) or an unknown ID.</summary>
        Public Function FindFuel(id As Integer) As FuelData
            Return Rows.Where(Function(r) CInt(r(4)) = id).Select(AddressOf MakeFuel).FirstOrDefault()
        End Function
    End Class

    Public Class SprintVDatabaseComms
        Inherits GasDBComms

        Public Sub New()
            MyBase.New("V")
        End Sub

        Protected Overrides Function MakeFuel(row As String()) As FuelData
            Return New FuelData With {.ID = CInt(row(4)), .Name = row(5)}
        End Function

        Public Function GetFuelList(region As Integer) As List(Of FuelData)
            Return Rows.Where(Function(r) CInt(r(1)) = region).Select(AddressOf MakeFuel).ToList()
        End Function
    End Class

    Public Class SprintProDatabaseComms
        Inherits GasDBComms

        Public Sub New()
            MyBase.New("P")
        End Sub

        Protected Overrides Function MakeFuel(row As String()) As FuelData
            Return New SprintProFuelData With {.ID = CInt(row(4)), .Name = row(5)}
        End Function

        Public Function GetFuelList(region As Integer, version As Integer, fuelRegion As Integer) As List(Of SprintProFuelData)
            Return Rows.Where(Function(r) CInt(r(1)) = region AndAlso CInt(r(2)) = version AndAlso CInt(r(3)) = fuelRegion) _
                       .Select(AddressOf MakeFuel).Cast(Of SprintProFuelData)().ToList()
        End Function
    End Class

End Namespace
