Imports Renriren.Controls
Imports Renriren.Device

''' <summary>Jobs 4, 5, 6 and 9: reading, editing, writing and copying an instrument's configuration.</summary>
Public Class ConfigurationTests

    ''' <summary>Picks the instrument, shows its Configuration page and waits for the read to fill it.</summary>
    Private Shared Function OpenConfiguration(main As SprintPro.Main, dev As Device) As ConfigPage
        ' The page's Enabled flag is the only sign used that the read has finished, so a read that
        ' fails never turns it on and WaitFor gives up with a TimeoutException after 20 seconds.
        main.SelectDevice(dev)
        main.pnlSideBar.btnConfiguration.PerformClick()
        ' The page is taken after the click because the click is what makes a pgConfiguration
        ' current; the CType throws InvalidCastException if any other page is showing.
        Dim page = CType(main.CurrentPage, pgConfiguration).ActiveConfigPage
        WaitFor(Function() page.Enabled)
        Return page
    End Function

    ''' <summary>Presses Write, gives the password when asked, and returns the result shown once the
    ''' page has read the instrument again (Nothing when nothing was written).</summary>
    Private Shared Function Write(main As SprintPro.Main, password As String) As String
        ' result stays Nothing unless a dlgProgress appears and is answered during the click
        ' below.
        Dim result As String = Nothing
        ' Both answerers are armed before the click so that they are already ticking when a dialog
        ' opens; a WinForms timer also ticks inside a modal dialog's own message loop. An answerer
        ' that never fires stays armed until Run disposes it at the end of the test, so it can
        ' still answer a later dialog of the same type.
        WhenShown("dlgPassword", Sub(dlg)
                                     Find(Of Control)(dlg, "txtPassword").Text = password
                                     ' With a Nothing password the box is cleared and Cancel is
                                     ' pressed instead of OK.
                                     Click(dlg, If(password Is Nothing, "btnCancel", "btnOK"))
                                 End Sub)
        WhenShown("dlgProgress", Sub(dlg)
                                     ' The Close button turning enabled is taken as the end of the
                                     ' write, so the message is read only after that.
                                     WaitFor(Function() Find(Of Control)(dlg, "btnClose").Enabled)
                                     result = Find(Of Control)(dlg, "lblMessage").Text
                                     Click(dlg, "btnClose")
                                 End Sub)
        Click(main, "btnWrite")
        ' ActiveConfigPage is looked up again on every poll rather than held from before, so this
        ' waits on whatever page is active when the write ends.
        WaitFor(Function() CType(main.CurrentPage, pgConfiguration).ActiveConfigPage.Enabled)
        Return result
    End Function

    ''' <summary>
    ''' Only FuelItem children are kept, in the panel's control order; the tests' item indexes rely
    ''' on that order.
    ''' </summary>
    Private Shared Function Fuels(page As Control) As List(Of SprintPro.FuelItem)
        Return Find(Of FlowLayoutPanel)(page, "flpFuels").Controls.OfType(Of SprintPro.FuelItem)().ToList()
    End Function

    <Fact>
    Public Sub SprintExShowsWhatItHoldsAndWritesAChangedHeaderOnlyWithItsPassword()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   ' The scan's order is relied on in every test: index 0 is a plain Sprint, 1 a
                   ' Sprint Ex, 2 a Pro6, 3 a Pro4, and 4 a file instrument read from the
                   ' database.
                   Dim ex = main.ScanForDevices()(1)
                   Dim page = OpenConfiguration(main, ex)
                   ' Each expected text pairs by position with the combo box of the same place in
                   ' the second array.
                   Assert.Equal({"Natural Gas", "100%", "Gross", "Disabled", "kpa", "°F"},
                                {"cmbFuelSelection", "cmbBacklight", "cmbEfficiency", "cmbCOAlarm", "cmbPressure", "cmbTemperature"}.Select(Function(n) Find(Of ComboBox)(page, n).Text))
                   Assert.True(Find(Of CheckBox)(page, "chkClick").Checked)
                   Assert.Equal("Service 24/7", Find(Of TextBox)(page, "txtLineTwo").Text)

                   Find(Of TextBox)(page, "txtLineOne").Text = "Written by the test"
                   Dim refused As String = Nothing
                   ' The wrong password is tried first: lblError is read after OK, so the dialog
                   ' must stay open on a refusal, and Cancel then closes it.
                   WhenShown("dlgPassword", Sub(dlg)
                                                Find(Of Control)(dlg, "txtPassword").Text = "0000"
                                                Click(dlg, "btnOK")
                                                refused = Find(Of Control)(dlg, "lblError").Text
                                                Click(dlg, "btnCancel")
                                            End Sub)
                   ' WriteToActive is called directly because no progress dialog follows a
                   ' refusal; False together with the unchanged HeaderOne shows that nothing
                   ' reached the instrument.
                   Assert.False(page.WriteToActive())
                   Assert.Equal(LoadStr("IncorrectPassword"), refused)
                   Assert.Equal("Northside Boilers", ex.Memory("HeaderOne"))

                   Assert.Equal("Completed", Write(main, "1234"))
                   Assert.Equal("Written by the test", ex.Memory("HeaderOne"))
                   Assert.Equal("Written by the test", Find(Of TextBox)(page, "txtLineOne").Text)

                   ' A new Main holding the same device object shows the text read back from
                   ' ex.Memory, not the text left in the old page.
                   Dim again = OpenConfiguration(InstrumentTests.ShowMain(), ex)
                   Assert.Equal("Written by the test", Find(Of TextBox)(again, "txtLineOne").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SprintFamilyHidesWhatTheInstrumentCannotUse()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim found = main.ScanForDevices()
                   ' A plain Sprint: no fuels section, no timeout, and no password to give.
                   Dim sprint = OpenConfiguration(main, found(0))
                   Assert.False(Find(Of Control)(sprint, "Fuels").Visible)
                   Assert.False(Find(Of Control)(sprint, "nudTimeout").Visible)
                   Find(Of TextBox)(sprint, "txtLineTwo").Text = "No password"
                   ' Passing Nothing would cancel any prompt, so a completed write and the stored
                   ' HeaderTwo show that this instrument asked for no password.
                   Assert.Equal("Completed", Write(main, Nothing))
                   Assert.Equal("No password", found(0).Memory("HeaderTwo"))

                   ' A file instrument, read from the database: no fuels, no fuel choice, no pressure unit.
                   Dim file = OpenConfiguration(main, found(4))
                   Assert.Equal("Saved settings", Find(Of TextBox)(file, "txtLineOne").Text)
                   Assert.False(Find(Of Control)(file, "Fuels").Visible)
                   Assert.False(Find(Of Control)(file, "cmbFuelSelection").Visible)
                   Assert.False(Find(Of Control)(file, "cmbPressure").Visible)
               End Sub)
    End Sub

    <Fact>
    Public Sub SprintProShowsTheAlarmsOfItsProduct()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim found = main.ScanForDevices()
                   Dim p6 = OpenConfiguration(main, found(2))
                   Assert.True(Find(Of Control)(p6, "cmbCO2Alarm").Visible)
                   Assert.True(Find(Of Control)(p6, "cmbNOAlarm").Visible)
                   ' On this Pro6 the backlight reads "Controlled", an option that does not appear
                   ' in the Sprint Ex test.
                   Assert.Equal("Controlled", Find(Of ComboBox)(p6, "cmbBacklight").Text)

                   Dim p4 = OpenConfiguration(main, found(3))
                   Assert.True(Find(Of Control)(p4, "cmbCO2Alarm").Visible)
                   Assert.False(Find(Of Control)(p4, "cmbNOAlarm").Visible)
                   ' The hidden NO alarm box also holds no selection (-1), so it carries no value
                   ' for this Pro4.
                   Assert.Equal(-1, Find(Of ComboBox)(p4, "cmbNOAlarm").SelectedIndex)
               End Sub)
    End Sub

    <Fact>
    Public Sub SprintProWriteIsVerifiedAndAQuestionMarkPasswordSkipsThePrompt()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim found = main.ScanForDevices()
                   Dim p6 = OpenConfiguration(main, found(2))
                   ' Index 1 is stored as "1" in BacklightLevel, so the list index is written as
                   ' is.
                   Find(Of ComboBox)(p6, "cmbBacklight").SelectedIndex = 1
                   Assert.Equal("Completed", Write(main, "2468"))
                   Assert.Equal("1", found(2).Memory("BacklightLevel"))

                   Dim prompted = False
                   ' This answerer is armed before found(3) is opened; if any password prompt
                   ' appears it records it and cancels, so False after a completed write means the
                   ' write went through without a dlgPassword.
                   WhenShown("dlgPassword", Sub(dlg)
                                                prompted = True
                                                Click(dlg, "btnCancel")
                                            End Sub)
                   Dim p4 = OpenConfiguration(main, found(3))
                   Find(Of TextBox)(p4, "txtLineTwo").Text = "No prompt"
                   Assert.Equal("Completed", Write(main, "unused"))
                   Assert.False(prompted)
                   Assert.Equal("No prompt", found(3).Memory("HeaderTwo"))
               End Sub)
    End Sub

    <Fact>
    Public Sub FuelSelectionIsShownAndWrittenBySlotWhenALowerSlotIsEmpty()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim found = main.ScanForDevices()
                   Dim changed = {found(0), found(2)}
                   ' Each Memory dictionary is copied before the edits; the Finally block writes
                   ' back every saved key even when an assertion fails.
                   Dim saved = changed.Select(Function(d) New Dictionary(Of String, String)(d.Memory)).ToList()
                   ' Setting Fuel0 to "0" is what this test takes as an empty lowest slot.
                   found(0).Memory("Fuel0") = "0"
                   found(2).Memory("Fuel0") = "0"
                   ' FuelSelection "1" points at slot 1, which on this Pro holds Butane.
                   found(2).Memory("FuelSelection") = "1"
                   Try
                       ' A Sprint Pro whose one fuel, Butane, is in slot 1 keeps slot 1 when another value is written.
                       Dim pro = OpenConfiguration(main, found(2))
                       Assert.Equal("Butane", Find(Of ComboBox)(pro, "cmbFuelSelection").Text)
                       ' Only chkClick changes, so the write must keep FuelSelection at slot "1"
                       ' rather than the list index 0 of Butane.
                       Find(Of CheckBox)(pro, "chkClick").Checked = True
                       Assert.Equal("Completed", Write(main, "2468"))
                       Assert.Equal("1", found(2).Memory("FuelSelection"))

                       ' A Sprint holding slot 1 (Propane) lists Propane, Butane: choosing Butane stores slot 2.
                       Dim sprint = OpenConfiguration(main, found(0))
                       Dim fuel = Find(Of ComboBox)(sprint, "cmbFuelSelection")
                       Assert.Equal("Propane", fuel.Text)
                       ' Index 1 of the list (Propane, Butane) is Butane, and it is stored as slot
                       ' "2": the value written is the slot, not the list index.
                       fuel.SelectedIndex = 1
                       Assert.Equal("Completed", Write(main, Nothing))
                       Assert.Equal("2", found(0).Memory("FuelSelection"))
                   Finally
                       For i = 0 To 1
                           For Each pair In saved(i)
                               changed(i).Memory(pair.Key) = pair.Value
                           Next
                       Next
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub AReadThatFailsLeavesThePageDisabled()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim sprint = main.ScanForDevices()(0)
                   ' A unit that does not answer for one value: the read throws, and nothing is shown as read.
                   Dim lineTwo = sprint.Memory("HeaderTwo")
                   sprint.Memory.Remove("HeaderTwo")
                   Try
                       main.SelectDevice(sprint)
                       main.pnlSideBar.btnConfiguration.PerformClick()
                       ' A fixed one-second pause is used instead of a condition, because the
                       ' expected state, a disabled page, holds from the start; the pause gives
                       ' the read time to fail.
                       Dim settled = Date.Now.AddSeconds(1)
                       WaitFor(Function() Date.Now > settled)
                       Assert.False(CType(main.CurrentPage, pgConfiguration).ActiveConfigPage.Enabled)
                   Finally
                       sprint.Memory("HeaderTwo") = lineTwo
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub FuelsOfTheRegionStartTickedFromTheSlotsStopAtTenAndArePackedInListOrder()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim found = main.ScanForDevices()
                   Dim ex = OpenConfiguration(main, found(1))
                   Dim items = Fuels(ex)
                   ' The Sprint Ex's region lists 12 fuels, three of them ticked from the slots
                   ' read.
                   Assert.Equal(12, items.Count)
                   Assert.Equal({"Natural Gas", "Light Oil", "LPG"}, items.Where(Function(i) i.Selected).Select(Function(i) CType(i.Tag, FuelData).Name))

                   ' Ticking the first ten reaches the limit: the two unticked items are disabled,
                   ' while item 9, which is ticked, stays enabled so that it can be unticked.
                   For Each item In items.Take(10)
                       item.Selected = True
                   Next
                   Assert.Equal({True, True}, {Not items(10).Enabled, Not items(11).Enabled})
                   Assert.True(items(9).Enabled)
                   ' Unticking item 1 drops the count to nine, which enables the remaining items
                   ' again.
                   items(1).Selected = False
                   Assert.True(items(11).Enabled)
                   items(11).Selected = True

                   Assert.Equal("Completed", Write(main, "1234"))
                   ' The ticked items, indexes 0, 2 to 9 and 11, are written in list order as "1",
                   ' "3" to "10" and "12", filling Fuel0 to Fuel9 with no gaps.
                   Assert.Equal({"1", "3", "4", "5", "6", "7", "8", "9", "10", "12"}, Enumerable.Range(0, 10).Select(Function(i) found(1).Memory("Fuel" & i)))

                   ' The Sprint Pro lists its region, version and fuel region: 101 to 111.
                   Dim proItems = Fuels(OpenConfiguration(main, found(2)))
                   ' The eleven Pro items carry IDs 101 to 111 in order, and two of them (101 and
                   ' 103) start ticked.
                   Assert.Equal(Enumerable.Range(101, 11), proItems.Select(Function(i) CType(i.Tag, FuelData).ID))
                   Assert.Equal({101, 103}, proItems.Where(Function(i) i.Selected).Select(Function(i) CType(i.Tag, FuelData).ID))
                   proItems.Take(10).ToList().ForEach(Sub(i) i.Selected = True)
                   ' Ten ticked items again disable the eleventh.
                   Assert.False(proItems(10).Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub LoadConfigShowsTheGeneralAndSplashValuesOfAnotherInstrument()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim found = main.ScanForDevices()
                   Dim ex = OpenConfiguration(main, found(1))
                   ' The ticks are recorded before the load so that they can be compared
                   ' afterwards.
                   Dim ticked = Fuels(ex).Select(Function(i) i.Selected).ToList()
                   ' found(4)'s configuration is read from the database before being loaded into
                   ' another page.
                   found(4).Configuration.ReadFromDatabase()
                   ex.LoadConfig(found(4))
                   Assert.Equal("Saved settings", Find(Of TextBox)(ex, "txtLineOne").Text)
                   Assert.Equal("Off", Find(Of ComboBox)(ex, "cmbBacklight").Text)
                   ' The general and splash values change, but the fuel ticks stay as they were
                   ' before the load.
                   Assert.Equal(ticked, Fuels(ex).Select(Function(i) i.Selected))

                   Dim p6 = OpenConfiguration(main, found(2))
                   ' found(3) is read from the device this time, not from the database.
                   found(3).Configuration.ReadFromDevice()
                   p6.LoadConfig(found(3))
                   Assert.Equal("Eastfield Plumbing", Find(Of TextBox)(p6, "txtLineOne").Text)
                   Assert.Equal("Off", Find(Of ComboBox)(p6, "cmbBacklight").Text)
                   ' The Pro6 page shows "Enabled" for the NO alarm taken from found(3), even
                   ' though found(3)'s own page hides that box.
                   Assert.Equal("Enabled", Find(Of ComboBox)(p6, "cmbNOAlarm").Text)
               End Sub)
    End Sub

End Class
