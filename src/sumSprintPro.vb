''' <summary>
''' Fills a device summary page from the page's device, read as a Sprint Pro device, showing its
''' picture, model text, serial, version, calibration due date and sensor types. Init does all the
''' work after base initialisation, and DisplayName supplies the model text for other device types.
''' </summary>
Public Class sumSprintPro
    Inherits Renriren.Controls.Page

    ''' <summary>
    ''' Returns the base page's Device typed as a SprintProDevice, so every read below uses that
    ''' same object.
    ''' </summary>
    Private ReadOnly Property Sprint As Renriren.Device.SprintProDevice
        Get
            Return Device
        End Get
    End Property

    Public Overrides Sub Init()
        MyBase.Init()
        If Sprint.Type = Renriren.Device.DeviceType.SprintPro Then
            imgSprint.Image = Properties.Resources.SprintPro
        End If

        ' The picture box takes the size of whichever image it now holds, either the Sprint Pro
        ' resource or the one it already had.
        imgSprint.Size = imgSprint.Image.Size

        If Sprint.Type = Renriren.Device.DeviceType.SprintPro Then
            ' Every "P" in ProductType is removed, not only a leading one; for example, "P2" gives
            ' "Sprint Pro2".
            lblType.Text = "Sprint Pro" & Sprint.ProductType.Replace("P", "")
        Else
            ' The type is not SprintPro in this branch, so DisplayName returns the identifier
            ' unchanged.
            lblType.Text = DisplayName(Sprint.Identifier)
        End If

        lblSerialValue.Text = Sprint.Serial
        lblVersionValue.Text = Sprint.Version
        ' CalibrationDue goes through CalcDate, and the result is shown as two-digit day,
        ' abbreviated month and four-digit year.
        lblCalDueValue.Text = Renriren.Device.AppGlobals.CalcDate(Sprint.CalibrationDue).ToString("dd/MMM/yyyy")
        lblSensorOneValue.Text = Sprint.Sensor1Type.ToString
        lblSensorTwoValue.Text = Sprint.Sensor2Type.ToString
        lblSensorThreeValue.Text = Sprint.Sensor3Type.ToString
        lblSensorFourValue.Text = Sprint.Sensor4Type.ToString

        ' Sensor one is always shown, while sensors two to four hide their label and value
        ' together when the type is Unknown.
        lblSensorTwo.Visible = Sprint.Sensor2Type <> Renriren.Device.SensorType.Unknown
        lblSensorTwoValue.Visible = Sprint.Sensor2Type <> Renriren.Device.SensorType.Unknown

        lblSensorThree.Visible = Sprint.Sensor3Type <> Renriren.Device.SensorType.Unknown
        lblSensorThreeValue.Visible = Sprint.Sensor3Type <> Renriren.Device.SensorType.Unknown

        lblSensorFour.Visible = Sprint.Sensor4Type <> Renriren.Device.SensorType.Unknown
        lblSensorFourValue.Visible = Sprint.Sensor4Type <> Renriren.Device.SensorType.Unknown
    End Sub

    Private Function DisplayName(ByVal id As String) As String
        ' Only a Sprint Pro device gets the fixed model name; any other type passes the id
        ' through.
        If Sprint.Type = Renriren.Device.DeviceType.SprintPro Then
            Return "Sprint Pro"
        End If
        Return id
    End Function
End Class
