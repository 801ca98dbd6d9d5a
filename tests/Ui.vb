Imports System.Collections.Concurrent
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs test bodies on one long-lived WinForms thread, as the program runs its windows,
''' and answers the dialogs they open as a user would.</summary>
Public Module Ui
    ''' <summary>
    ''' Holds the test bodies; the single loop thread runs them one at a time, in the order they are
    ''' added.
    ''' </summary>
    Private ReadOnly work As New BlockingCollection(Of Action)
    ''' <summary>
    ''' Every timer armed by WhenShown during a test, so that Run can dispose them when the test
    ''' ends.
    ''' </summary>
    Private ReadOnly answerers As New List(Of Windows.Forms.Timer)
    ''' <summary>
    ''' Set by an answer callback that throws; it runs from a timer tick outside the body's try, so
    ''' Run reports it afterwards.
    ''' </summary>
    Private answerFailure As ExceptionDispatchInfo
    ''' <summary>
    ''' The field initializer starts the loop on the module's first use, so the data folder variable
    ''' is set before any test body runs.
    ''' </summary>
    Private ReadOnly loopThread As Thread = StartLoop()

    Private Function StartLoop() As Thread
        ' A fresh folder for each test process keeps settings, logs and outbox files from earlier
        ' runs out of the checks.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "sprintpro-tests-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("RENRIREN_DATA", folder)
        Dim t As New Thread(Sub()
                                ' Exceptions in event handlers propagate to the test body instead
                                ' of opening the WinForms error dialog, which no one would answer.
                                Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
                                ' Background work posting through this context is completed on
                                ' this thread.
                                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                For Each action In work.GetConsumingEnumerable()
                                    action()
                                Next
                            End Sub) With {.IsBackground = True}
        ' STA is required for WinForms windows and dialogs.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Public Sub Run(body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEventSlim()
        ' The body runs on the loop thread; the calling thread only waits on done.
        work.Add(Sub()
                     Try
                         body()
                     Catch ex As Exception
                         failure = ExceptionDispatchInfo.Capture(ex)
                     Finally
                         ' A failure of the body takes precedence; an answer callback's failure is
                         ' reported only when the body passed.
                         If failure Is Nothing Then failure = answerFailure
                         answerFailure = Nothing
                         ' Disposing the answerers keeps one test's armed dialogs from answering
                         ' windows in the next test.
                         answerers.ForEach(Sub(t) t.Dispose())
                         answerers.Clear()
                         ' ToList copies the list first, because disposing a form removes it from
                         ' OpenForms.
                         For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                             form.Dispose()
                         Next
                         done.Set()
                     End Try
                 End Sub)
        If Not done.Wait(TimeSpan.FromSeconds(60)) Then
            ' Close what is left open, so a stuck dialog does not hold up the tests after this one.
            For Each form In Application.OpenForms.Cast(Of Form)().ToList()
                ' This runs on the calling thread, so each Close is posted to the loop thread with
                ' BeginInvoke.
                form.BeginInvoke(New Action(AddressOf form.Close))
            Next
            done.Wait(TimeSpan.FromSeconds(10))
            Throw New TimeoutException("the test body did not finish")
        End If
        ' Throw on the captured info keeps the original stack trace.
        failure?.Throw()
    End Sub

    ''' <summary>Pumps the message loop until the condition holds (background workers report through it).</summary>
    Public Sub WaitFor(condition As Func(Of Boolean))
        ' After 20 seconds the wait gives up with a TimeoutException.
        Dim limit = Date.Now.AddSeconds(20)
        Do Until condition()
            If Date.Now > limit Then Throw New TimeoutException("condition not met")
            ' DoEvents lets timer ticks and posted work run while waiting, so answerers can fire.
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>When a form of the named type is next shown, hands it to answer (once).</summary>
    Public Sub WhenShown(typeName As String, answer As Action(Of Form))
        Dim timer As New Windows.Forms.Timer With {.Interval = 50}
        answerers.Add(timer)
        AddHandler timer.Tick, Sub()
                                   ' The last open, visible form whose type name matches is taken,
                                   ' so the most recently opened one is answered.
                                   Dim form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = typeName)
                                   If form Is Nothing Then Return
                                   ' The timer stops before answering, so it answers only once
                                   ' even if the answer opens other dialogs that pump messages.
                                   timer.Stop()
                                   Try
                                       answer(form)
                                   Catch ex As Exception
                                       answerFailure = ExceptionDispatchInfo.Capture(ex)
                                       ' Closing the form lets a modal call that is waiting on it
                                       ' return, so the test can go on and Run can report the
                                       ' failure.
                                       form.Close()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    Public Function Find(Of T As Control)(owner As Control, name As String) As T
        ' Searches all descendants; Single throws when no control or more than one control has the
        ' name.
        Return CType(owner.Controls.Find(name, True).Single(), T)
    End Function

    Public Sub Click(owner As Control, name As String)
        Find(Of Windows.Forms.Button)(owner, name).PerformClick()
    End Sub

    ''' <summary>The text of the next message box shown; it is answered with the named button.</summary>
    Public Function AnswerMessage(button As String) As Func(Of String)
        Dim text As String = Nothing
        WhenShown("MessageDialog", Sub(box)
                                       text = Find(Of Label)(box, "lblMessage").Text
                                       Click(box, button)
                                   End Sub)
        ' The text is read when the function is called; it is Nothing until a message box has been
        ' answered.
        Return Function() text
    End Function
End Module
