' Moves a Sprint-family device's general settings between its SproConfiguration and this page's
' controls, and back. Init first fills the item lists through InitStrings, then loads the values
' and hides controls that the device type or product model does not support. ToDataStructure
' writes the control states back. LoadConfig applies another configuration onto lists that are
' already filled, so InitStrings must have run before it. In the alarm fields, -1 marks an absent
' alarm, and its combo stays hidden with nothing selected.
Imports Renriren.Controls
Imports Renriren.Device

Public Class confSprintProGeneral
    Inherits ConfigSection

    ''' <summary>
    ''' Returns the inherited Device as a SprintProDevice. Every method here reads SproConfiguration
    ''' through it, so the section expects its device to be of that type.
    ''' </summary>
    Private ReadOnly Property SproDevice As SprintProDevice
        Get
            Return Device
        End Get
    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Overrides Sub Init()
        MyBase.Init()

        ' The lists must be filled before any value is set below, because the SelectedTag lookup
        ' and the index-based InitValue calls both depend on them.
        InitStrings()

        With SproDevice.SproConfiguration

            ' The fuel combo is selected by slot number, since empty slots are left out of its list.
            cmbFuelSelection.SelectedTag = CInt(.FuelSelection)
            ' InitValue takes the list position that the tag lookup produced, not the slot number.
            ' For example, if slot 1 is empty and slot 2 is stored, the position is 1.
            cmbFuelSelection.InitValue(cmbFuelSelection.SelectedIndex, 0)
            cmbBacklight.InitValue(.BacklightLevel, 0)
            nudTimeout.InitValue(.AutoOffTimeout, 0)
            cmbEfficiency.InitValue(.Efficiency, 0)
            cmbPressure.InitValue(.PressureUnit, 0)
            cmbTemperature.InitValue(.TemperatureUnit, 0)
            chkClick.InitValue(CBool(.KeyClickDisabled), False)
            trkContrast.Value = .DisplayContrast

            ' Contrast and auto-off timeout are offered only when the device type is Sprint.
            lblContrast.Visible = SproDevice.Type = DeviceType.Sprint
            trkContrast.Visible = SproDevice.Type = DeviceType.Sprint
            lblTimeout.Visible = SproDevice.Type = DeviceType.Sprint
            nudTimeout.Visible = SproDevice.Type = DeviceType.Sprint

            ' A negative stored pressure unit hides the pressure row.
            lblPressure.Visible = .PressureUnit >= 0
            cmbPressure.Visible = .PressureUnit >= 0

            'Don't show for a Virtual device when configuring a file
            lblFuelSelection.Visible = Not SproDevice.IsVirtual
            cmbFuelSelection.Visible = Not SproDevice.IsVirtual

            ' A stored efficiency of -1 hides and disables the combo. Nothing in Init shows it
            ' again.
            If .Efficiency = -1 Then
                cmbEfficiency.Visible = False
                lblEfficiency.Visible = False
                cmbEfficiency.Enabled = False

            End If

            ' At -1 the combo is left unselected, so ToDataStructure writes -1 back and the alarm
            ' stays absent on the next load.
            If .COAlarm = -1 Then
                cmbCOAlarm.Enabled = False
                cmbCOAlarm.Visible = False
                lblCOAlarm.Visible = False
                cmbCOAlarm.InitValue(-1, 0)

            Else
                cmbCOAlarm.Enabled = True
                cmbCOAlarm.Visible = True
                lblCOAlarm.Visible = True
                cmbCOAlarm.InitValue(.COAlarm, 0)

            End If

            If .CO2Alarm = -1 Then
                cmbCO2Alarm.Enabled = False
                cmbCO2Alarm.Visible = False
                lblCO2Alarm.Visible = False
                cmbCO2Alarm.InitValue(-1, 0)

            ElseIf SproDevice.ProductType.Equals("P4") OrElse SproDevice.ProductType.Equals("P6") Then
                cmbCO2Alarm.Enabled = True
                cmbCO2Alarm.Visible = True
                lblCO2Alarm.Visible = True
                cmbCO2Alarm.InitValue(.CO2Alarm, 0)

            Else
                cmbCO2Alarm.Enabled = False
                cmbCO2Alarm.Visible = False
                lblCO2Alarm.Visible = False
                cmbCO2Alarm.InitValue(-1, 0)

            End If

            If .NOAlarm = -1 Then
                cmbNOAlarm.Enabled = False
                cmbNOAlarm.Visible = False
                lblNOAlarm.Visible = False
                cmbNOAlarm.InitValue(-1, 0)

            ElseIf SproDevice.ProductType.Equals("P5") OrElse SproDevice.ProductType.Equals("P6") Then
                cmbNOAlarm.Enabled = True
                cmbNOAlarm.Visible = True
                lblNOAlarm.Visible = True
                cmbNOAlarm.InitValue(.NOAlarm, 0)

            Else
                cmbNOAlarm.Enabled = False
                cmbNOAlarm.Visible = False
                lblNOAlarm.Visible = False
                cmbNOAlarm.InitValue(-1, 0)

            End If

        End With
    End Sub

    Public Overrides Sub InitStrings()
        MyBase.InitStrings()

        With SproDevice.SproConfiguration
            nudTimeout.UnitString = LoadStr("UnitMins")

            ' Each list is cleared before it is refilled, so repeated calls do not duplicate
            ' items.
            cmbBacklight.Items.Clear()
            cmbBacklight.Items.AddRange(.BackLightOptions)

            cmbCOAlarm.Items.Clear()
            ' Disabled is added before Enabled so that SelectedIndex 0 or 1 equals the stored
            ' alarm value.
            cmbCOAlarm.AddItem("Disabled", 0)
            cmbCOAlarm.AddItem("Enabled", 1)

            cmbCO2Alarm.Items.Clear()
            cmbCO2Alarm.AddItem("Disabled", 0)
            cmbCO2Alarm.AddItem("Enabled", 1)

            cmbNOAlarm.Items.Clear()
            cmbNOAlarm.AddItem("Disabled", 0)
            cmbNOAlarm.AddItem("Enabled", 1)

            cmbEfficiency.Items.Clear()
            cmbEfficiency.Items.AddRange(.EfficiencyOptions)

            cmbFuelSelection.Items.Clear()
            Dim i As Integer
            ' There are ten fuel slots, 0 through 9. A missing FuelData entry or an empty name is
            ' skipped, and the tag keeps the slot number, so list positions can differ from slots.
            For i = 0 To 9
                Dim name As String = SproDevice.SproConfiguration.FuelData(i)?.Name
                If Not String.IsNullOrEmpty(name) Then
                    cmbFuelSelection.AddItem(name, i)
                End If
            Next i

            ' some settings have changed names, set then again in case language has changed.
            '
            cmbPressure.Items.Clear()
            cmbPressure.Items.AddRange(.PressureUnits)

            cmbTemperature.Items.Clear()
            cmbTemperature.Items.AddRange(.TemperatureUnitsDisplay)

        End With
    End Sub

    ''' <summary>
    ''' The fuel selection is stored by its item's slot number (-1 when none is selected). Every
    ''' other combo is stored by SelectedIndex, so each item list must stay in the order of the
    ''' device's value encoding. Hidden alarm combos sit at index -1, which is written back as -1
    ''' and keeps them hidden on the next load.
    ''' </summary>
    Public Overrides Sub ToDataStructure()
        With SproDevice.SproConfiguration

            ' With no fuel selected, SelectedTag is Nothing and -1 is stored.
            .FuelSelection = Convert.ToInt16(If(cmbFuelSelection.SelectedTag, -1))
            .BacklightLevel = Convert.ToInt16(cmbBacklight.SelectedIndex)
            .AutoOffTimeout = Convert.ToInt16(nudTimeout.Value)
            ' SelectedIndex values are stored directly, so an efficiency combo that was hidden
            ' with no selection writes -1.
            .Efficiency = Convert.ToInt16(cmbEfficiency.SelectedIndex)
            .COAlarm = Convert.ToInt16(cmbCOAlarm.SelectedIndex)
            .CO2Alarm = Convert.ToInt16(cmbCO2Alarm.SelectedIndex)
            .NOAlarm = Convert.ToInt16(cmbNOAlarm.SelectedIndex)
            .PressureUnit = Convert.ToInt16(cmbPressure.SelectedIndex)
            .TemperatureUnit = Convert.ToInt16(cmbTemperature.SelectedIndex)
            ' The checkbox maps to 1 when checked and 0 when unchecked.
            .KeyClickDisabled = Convert.ToInt16(If(chkClick.Checked, 1, 0))
            .DisplayContrast = Convert.ToInt16(trkContrast.Value)

        End With
    End Sub

    ''' <summary>
    ''' Values come from the passed device's configuration, cast to Sprint ConfigurationData. The
    ''' product-model checks below still read this section's own SproDevice. Fuel selection and
    ''' pressure visibility are not touched here.
    ''' </summary>
    Public Overrides Sub LoadConfig(dev As Renriren.Device.Device)
        With CType(dev.Configuration, Renriren.Device.Sprint.ConfigurationData)

            ' SelectedIndex is assigned directly from the stored number, so each value has to fall
            ' within the list that InitStrings built.
            cmbBacklight.SelectedIndex = .BacklightLevel
            nudTimeout.Value = .AutoOffTimeout
            cmbEfficiency.SelectedIndex = .Efficiency

            If .COAlarm = -1 Then
                cmbCOAlarm.Enabled = False
                cmbCOAlarm.Visible = False
                lblCOAlarm.Visible = False
                cmbCOAlarm.SelectedIndex = -1

            Else
                cmbCOAlarm.Enabled = True
                cmbCOAlarm.Visible = True
                lblCOAlarm.Visible = True
                cmbCOAlarm.SelectedIndex = .COAlarm

            End If

            If .CO2Alarm = -1 Then
                cmbCO2Alarm.Enabled = False
                cmbCO2Alarm.Visible = False
                lblCO2Alarm.Visible = False
                cmbCO2Alarm.SelectedIndex = -1

            ElseIf SproDevice.ProductType.Equals("P4") OrElse SproDevice.ProductType.Equals("P6") Then
                cmbCO2Alarm.Enabled = True
                cmbCO2Alarm.Visible = True
                lblCO2Alarm.Visible = True
                cmbCO2Alarm.SelectedIndex = .CO2Alarm

            Else
                cmbCO2Alarm.Enabled = False
                cmbCO2Alarm.Visible = False
                lblCO2Alarm.Visible = False
                cmbCO2Alarm.SelectedIndex = -1

            End If

            If .NOAlarm = -1 Then
                cmbNOAlarm.Enabled = False
                cmbNOAlarm.Visible = False
                lblNOAlarm.Visible = False
                cmbNOAlarm.SelectedIndex = -1

            ElseIf SproDevice.ProductType.Equals("P5") OrElse SproDevice.ProductType.Equals("P6") Then
                cmbNOAlarm.Enabled = True
                cmbNOAlarm.Visible = True
                lblNOAlarm.Visible = True
                cmbNOAlarm.SelectedIndex = .NOAlarm

            Else
                cmbNOAlarm.Enabled = False
                cmbNOAlarm.Visible = False
                lblNOAlarm.Visible = False
                cmbNOAlarm.SelectedIndex = -1

            End If

            cmbPressure.SelectedIndex = .PressureUnit
            cmbTemperature.SelectedIndex = .TemperatureUnit
            ' Any nonzero stored value checks the box.
            chkClick.Checked = Convert.ToBoolean(.KeyClickDisabled)
            trkContrast.Value = .DisplayContrast
        End With
    End Sub
End Class
