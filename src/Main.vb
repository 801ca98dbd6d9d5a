' The application's main window, built on the shared frmMain form and reporting the SPRINTPRO app
' type. The constructor creates the logging, servicing and reports pages once and attaches them to
' their sidebar buttons. SetUpPages points the remaining buttons at per-device pages and hands
' each page the device.
Imports Renriren.Device
Imports Renriren.Controls
Imports System.Security.Cryptography

Partial Public Class Main
    Inherits Renriren.Controls.frmMain

    Public Overrides ReadOnly Property Type As Renriren.Controls.frmMain.AppType
        Get
            Return AppType.SPRINTPRO
        End Get
    End Property

    ''' <summary>
    ''' Keyed by device; SetUpPages looks up the selected device's configuration page here.
    ''' </summary>
    Protected ConfigurationPages As New Dictionary(Of Renriren.Device.Device, pgConfiguration)

    Sub New()
        MyBase.New

        ' The product name's hash code is hashed with SHA-1, and the Base64 text is passed to
        ' HandShakeObject.
        Using sha1 As New SHA1CryptoServiceProvider()
            Dim bytes() As Byte = BitConverter.GetBytes(My.Application.Info.ProductName.GetHashCode())
            Dim company As New HandShakeObject(Convert.ToBase64String((sha1.ComputeHash(bytes))))
        End Using

        LoggingPage = New Renriren.Controls.pgLogging
        ServicePage = New Renriren.Controls.pgServicing
        ReportsPage = New pgReports

        pnlSideBar.btnEventLogging.Page = LoggingPage
        pnlSideBar.btnService.Page = ServicePage
        pnlSideBar.btnReports.Page = ReportsPage

        AppGlobals.Menubar.SetSetupsAvailable(False)

        Icon = Properties.Resources.FGA
    End Sub

    ' Overrides method in base class so derived classes can control what the homepage is
    Protected Overrides Function GetHomePage() As Page
        Return New pgHome
    End Function

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)

        Icon = Properties.Resources.FGA
    End Sub


    Protected Overrides Sub SetUpPages(ByVal dev As Device)
        pnlSideBar.btnCalibration.Page = CalibratePages.GetOrCreate(dev)
        pnlSideBar.btnConfiguration.Page = ConfigurationPages.GetOrCreate(dev)
        pnlSideBar.btnStatus.Page = StatusPages.GetOrCreate(dev)

        ' A summary page is created only the first time a device is set up; later calls reuse it.
        If Not SummaryPages.ContainsKey(dev) Then
            SummaryPages.Add(dev, New pgSummary())
        End If

        pnlSideBar.btnSummary.Page = SummaryPages.Item(dev)


        ' Every page is given the device here, including pages that already existed.
        CalibratePages(dev).SetDevice(dev)
        ConfigurationPages(dev).SetDevice(dev)
        StatusPages(dev).SetDevice(dev)
        SummaryPages(dev).SetDevice(dev)
    End Sub

    Protected Overrides Function GetSettingsDialog() As Dialog
        Return New dlgSettings()
    End Function

    Protected Overrides Sub RefreshDatabaseLists()

        ' Only the logging page is refreshed, and nothing happens if it is Nothing.
        If LoggingPage IsNot Nothing Then
            LoggingPage.RefreshDatabaseList()
        End If

    End Sub
End Class
