' Runs the start-up steps and the app-wide event handlers. Startup attaches the second-launch and
' unhandled-exception handlers once. When no region is saved, it shows dlgStartup modally and
' cancels the start if the region is still empty after the dialog closes. A crash is logged with
' its stack trace, the user may send the support log, and TidyUpComplete is stored as False.
' TheComputer hands out one shared instance, created on first read.
Option Infer Off
Option Strict On
Option Explicit On

Imports Renriren.Controls
Imports Renriren.Device


Namespace My
    Partial Friend Class MyApplication
#Region "Member Variables"
        ''' <summary>
        ''' Guards SubscribeToEvents so each handler is attached only once; attaching twice would
        ''' run each handler twice per event.
        ''' </summary>
        Private EventsSubscribed As Boolean
        'Default Event Handlers
#Region "Default Event Handlers"
        'Single instance handling
        Private Sub MyApplication_StartupNextInstance(sender As Object,
                                                      e As Microsoft.VisualBasic.ApplicationServices.StartupNextInstanceEventArgs)

            ' Runs in the first instance when the app is launched again while it is still open.
            AppGlobals.RenrirenMessageBox(AppGlobals.LoadStr("OneInstance"), "DEFAULT", MessageBoxButtons.OK, Nothing, False, "")
        End Sub

        'Global exception handler
        Private Sub MyApplication_UnhandledException(sender As Object,
                                                     e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs)

            ' Any error while logging, showing the box or saving is swallowed, so the handler
            ' itself cannot raise a new exception.
            Try
                AppGlobals.OutMsg("Unhandled exception occurred:" & Environment.NewLine & e.Exception.Message & Environment.NewLine & e.Exception.StackTrace, False)

                ' Only a Yes answer sends the support log; No skips straight to saving the
                ' setting.
                If AppGlobals.RenrirenMessageBox(AppGlobals.LoadStr("ClosedAbnormally"), AppGlobals.LoadStr("Error"), MessageBoxButtons.YesNo, Global.SprintPro.Properties.Resources.ic_error_red_18dp, False, "") = vbYes Then
                    AppGlobals.SendSupportLogEmail(True)
                End If

                ' Stores Convert.ToString(False) under Settings/TidyUpComplete after every handled
                ' crash.
                AppGlobals.AppSettings.SaveSetting("Settings", "TidyUpComplete", Convert.ToString(False))
            Catch
            End Try

        End Sub

        'Start-up: attach the handlers, and ask for the region until one is saved
        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            SubscribeToEvents()
            ' Both Nothing and "" count as no saved region, so the dialog is shown in either case.
            If String.IsNullOrEmpty(AppGlobals.AppSettings.SelectTerritory) Then
                Using dlg As New Global.SprintPro.dlgStartup
                    ' Blocks until the dialog closes; OK saves the region before closing.
                    dlg.ShowDialog()
                End Using
                ' A confirmed Cancel leaves no region saved; its Application.Exit alone does not stop the start.
                e.Cancel = String.IsNullOrEmpty(AppGlobals.AppSettings.SelectTerritory)
            End If
        End Sub

        Private Sub SubscribeToEvents()
            If EventsSubscribed Then
                Return
            End If
            ' Set before AddHandler, so a repeated call returns at once.
            EventsSubscribed = True
            AddHandler StartupNextInstance, AddressOf MyApplication_StartupNextInstance
            AddHandler UnhandledException, AddressOf MyApplication_UnhandledException
        End Sub
#End Region

#End Region

    End Class

    Friend Class TheComputer
        Inherits Microsoft.VisualBasic.Devices.Computer

        Private Shared instance As TheComputer

        Public Shared ReadOnly Property Computer() As TheComputer
            Get
                ' The first read creates the instance; every later read returns that same object.
                If instance Is Nothing Then
                    instance = New TheComputer()
                End If
                Return instance
            End Get
        End Property
    End Class

End Namespace
