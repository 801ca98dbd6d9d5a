Imports Renriren.Device
Imports Renriren.Device.SprintProDevice

''' <summary>
''' Edits the two start-screen header lines. The designer limits typed input to 24 characters per
''' line.
''' </summary>
Public Class confSprintProSplash
    Inherits Renriren.Controls.ConfigSection


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private ReadOnly Property SproDevice As SprintProDevice
        Get
            Return CType(Device, SprintProDevice)
        End Get
    End Property


    Public Overrides Sub Init()
        MyBase.Init()
        InitStrings()

        Dim data = SproDevice.SproConfiguration

        'Initialise the Header Information
        txtLineOne.InitValue(data.HeaderOne, Nothing)
        txtLineTwo.InitValue(data.HeaderTwo, Nothing)

    End Sub

    Public Overrides Sub ToDataStructure()
        Dim data As SprintProConfigurationData = SproDevice.SproConfiguration

        'Initialise the Header Information
        data.HeaderOne = txtLineOne.Text
        ' The text is stored exactly as typed, without trimming or padding.
        data.HeaderTwo = txtLineTwo.Text
    End Sub


    Public Overrides Sub LoadConfig(dev As Renriren.Device.Device)

        ' Values come from the given device's configuration.
        Dim data As SprintProConfigurationData = CType(dev, SprintProDevice).SproConfiguration

        'Initialise the Header Information
        txtLineOne.Text = data.HeaderOne
        txtLineTwo.Text = data.HeaderTwo
    End Sub

End Class
