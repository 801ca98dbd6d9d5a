' Stand-in for the maker's desktop framework (Renriren.Controls): the main window. Its header
' Devices button and File > Scan for Devices list the instruments found; a click on one sets up
' that instrument's pages (SetUpPages) and shows its summary. The side bar buttons show their pages;
' Tools > Settings shows the application's settings dialog.
Namespace Renriren.Controls

    Public Class Menubar
        Inherits MenuStrip
        Public ReadOnly mnuScanForDevices As New ToolStripMenuItem(LoadStr("ScanForDevices"))
        Public ReadOnly mnuSetups As New ToolStripMenuItem(LoadStr("Setups"))
        Public ReadOnly mnuSettings As New ToolStripMenuItem(LoadStr("Settings"))

        Public Sub New()
            Items.Add(New ToolStripMenuItem(LoadStr("File"), Nothing, mnuScanForDevices))
            Items.Add(mnuSetups)
            Items.Add(New ToolStripMenuItem(LoadStr("Tools"), Nothing, mnuSettings))
        End Sub

        Public Sub SetSetupsAvailable(available As Boolean)
            mnuSetups.Visible = available
        End Sub
    End Class

    ''' <summary>A side bar button: enabled once it has a page, which a click shows.</summary>
    Public Class SideBarButton
        Inherits Button
        Private _page As Page

        Public Sub New(id As String)
            Text = LoadStr(id)
            Name = "btn" & id
            Dock = DockStyle.Top
            Height = 44
            FlatStyle = FlatStyle.Flat
            Enabled = False
        End Sub

        Public Property Page As Page
            Get
                Return _page
            End Get
            Set(value As Page)
                _page = value
                Enabled = value IsNot Nothing
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            CType(FindForm(), frmMain).ShowPage(Page)
        End Sub
    End Class

    Public Class SideBar
        Inherits Panel
        Public ReadOnly btnHome As New SideBarButton("Home")
        Public ReadOnly btnSummary As New SideBarButton("Summary")
        Public ReadOnly btnConfiguration As New SideBarButton("Configuration")
        Public ReadOnly btnCalibration As New SideBarButton("Calibration")
        Public ReadOnly btnStatus As New SideBarButton("Status")
        Public ReadOnly btnEventLogging As New SideBarButton("EventLogging")
        Public ReadOnly btnService As New SideBarButton("Service")
        Public ReadOnly btnReports As New SideBarButton("Reports")

        Public Sub New()
            ' Docked top in reverse, so Home is at the top.
            Controls.AddRange({btnReports, btnService, btnEventLogging, btnStatus, btnCalibration, btnConfiguration, btnSummary, btnHome})
        End Sub
    End Class

    Public MustInherit Class frmMain
        Inherits Form

        Public Enum AppType
            SPRINTPRO
        End Enum

        Public ReadOnly mnuMain As New Menubar
        Public ReadOnly pnlSideBar As New SideBar With {.Dock = DockStyle.Left, .Width = 180}
        Private ReadOnly pnlHeader As New Panel With {.Dock = DockStyle.Top, .Height = 56, .BackgroundStyle = Panel.PanelBackgroundStyle.Gradient}
        Public ReadOnly btnDevices As New Button With {.Name = "btnDevices", .Dock = DockStyle.Right, .Width = 120, .FlatStyle = FlatStyle.Flat}
        Public ReadOnly mnuDevices As New ContextMenuStrip
        Private ReadOnly pnlContent As New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill}
        Protected LoggingPage As pgLogging
        Protected ServicePage As Page
        Protected ReportsPage As Page
        Protected ReadOnly CalibratePages As New Dictionary(Of Global.Renriren.Device.Device, pgCalibration)
        Protected ReadOnly StatusPages As New Dictionary(Of Global.Renriren.Device.Device, pgStatus)
        Protected ReadOnly SummaryPages As New Dictionary(Of Global.Renriren.Device.Device, Page)
        Private _currentPage As Page

        Public MustOverride ReadOnly Property Type As AppType
        Protected MustOverride Function GetHomePage() As Page
        Protected MustOverride Sub SetUpPages(dev As Global.Renriren.Device.Device)
        Protected MustOverride Function GetSettingsDialog() As Dialog
        Protected MustOverride Sub RefreshDatabaseLists()

        Public Sub New()
            MainForm = Me
            AppGlobalsModule.Menubar = mnuMain
            Text = Application.ProductName
            ClientSize = New Size(1040, 760)
            StartPosition = FormStartPosition.CenterScreen
            pnlHeader.BackColor = ActiveColourTheme.Primary
            pnlSideBar.BackColor = Color.Gainsboro
            btnDevices.Text = LoadStr("Devices")
            btnDevices.ForeColor = Color.White
            pnlHeader.Controls.Add(New System.Windows.Forms.Label With {.Text = Application.ProductName, .Dock = DockStyle.Fill, .ForeColor = Color.White,
                .BackColor = Color.Transparent, .Font = New Font(Font.FontFamily, 16, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft})
            pnlHeader.Controls.Add(btnDevices)
            Controls.AddRange({pnlContent, pnlSideBar, pnlHeader, mnuMain})
            MainMenuStrip = mnuMain
            AddHandler btnDevices.Click, Sub() ShowDevices()
            AddHandler mnuMain.mnuScanForDevices.Click, Sub() ShowDevices()
            AddHandler mnuMain.mnuSettings.Click, Sub()
                                                      Using dlg = GetSettingsDialog()
                                                          dlg.ShowDialog(Me)
                                                      End Using
                                                  End Sub
        End Sub

        Public ReadOnly Property CurrentPage As Page
            Get
                Return _currentPage
            End Get
        End Property

        Public Overridable ReadOnly Property Beta As Boolean
            Get
                Return False
            End Get
        End Property

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            Icon = SystemIcons.Application
            pnlSideBar.btnHome.Page = GetHomePage()
            ShowPage(pnlSideBar.btnHome.Page)
            RefreshDatabaseLists()
        End Sub

        ''' <summary>Scans, then lists the instruments found under the Devices button.</summary>
        Private Sub ShowDevices()
            ScanForDevices()
            mnuDevices.Show(btnDevices, New Point(0, btnDevices.Height))
        End Sub

        Public Function ScanForDevices() As List(Of Global.Renriren.Device.Device)
            Dim found = Global.Renriren.Device.Instruments.Scan()
            mnuDevices.Items.Clear()
            For Each dev In found
                mnuDevices.Items.Add(dev.ToString(), Nothing, Sub() SelectDevice(dev))
            Next
            RefreshDatabaseLists()
            Return found
        End Function

        Public Sub SelectDevice(dev As Global.Renriren.Device.Device)
            SetUpPages(dev)
            ShowPage(pnlSideBar.btnSummary.Page)
        End Sub

        Public Sub ShowPage(page As Page)
            If page Is Nothing Then Return
            pnlContent.Controls.Clear()
            page.Dock = DockStyle.Fill
            pnlContent.Controls.Add(page)
            _currentPage = page
            page.Init()
        End Sub
    End Class

End Namespace
