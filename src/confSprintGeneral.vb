Imports Renriren.Controls.AppGlobalsModule
Imports Renriren.Device

''' <summary>
''' Settings page for the general options. Init fills the controls from the device data and
''' ToDataStructure writes them back.
''' </summary>
Public Class confSprintGeneral

    Private ReadOnly Property Sprint As Renriren.Device.Sprint
        Get
            ' The page must be hosted for a Sprint device, since any other device type makes this
            ' cast throw.
            Return CType(Device, Renriren.Device.Sprint)
        End Get
    End Property

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub Init()
        MyBase.Init()
        ' The lists must be filled before InitValue selects from them, so InitStrings runs first.
        InitStrings()

        Dim config As Renriren.Device.Sprint.ConfigurationData = Sprint.SprintConfiguration

        ' The fuel combo is selected by slot number, since empty slots are left out of its list.
        cmbFuelSelection.SelectedTag = CInt(config.FuelSelection)
        cmbFuelSelection.InitValue(cmbFuelSelection.SelectedIndex, 0)
        cmbBacklight.InitValue(config.BacklightLevel, 0)
        nudTimeout.InitValue(config.AutoOffTimeout, 0)
        cmbEfficiency.InitValue(config.Efficiency, 0)
        cmbCOAlarm.InitValue(config.COAlarm, 0)

        cmbPressure.InitValue(config.PressureUnit, 0)
        cmbTemperature.InitValue(config.TemperatureUnit, 0)
        ' Any nonzero stored value shows as checked.
        chkClick.InitValue(CBool(config.KeyClickDisabled), False)
        trkContrast.Value = config.DisplayContrast

        ' Show additional parameters only for Sprint Pro
        lblContrast.Visible = Sprint.Type = DeviceType.SprintPro
        trkContrast.Visible = Sprint.Type = DeviceType.SprintPro

        'sort vars with regards, unit vs sprint
        lblTimeout.Visible = Sprint.Type = DeviceType.SprintPro
        nudTimeout.Visible = Sprint.Type = DeviceType.SprintPro

        'sort vars with regards, unit vs sprint
        lblPressure.Visible = config.PressureUnit >= 0
        cmbPressure.Visible = config.PressureUnit >= 0

        'show fuel selection if it's not a mock up
        lblFuelSelection.Visible = Not Sprint.IsVirtual
        cmbFuelSelection.Visible = Not Sprint.IsVirtual

    End Sub

    Public Overrides Sub InitStrings()
        MyBase.InitStrings()

        nudTimeout.UnitString = LoadStr("UnitMins")

        cmbBacklight.Items.Clear()
        cmbBacklight.AddItem("Off", 0)
        cmbBacklight.AddItem("50%", 1)
        cmbBacklight.AddItem("100%", 2)

        ' Only the Sprint Pro gets a fourth backlight level, so index 3 is valid only there.
        If Device.Type = DeviceType.SprintPro Then
            cmbBacklight.AddItem("Controlled", 3)
        End If

        cmbCOAlarm.Items.Clear()
        cmbCOAlarm.AddItem("Disabled", 0)
        cmbCOAlarm.AddItem("Enabled, 300ppm", 300)

        cmbEfficiency.Items.Clear()
        cmbEfficiency.AddItem("Net", 0)
        cmbEfficiency.AddItem("Gross", 1)
        cmbEfficiency.AddItem("Net HE", 2)

        cmbFuelSelection.Items.Clear()

        ' Ten fuel slots are read. Unnamed slots are left out, and each item keeps its slot number
        ' as its value.
        For loopc As Integer = 0 To 9
            Dim name As String = Sprint.SprintConfiguration.FuelData(loopc)?.Name
            If Not String.IsNullOrEmpty(name) Then
                cmbFuelSelection.AddItem(name, loopc)
            End If
        Next

        cmbPressure.Items.Clear()
        cmbPressure.AddItem("mBar", 0)
        cmbPressure.AddItem("pa", 1)
        cmbPressure.AddItem("hpa", 2)
        cmbPressure.AddItem("kpa", 3)
        cmbPressure.AddItem("PSI", 4)
        cmbPressure.AddItem("inWg", 5)
        cmbPressure.AddItem("mmWg", 6)
        cmbPressure.AddItem("inHg", 7)
        cmbPressure.AddItem("mmHg", 8)

        cmbTemperature.Items.Clear()
        cmbTemperature.AddItem("°C", 0)
        cmbTemperature.AddItem("°F", 1)


    End Sub

    ''' <summary>
    ''' Combos are stored by list position, not by the value given to AddItem, so item order in
    ''' InitStrings must match the device codes. For example, "Enabled, 300ppm" is saved as 1. The
    ''' fuel selection alone is stored by its item's slot number (-1 when none is selected).
    ''' </summary>
    Public Overrides Sub ToDataStructure()
        Dim config As Renriren.Device.Sprint.ConfigurationData = Sprint.SprintConfiguration

        config.FuelSelection = Convert.ToInt16(If(cmbFuelSelection.SelectedTag, -1))
        config.BacklightLevel = Convert.ToInt16(cmbBacklight.SelectedIndex)
        ' The spinner tops out at 300, which fits in Int16.
        config.AutoOffTimeout = Convert.ToInt16(nudTimeout.Value)
        config.Efficiency = Convert.ToInt16(cmbEfficiency.SelectedIndex)
        config.COAlarm = Convert.ToInt16(cmbCOAlarm.SelectedIndex)

        config.PressureUnit = Convert.ToInt16(cmbPressure.SelectedIndex)
        config.TemperatureUnit = Convert.ToInt16(cmbTemperature.SelectedIndex)
        ' The flag is written back as 1 or 0, whatever nonzero value was read in.
        config.KeyClickDisabled = Convert.ToInt16(If(chkClick.Checked, 1, 0))
        config.DisplayContrast = Convert.ToInt16(trkContrast.Value)
    End Sub

    Public Overrides Sub LoadConfig(dev As Renriren.Device.Device)

        Dim config As Renriren.Device.Sprint.ConfigurationData = CType(dev.Configuration, Renriren.Device.Sprint.ConfigurationData)

        cmbBacklight.SelectedIndex = config.BacklightLevel
        nudTimeout.Value = config.AutoOffTimeout
        cmbEfficiency.SelectedIndex = config.Efficiency
        cmbCOAlarm.SelectedIndex = config.COAlarm

        cmbPressure.SelectedIndex = config.PressureUnit
        cmbTemperature.SelectedIndex = config.TemperatureUnit
        chkClick.Checked = CBool(config.KeyClickDisabled)
        trkContrast.Value = config.DisplayContrast

    End Sub

End Class
