Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports Renriren.Controls

''' <summary>Jobs 1, 2, 12 and 13: the start, the region choice and the application's event handlers.</summary>
Public Class StartTests

    ''' <summary>The program's own application object, as the start creates it.</summary>
    Private Shared Function NewApplication() As Object
        ' The type is loaded by name from the program's assembly and created with no arguments, so
        ' the test reaches the application object the start would create.
        Return Activator.CreateInstance(GetType(SprintPro.Main).Assembly.GetType("SprintPro.My.MyApplication"))
    End Function

    Private Shared Function CallMember(target As Object, name As String, ParamArray args As Object()) As Object
        ' Public and non-public instance methods are both searched; a missing name leaves method
        ' Nothing, and an exception thrown inside the call comes back wrapped in
        ' TargetInvocationException.
        Dim method = target.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Return method.Invoke(target, args)
    End Function

    <Fact>
    Public Sub MainShowsTheHomePageWelcomingToTheProduct()
        Ui.Run(Sub()
                   Dim main As New SprintPro.Main()
                   main.Show()
                   Assert.IsType(Of SprintPro.pgHome)(main.CurrentPage)
                   ' Trim ignores spacing around the label's text.
                   Assert.Equal("Welcome to SprintPro", Find(Of Label)(main, "lblWelcome").Text.Trim())
                   Assert.Equal(AppGlobalsModule.ActiveColourTheme.Secondary, Find(Of Control)(main, "pnlTop").BackColor)
                   Assert.Equal(AppGlobalsModule.ActiveColourTheme.Secondary, Find(Of Control)(main, "pnlBottom").BackColor)
                   Assert.Equal(LicenseManager.LicenseType.None, AppGlobalsModule.AppLicenseManager.Type)
               End Sub)
    End Sub

    <Fact>
    Public Sub RegionIsAskedAtStartUntilOneIsSavedAndCancelAsksFirst()
        Ui.Run(Sub()
                   Dim app = NewApplication()
                   Dim question As Func(Of String) = Nothing
                   Dim stayedOpen As Boolean
                   ' Cancel raises a question box, which is answered No by an answerer armed just
                   ' before the click; the dialog should still be visible afterwards, and OK then
                   ' saves the region.
                   WhenShown("dlgStartup", Sub(dlg)
                                               Assert.Equal("UK", Find(Of ComboBox)(dlg, "cmbTerritory").Text)
                                               question = AnswerMessage("btnNo")
                                               Click(dlg, "btnCancel")
                                               stayedOpen = dlg.Visible
                                               Click(dlg, "btnOK")
                                           End Sub)
                   Dim firstStart As New StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))
                   ' The sender is Nothing and the command line is empty, as built above.
                   CallMember(app, "MyApplication_Startup", Nothing, firstStart)

                   Assert.Equal("Do you Want to Cancel Region Selection..?", question())
                   Assert.True(stayedOpen)
                   Assert.False(firstStart.Cancel)
                   ' The chosen region is expected in the settings file written by the start.
                   Assert.Contains("SelectTerritory=UK", IO.File.ReadAllText(AppGlobalsModule.AppSettings.FilePath))

                   ' The next start goes straight on: a dialog here would never be answered.
                   Dim nextStart As New StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}))
                   CallMember(app, "MyApplication_Startup", Nothing, nextStart)
                   Assert.False(nextStart.Cancel)
               End Sub)
    End Sub

    <Fact>
    Public Sub UnhandledExceptionIsLoggedOffersTheSupportLogAndMarksTidyUpIncomplete()
        Ui.Run(Sub()
                   Dim app = NewApplication()
                   CallMember(app, "SubscribeToEvents")
                   Dim outbox = IO.Path.Combine(AppGlobalsModule.DataFolder, "outbox")
                   ' Counts the files in the outbox folder, and 0 if the folder does not exist
                   ' yet.
                   Dim sent = Function() If(IO.Directory.Exists(outbox), IO.Directory.GetFiles(outbox).Length, 0)
                   Dim before = sent()
                   ' ExitApplication False: the runtime would otherwise end this test run's message loops.

                   Dim declined = AnswerMessage("btnNo")
                   ' Answering No to the support question must write no outbox file.
                   CallMember(app, "OnUnhandledException", New UnhandledExceptionEventArgs(False, New InvalidOperationException("first failure")))
                   Assert.Equal(AppGlobalsModule.LoadStr("ClosedAbnormally"), declined())
                   Assert.Equal(before, sent())

                   AnswerMessage("btnYes")
                   CallMember(app, "OnUnhandledException", New UnhandledExceptionEventArgs(False, New InvalidOperationException("second failure")))
                   ' Answering Yes writes exactly one new file, and the newest by write time is
                   ' read.
                   Assert.Equal(before + 1, sent())
                   Dim mail = IO.File.ReadAllText(IO.Directory.GetFiles(outbox).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last())
                   Assert.Contains("second failure", mail)
                   ' The first failure is in the log even though its mail was declined.
                   Assert.Contains("first failure", IO.File.ReadAllText(AppGlobalsModule.LogFile))
                   Assert.Contains("TidyUpComplete=False", IO.File.ReadAllText(AppGlobalsModule.AppSettings.FilePath))
               End Sub)
    End Sub

    <Fact>
    Public Sub SecondInstanceShowsTheOneInstanceNotice()
        Ui.Run(Sub()
                   Dim app = NewApplication()
                   ' The property is non-public, so it is read by reflection; False means the
                   ' program itself handles a second start.
                   Assert.False(CType(app.GetType().GetProperty("IsSingleInstance", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(app), Boolean))
                   CallMember(app, "SubscribeToEvents")
                   Dim notice = AnswerMessage("btnOK")
                   ' An empty command line, with True passed as the event's bring-to-foreground
                   ' flag.
                   CallMember(app, "OnStartupNextInstance", New StartupNextInstanceEventArgs(New ObjectModel.ReadOnlyCollection(Of String)(New String() {}), True))
                   Assert.Equal(AppGlobalsModule.LoadStr("OneInstance"), notice())
               End Sub)
    End Sub

End Class
