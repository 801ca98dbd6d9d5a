Imports Renriren.Device
Imports Renriren.Device.Sprint

''' <summary>
''' Holds the two start-up screen text lines; typed text in each box is capped at 24 characters by
''' its MaxLength.
''' </summary>
Public Class confSprintSplash

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub Init()
        MyBase.Init()
        InitStrings()
        Dim dd = CType(Device.Configuration, Sprint.ConfigurationData)
        txtLineOne.InitValue(dd.HeaderOne, Nothing)
        txtLineTwo.InitValue(dd.HeaderTwo, Nothing)

    End Sub

    ''' <summary>
    ''' Copies both lines into the shared configuration object.
    ''' </summary>
    Public Overrides Sub ToDataStructure()
        Dim dd = CType(Device.Configuration, Sprint.ConfigurationData)
        dd.HeaderOne = txtLineOne.Text
        dd.HeaderTwo = txtLineTwo.Text
    End Sub


    Public Overrides Sub LoadConfig(ByVal dev As Renriren.Device.Device)
        Dim dd = CType(dev.Configuration, Sprint.ConfigurationData)
        txtLineOne.Text = dd.HeaderOne
        txtLineTwo.Text = dd.HeaderTwo
    End Sub
End Class
