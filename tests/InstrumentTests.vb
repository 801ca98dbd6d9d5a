Imports Renriren.Device

''' <summary>Jobs 3, 7 and 8: finding an instrument, picking it, and its summary.</summary>
Public Class InstrumentTests

    Friend Shared Function ShowMain() As SprintPro.Main
        ' Each call makes a new window; Show raises its Load event, and Run disposes the window
        ' when the test ends.
        Dim main As New SprintPro.Main()
        main.Show()
        Return main
    End Function

    Private Shared Function PagesOf(main As SprintPro.Main) As Renriren.Controls.Page()
        Dim bar = main.pnlSideBar
        ' The order is Calibration, Configuration, Status, Summary; the type checks below index
        ' into it.
        Return {bar.btnCalibration.Page, bar.btnConfiguration.Page, bar.btnStatus.Page, bar.btnSummary.Page}
    End Function

    <Fact>
    Public Sub PickingAnInstrumentSetsUpItsPagesAndPickingItAgainReusesThem()
        Ui.Run(Sub()
                   Dim main = ShowMain()
                   Dim found = main.ScanForDevices()
                   ' The menu has one item for each of the five instruments found, in the scan's
                   ' order.
                   Assert.Equal(5, main.mnuDevices.Items.Count)
                   main.mnuDevices.Items(1).PerformClick()

                   Dim exPages = PagesOf(main)
                   Assert.IsType(Of Renriren.Controls.pgCalibration)(exPages(0))
                   Assert.IsType(Of SprintPro.pgConfiguration)(exPages(1))
                   Assert.IsType(Of Renriren.Controls.pgStatus)(exPages(2))
                   Assert.IsType(Of SprintPro.pgSummary)(exPages(3))
                   Assert.All(exPages, Sub(page) Assert.Same(found(1), page.Device))
                   ' Picking an instrument leaves its summary page showing.
                   Assert.Same(exPages(3), main.CurrentPage)

                   main.mnuDevices.Items(2).PerformClick()
                   Assert.All(PagesOf(main), Sub(page) Assert.Same(found(2), page.Device))
                   ' Another instrument gets page objects of its own, none shared with the first.
                   Assert.Empty(PagesOf(main).Intersect(exPages))

                   main.mnuDevices.Items(1).PerformClick()
                   ' Picking the first instrument again gives back the same page objects, compared
                   ' item by item in order.
                   Assert.Equal(exPages, PagesOf(main))
               End Sub)
    End Sub

    Private Shared Function Shown(main As SprintPro.Main, name As String) As String
        Dim label = Find(Of Label)(main, name)
        ' A hidden label gives Nothing, so an assertion can tell a sensor that is not fitted from
        ' one with empty text.
        Return If(label.Visible, label.Text, Nothing)
    End Function

    <Fact>
    Public Sub SprintSummaryShowsTheEvoTypeAndOnlyFittedSensors()
        Ui.Run(Sub()
                   Dim main = ShowMain()
                   Dim found = main.ScanForDevices()
                   main.SelectDevice(found(1))
                   Assert.Equal("Sprint Ex eVo", Shown(main, "lblType"))
                   Assert.Equal("SPX200418", Shown(main, "lblSerialValue"))
                   Assert.Equal("2.11", Shown(main, "lblVersionValue"))
                   ' The expected date is formatted in the current culture with the same pattern,
                   ' so the test does not depend on the machine's locale.
                   Assert.Equal(New Date(2027, 3, 14).ToString("dd/MMM/yyyy"), Shown(main, "lblCalDueValue"))
                   Assert.Equal({"O2", "CO", "NO"}, {Shown(main, "lblSensorOneValue"), Shown(main, "lblSensorTwoValue"), Shown(main, "lblSensorThreeValue")})

                   main.SelectDevice(found(0))
                   Assert.Equal("Sprint eVo", Shown(main, "lblType"))
                   Assert.Equal({"O2", "CO", Nothing}, {Shown(main, "lblSensorOneValue"), Shown(main, "lblSensorTwoValue"), Shown(main, "lblSensorThreeValue")})
                   ' On the Sprint without a third sensor, the caption label is hidden as well as
                   ' the value label.
                   Assert.Null(Shown(main, "lblSensorThree"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SprintProSummaryShowsTheProductNumberAndOnlyFittedSensors()
        Ui.Run(Sub()
                   Dim main = ShowMain()
                   Dim found = main.ScanForDevices()
                   main.SelectDevice(found(2))
                   Assert.Equal("Sprint Pro6", Shown(main, "lblType"))
                   Assert.Equal("SPP300552", Shown(main, "lblSerialValue"))
                   Assert.Equal("2.03", Shown(main, "lblVersionValue"))
                   Assert.Equal(New Date(2027, 9, 1).ToString("dd/MMM/yyyy"), Shown(main, "lblCalDueValue"))
                   ' The label names are built as lblSensorOneValue to lblSensorFourValue.
                   Assert.Equal({"O2", "CO", "NO", "CO2"}, {"One", "Two", "Three", "Four"}.Select(Function(n) Shown(main, "lblSensor" & n & "Value")))

                   main.SelectDevice(found(3))
                   Assert.Equal("Sprint Pro4", Shown(main, "lblType"))
                   Assert.Equal({"O2", "CO", "CO2", Nothing}, {"One", "Two", "Three", "Four"}.Select(Function(n) Shown(main, "lblSensor" & n & "Value")))
               End Sub)
    End Sub

End Class
