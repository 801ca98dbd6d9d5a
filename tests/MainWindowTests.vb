Imports Renriren.Controls

''' <summary>Jobs 10 and 11: the framework pages set up by Main, and the settings dialog.</summary>
Public Class MainWindowTests

    <Fact>
    Public Sub SideBarOpensLoggingServicingAndReportsAndAScanRefreshesTheLoggingList()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim bar = main.pnlSideBar
                   bar.btnService.PerformClick()
                   Assert.IsType(Of pgServicing)(main.CurrentPage)
                   bar.btnReports.PerformClick()
                   Assert.IsType(Of pgReports)(main.CurrentPage)
                   bar.btnEventLogging.PerformClick()
                   Dim logging = Assert.IsType(Of pgLogging)(main.CurrentPage)

                   ' The list is emptied first so that the count of five can only come from the
                   ' scan refilling it.
                   logging.lstDatabases.Items.Clear()
                   main.ScanForDevices()
                   Assert.Equal(5, logging.lstDatabases.Items.Count)
               End Sub)
    End Sub

    <Fact>
    Public Sub ToolsSettingsOpensTheSettingsDialog()
        Ui.Run(Sub()
                   Dim main = InstrumentTests.ShowMain()
                   Dim shown As Form = Nothing
                   ' The answerer keeps the dialog so that the test can check it after OK is
                   ' pressed.
                   WhenShown("dlgSettings", Sub(dlg)
                                                shown = dlg
                                                Click(dlg, "btnOK")
                                            End Sub)
                   main.mnuMain.mnuSettings.PerformClick()
                   Assert.NotNull(shown)
                   ' The dialog is already disposed before Run's own cleanup, so it was disposed
                   ' once it closed.
                   Assert.True(shown.IsDisposed)
               End Sub)
    End Sub

End Class
