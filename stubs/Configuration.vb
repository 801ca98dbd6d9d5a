' Stand-in for the maker's instrument library (Renriren.Device): the configuration object that
' the pages edit, read from and written to the simulated unit's memory section by section.
Imports System.ComponentModel

Namespace Renriren.Device

    Partial Public Class Sprint

        Public Class ConfigurationData
            Public Enum SectionID
                General
                SplashScreen
                FuelsPage
            End Enum

            ' Memory keys of the General and SplashScreen sections; FuelsPage is Fuel0..Fuel9.
            Private Shared ReadOnly SectionFields As String()() = {
                New String() {"FuelSelection", "BacklightLevel", "AutoOffTimeout", "Efficiency", "COAlarm", "CO2Alarm",
                              "NOAlarm", "PressureUnit", "TemperatureUnit", "KeyClickDisabled", "DisplayContrast"},
                New String() {"HeaderOne", "HeaderTwo"}}

            Protected ReadOnly Device As Device
            Private lastWritten As New List(Of Integer)

            Public FuelSelection, BacklightLevel, AutoOffTimeout, Efficiency, COAlarm, CO2Alarm, NOAlarm As Short
            Public PressureUnit, TemperatureUnit, KeyClickDisabled, DisplayContrast As Short
            Public HeaderOne, HeaderTwo As String
            ''' <summary>The unit's ten fuel slots; an empty slot is Nothing.</summary>
            Public FuelData(9) As Global.Renriren.Device.FuelData

            Public Sub New(device As Device)
                Me.Device = device
            End Sub

            ''' <summary>This object's values of one section, as the unit stores them.</summary>
            Private Function SectionValues(section As Integer) As Dictionary(Of String, String)
                Dim values As New Dictionary(Of String, String)
                If section = SectionID.FuelsPage Then
                    For slot = 0 To 9
                        values("Fuel" & slot) = If(FuelData(slot) Is Nothing, "0", FuelData(slot).ID.ToString())
                    Next
                Else
                    For Each name In SectionFields(section)
                        values(name) = Convert.ToString(GetType(ConfigurationData).GetField(name).GetValue(Me))
                    Next
                End If
                Return values
            End Function

            Private Sub LoadSection(section As Integer, memory As Dictionary(Of String, String))
                For Each key In SectionValues(section).Keys
                    If section = SectionID.FuelsPage Then
                        FuelData(CInt(key.Substring(4))) = Device.GasDBComms.FindFuel(CInt(memory(key)))
                    Else
                        Dim field = GetType(ConfigurationData).GetField(key)
                        field.SetValue(Me, Convert.ChangeType(memory(key), field.FieldType))
                    End If
                Next
            End Sub

            Public Function ReadFromDevice() As Boolean
                For Each section As Integer In [Enum].GetValues(GetType(SectionID))
                    LoadSection(section, Device.Memory)
                Next
                Return True
            End Function

            ''' <summary>A virtual (file) instrument's record in the stand-in database is its memory.</summary>
            Public Function ReadFromDatabase() As Boolean
                Return ReadFromDevice()
            End Function

            ''' <summary>Stores only the listed sections, reporting each one through the worker.</summary>
            Public Function WriteToDevice(sections As List(Of Integer), worker As BackgroundWorker) As Boolean
                For i = 0 To sections.Count - 1
                    For Each pair In SectionValues(sections(i))
                        Device.Memory(pair.Key) = pair.Value
                    Next
                    worker.ReportProgress(i + 1, CType(sections(i), SectionID).ToString())
                Next
                lastWritten = New List(Of Integer)(sections)
                Return True
            End Function

            ''' <summary>True when memory holds this object's values for each listed section.</summary>
            Public Function Matches(sections As List(Of Integer)) As Boolean
                Return sections.All(Function(s) SectionValues(s).All(Function(p) Device.Memory(p.Key) = p.Value))
            End Function

            Friend Function Verify() As Boolean
                Return Matches(lastWritten)
            End Function
        End Class
    End Class

    Partial Public Class SprintProDevice

        Public Class SprintProConfigurationData
            Inherits Sprint.ConfigurationData

            Public ReadOnly BackLightOptions As String() = {"Off", "50%", "100%", "Controlled"}
            Public ReadOnly EfficiencyOptions As String() = {"Net", "Gross", "Net HE"}
            Public ReadOnly PressureUnits As String() = {"mBar", "pa", "hpa", "kpa", "PSI", "inWg", "mmWg", "inHg", "mmHg"}
            Public ReadOnly TemperatureUnitsDisplay As String() = {"°C", "°F"}

            Public Sub New(device As SprintProDevice)
                MyBase.New(device)
            End Sub

            ''' <summary>Checks the product configuration that the unit now holds against what was written.</summary>
            Public Function SaveDeviceProdCfg(sections As List(Of Integer)) As Boolean
                Return Matches(sections)
            End Function
        End Class
    End Class

End Namespace
