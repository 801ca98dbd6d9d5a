Imports Renriren.Device

''' <summary>
''' Summary page frame: shows sumSprintPro for a Sprint Pro and sumSprintEvo for the other Sprints.
''' </summary>
Public Class pgSummary
    Inherits Renriren.Controls.Page

    Private ActiveSummary As Renriren.Controls.Page

    Public Overrides Sub Init()
        MyBase.Init()

        ' The summary is created once per page, for the device the page was first bound to.
        If First Then
            If Device.Type = DeviceType.SprintPro Then
                ActiveSummary = New sumSprintPro
            Else
                ActiveSummary = New sumSprintEvo
            End If
            ActiveSummary.Dock = DockStyle.Fill
            Controls.Add(ActiveSummary)
            InitStrings()
            First = False
        End If

        ActiveSummary.SetDevice(Device)
        ActiveSummary.Init()
    End Sub

End Class
