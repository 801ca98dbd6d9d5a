' Reads a device's configuration on a background worker, fills the General, Splash and Fuels
' sections once the read succeeds, and writes the changed sections back. Init disables the page
' and starts bgwInit, and the read's completion handler enables it again. WriteToActive asks for
' the supervisor password, queues the changed visible sections in Sections, and runs bgwWrite
' behind a modal progress dialog. It then rereads through bgwInit, so the page shows what the
' device now holds.
Option Explicit On

Imports Renriren.Device
Imports Renriren.Controls

Partial Public Class pgSprintProConfiguration
    ''' <summary>
    ''' Sprint Pro view of Device, set in Init; the Sprint Pro read path and the write paths use it.
    ''' </summary>
    Dim dev As SprintProDevice

    Public Overrides Sub Init()
        Enabled = False
        MyBase.Init()

        dev = Device
        General.SectionID = Sprint.ConfigurationData.SectionID.General
        Splash.SectionID = Sprint.ConfigurationData.SectionID.SplashScreen
        Fuels.SectionID = Sprint.ConfigurationData.SectionID.FuelsPage
        ' Fuels is shown only for a physical Sprint Pro unit or under a SproPro license.
        Fuels.Visible = (Device.Type = DeviceType.SprintPro AndAlso Not Device.IsVirtual) OrElse AppLicenseManager.Type = LicenseManager.LicenseType.SproPro

        'Init in another thread 
        If Not bgwInit.IsBusy Then bgwInit.RunWorkerAsync()
    End Sub

    Public Overrides Sub LoadConfig(dev As Device)
        General.LoadConfig(dev)
        Splash.LoadConfig(dev)
    End Sub

    ''' <summary>
    ''' Virtual devices read from the database, physical Sprint Pro units through SproConfiguration,
    ''' and any other type through the generic Configuration; the Boolean result decides whether the
    ''' page gets filled.
    ''' </summary>
    Private Sub bgwInit_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        If Device.IsVirtual Then
            e.Result = Device.Configuration.ReadFromDatabase
        ElseIf Device.Type = DeviceType.SprintPro Then
            e.Result = dev.SproConfiguration.ReadFromDevice
        Else
            e.Result = Device.Configuration.ReadFromDevice
        End If
    End Sub

    Private Sub bgwInit_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' A failed read fills nothing and leaves the page disabled.
        If e.Error IsNot Nothing OrElse Not Convert.ToBoolean(e.Result) Then Return
        SuspendDrawing()
        TryInit(General)
        TryInit(Splash)
        TryInit(Fuels)
        Enabled = True
        ForceChangedCheck()
        ResumeDrawing()
    End Sub

    Public Overrides Function WriteToActive() As Boolean
        dev.ReadDeviceCfg() 'refresh SupervisorPassword and any other device info before prompting for password

        ' A password starting with "?" skips the prompt; cancelling returns False before the page
        ' is disabled.
        If dev.SupervisorPassword.StartsWith("?") = False Then
            Using dlgPass As New dlgPassword(dev.SupervisorPassword)
                If dlgPass.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Return False
            End Using
        End If

        Progress = New dlgProgress()
        Enabled = False
        Sections = New Collections.Generic.List(Of Integer)

        ' Only changed, visible sections are queued, so a hidden Fuels is never written; if only
        ' General changed, Sections holds one ID and the progress range is 1.
        For Each ctl As System.Windows.Forms.Control In Controls
            Dim sect = TryCast(ctl, ConfigSection)
            If sect IsNot Nothing Then
                If (sect.IsChanged AndAlso sect.Visible) Then
                    sect.TryToDataStructure()
                    Sections.Add(sect.SectionID)
                End If
            End If
        Next

        Progress.InitProgress(Sections.Count, LoadStr("WritingToDevice"))
        bgwWrite.RunWorkerAsync()

        ' bgwWrite is already running, so its progress reports reach this dialog while it blocks.
        Progress.ShowDialog()
        Progress.Dispose()

        If Not bgwInit.IsBusy Then bgwInit.RunWorkerAsync()
        Return True
    End Function

    Private Sub bgwWrite_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        e.Result = False
        ' The write must succeed before the save runs; a failure at either step leaves Result
        ' False.
        If Not dev.SproConfiguration.WriteToDevice(Sections, bgwWrite) Then Exit Sub
        bgwWrite.ReportProgress(0, "Verifying")
        If Not dev.SproConfiguration.SaveDeviceProdCfg(Sections) Then Exit Sub
        e.Result = True
    End Sub

    Private Sub bgwWrite_ProgressChanged(sender As Object, e As System.ComponentModel.ProgressChangedEventArgs)
        Progress.SetProgressMessage(Convert.ToString(e.UserState), e.ProgressPercentage)
    End Sub

    Private Sub bgwWrite_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' A write or save that threw has no result, and counts as failed.
        Dim ok As Boolean = e.Error Is Nothing AndAlso Convert.ToBoolean(e.Result)
        Progress.SetResult(If(ok, "Completed", "Failed"), ok)
    End Sub
End Class
