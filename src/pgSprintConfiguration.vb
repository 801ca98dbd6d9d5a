' Configuration page for Sprint and SprintEx devices, made of General, Splash and Fuels sections.
' Init disables the page and reads the configuration on bgwInit: from the database for a virtual
' device, otherwise from the device. A successful read initialises the sections and re-enables the
' page. WriteToActive gathers the changed, visible sections into Sections and writes them on
' bgwWrite under a modal progress dialog, then reads again. Sections and Progress are set before
' bgwWrite starts and are used by its handlers.
Imports Renriren.Controls
Imports Renriren.Device

Public Class pgSprintConfiguration

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub Init()
        ' The page stays disabled until a read succeeds, so no edits are made before data is
        ' loaded.
        Enabled = False
        MyBase.Init()
        General.SectionID = Sprint.ConfigurationData.SectionID.General
        Splash.SectionID = Sprint.ConfigurationData.SectionID.SplashScreen
        Fuels.SectionID = Sprint.ConfigurationData.SectionID.FuelsPage

        ' Licensing. Fuels are not supported for base S3 (NOT Ex) So have to have the correct type AND not virtual.
        ' Can't support fuels without the ability to view them at the sensor end screen.

        Fuels.Visible = Device.Type = DeviceType.SprintEx AndAlso Not Device.IsVirtual OrElse
               AppGlobalsModule.AppLicenseManager.Type = LicenseManager.LicenseType.Department

        ' If a read is already running, none is started; the running read's completion still fills
        ' the sections.
        If bgwInit.IsBusy <> True Then
            ' Start the asynchronous operation.
            bgwInit.RunWorkerAsync()
        End If
    End Sub

    Public Overrides Sub LoadConfig( dev As Renriren.Device.Device)

        ' Only General and Splash take values from the other device; Fuels is left as it is.
        Call General.LoadConfig(dev)
        Call Splash.LoadConfig(dev)
    End Sub

    Private Sub bgwInit_DoWork(sender As System.Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwInit.DoWork
        ' The Boolean result tells the completion handler whether the read succeeded.
        If Device.IsVirtual Then
            e.Result = Device.Configuration.ReadFromDatabase()
        Else
            e.Result = Device.Configuration.ReadFromDevice()
        End If
    End Sub

    Private Sub bgwInit_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwInit.RunWorkerCompleted
        ' A failed read fills nothing and leaves the page disabled.
        If e.Error IsNot Nothing OrElse Not CBool(e.Result) Then Return
        ' Drawing is suspended so the three sections repaint once rather than one by one.
        SuspendDrawing(Nothing)
        TryInit(General)
        TryInit(Splash)
        TryInit(Fuels)
        Enabled = True
        ForceChangedCheck()
        ResumeDrawing()
    End Sub

    Public Overrides Function WriteToActive() As Boolean
        ' An empty password means no prompt; cancelling the dialog returns False and writes
        ' nothing.
        If CType(Device, Sprint).SupervisorPassword <> "" Then
            Using dlg = New dlgPassword(CType(Device, Sprint))
                If dlg.ShowDialog <> DialogResult.OK Then
                    Return False
                End If
            End Using
        End If

        Progress = New dlgProgress
        Enabled = False
        ' A new list each time means only sections changed in this pass are written.
        Sections = New List(Of Integer)

        For Each c As Windows.Forms.Control In Controls
            If TypeOf c Is ConfigSection Then
                Dim dc = CType(c, ConfigSection)
                ' A hidden section, such as Fuels when not licensed, is never written even if
                ' changed.
                If dc IsNot Nothing AndAlso dc.IsChanged AndAlso c.Visible Then
                    ' Values are copied into the configuration here, before bgwWrite reads it.
                    dc.TryToDataStructure()
                    Sections.Add(dc.SectionID)
                End If
            End If
        Next

        Progress.InitProgress(Sections.Count, AppGlobalsModule.LoadStr("WritingToDevice"))
        bgwWrite.RunWorkerAsync()
        ' ShowDialog blocks until the dialog closes, while bgwWrite runs and reports to it.
        Progress.ShowDialog()
        Progress.Dispose()
        ' Reading again makes the page show what the device now holds; True is returned whether or
        ' not the write succeeded.
        If bgwInit.IsBusy <> True Then
            bgwInit.RunWorkerAsync()
        End If
        Return True
    End Function

    Private Sub bgwWrite_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwWrite.DoWork
        e.Result = False
        If Device.Configuration.WriteToDevice(Sections, bgwWrite) Then
            bgwWrite.ReportProgress(0, "Verifying")
            ' Verification runs only after a successful write, and Result stays False if either
            ' step fails.
            If Device.SetProcessState(FeatureType.Configuration, 1) Then
                e.Result = True
            End If
        End If
    End Sub

    Private Sub bgwWrite_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs) Handles bgwWrite.ProgressChanged
        ' The "Verifying" report arrives here as its message with zero percent.
        Progress.SetProgressMessage(CStr(e.UserState), e.ProgressPercentage)
    End Sub

    Private Sub bgwWrite_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgwWrite.RunWorkerCompleted
        ' A write or verification that threw has no result, and counts as failed.
        Dim ok As Boolean = e.Error Is Nothing AndAlso CBool(e.Result)
        Progress.SetResult(If(ok, "Completed", "Failed"), ok)
    End Sub
End Class
