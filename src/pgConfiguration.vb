' Hosts a device-specific configuration page inside a scrolling panel. On the first Init only, it
' builds the Sprint page for Sprint and SprintEx devices or the SprintPro page for SprintPro. It
' then gives the page the device, initialises it, sizes it to the panel and hides the load and
' save-copy controls.
Imports Renriren.Device

Public Class pgConfiguration

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub Init()
        MyBase.Init()

        ' Clearing First at the end means later Init calls do not build or add a second page.
        If First Then
            If Device.Type = DeviceType.Sprint OrElse Device.Type = DeviceType.SprintEx Then
                ActiveConfigPage = New pgSprintConfiguration
            ElseIf Device.Type = DeviceType.SprintPro Then
                ActiveConfigPage = New pgSprintProConfiguration
            End If

            'InitStrings To force the Resource Manager to get the namespace of this 
            'assembly so that we can load our strings and images.
            InitStrings()
            InitLicensing()
            ' SetDevice comes before Init because the page's Init reads its device.
            ActiveConfigPage.SetDevice(Device)
            ActiveConfigPage.Init()
            pnlSections.Controls.Add(ActiveConfigPage)
            ' The page is sized to the panel before anchoring, so all four anchors keep it filling
            ' the panel when resized.
            ActiveConfigPage.Size = pnlSections.Size
            ActiveConfigPage.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
            scrVertical.Control = ActiveConfigPage
            btnLoad.Visible = False
            btnSaveCopy.Visible = False
            lblLoad.Visible = False
            lblSaveCopy.Visible = False

            First = False
        End If
    End Sub

End Class
