' Edits the two splash-screen header lines of a Sprint configuration. Init fills both boxes from
' this page's device, ToDataStructure writes the edited text back into that configuration, and
' LoadConfig fills the boxes from another device's configuration.
Imports Renriren.Device
Imports Renriren.Device.Sprint

Public Class confSprintSplash

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub Init()
        MyBase.Init()
        InitStrings()
        ' CType throws InvalidCastException if the configuration is not Sprint.ConfigurationData.
        Dim config = CType(Device.Configuration, Sprint.ConfigurationData)
        txtLineOne.InitValue(config.HeaderOne, Nothing)
        txtLineTwo.InitValue(config.HeaderTwo, Nothing)

    End Sub

    Public Overrides Sub ToDataStructure()
        Dim config = CType(Device.Configuration, Sprint.ConfigurationData)
        config.HeaderOne = txtLineOne.Text
        config.HeaderTwo = txtLineTwo.Text
    End Sub


    Public Overrides Sub LoadConfig(ByVal dev As Renriren.Device.Device)
        Dim config = CType(dev.Configuration, Sprint.ConfigurationData)
        txtLineOne.Text = config.HeaderOne
        txtLineTwo.Text = config.HeaderTwo
    End Sub
End Class
