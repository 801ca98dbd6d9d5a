' Fills a device summary panel for a Sprint after the base Init. It picks an image by device type
' and sizes the picture box to it, then copies the device's details into labels and hides the
' second and third sensor rows when their type is zero.
Imports Renriren.Device

Public Class sumSprintEvo

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' DirectCast throws if the base Device is not a Sprint.
    ''' </summary>
    Private ReadOnly Property Sprint() As Sprint
        Get
            Return DirectCast(Device, Sprint)
        End Get
    End Property

    Public Overrides Sub Init()
        MyBase.Init()
        'Us new generic sprit iumage

        If Sprint.Type = DeviceType.SPRINT_V Then
            imgSprint.Image = Properties.Resources.sprintv
        Else
            imgSprint.Image = Properties.Resources.sprintevo
        End If
        imgSprint.Size = imgSprint.Image.Size()

        ' For example, "SPRINTEVO" becomes "SPRINT eVo".
        lblType.Text = Sprint.Identifier.Replace("EVO", " eVo")
        lblSerialValue.Text = Sprint.Serial
        lblVersionValue.Text = Sprint.Version
        lblCalDueValue.Text = AppGlobals.CalcDate(Sprint.CalibrationDue).ToString("dd/MMM/yyyy")
        lblSensorOneValue.Text = Sprint.Sensor1Type.ToString
        lblSensorTwoValue.Text = Sprint.Sensor2Type.ToString
        lblSensorThreeValue.Text = Sprint.Sensor3Type.ToString

        ' Sensor one always shows.
        lblSensorTwo.Visible = Sprint.Sensor2Type <> 0
        lblSensorTwoValue.Visible = Sprint.Sensor2Type <> 0
        lblSensorThree.Visible = Sprint.Sensor3Type <> 0
        lblSensorThreeValue.Visible = Sprint.Sensor3Type <> 0

    End Sub
End Class
