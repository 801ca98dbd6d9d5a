' Stand-in for the maker's desktop framework (Renriren.Controls): pages, configuration sections
' and pages, the configuration page frame with its Write button, and the plain framework pages.
Namespace Renriren.Controls

    ''' <summary>A page shown in the main window's content area, bound to an instrument.</summary>
    Public Class Page
        Inherits UserControl
        Public Property Device As Global.Renriren.Device.Device
        ''' <summary>True until the page has done its one-off set-up.</summary>
        Public Property First As Boolean = True

        Public Overridable Sub SetDevice(dev As Global.Renriren.Device.Device)
            Device = dev
        End Sub

        Public Overridable Sub Init()
        End Sub

        ''' <summary>Sets the text of each control held that has an Identifier.</summary>
        Public Overridable Sub InitStrings()
            Translate(Me)
        End Sub

        Private Shared Sub Translate(container As Control)
            For Each ctl As Control In container.Controls
                Dim text = TryCast(ctl, ITranslatable)
                If text IsNot Nothing AndAlso Not String.IsNullOrEmpty(text.Identifier) Then
                    ctl.Text = text.Prefix & LoadStr(text.Identifier) & text.Suffix
                End If
                Translate(ctl)
            Next
        End Sub
    End Class

    ''' <summary>One section of a configuration page: a header on the left, its controls beside it.</summary>
    Public MustInherit Class ConfigSection
        Inherits Page
        Implements ILicensed
        Private ReadOnly lblHeader As New System.Windows.Forms.Label With {.Dock = DockStyle.Left, .Width = 150, .Padding = New Padding(10)}
        Private ReadOnly tracked As New HashSet(Of ITracked)
        Public Property Prefix As String
        Public Property Suffix As String
        Public Property SectionID As Integer
        Public Property IsChanged As Boolean
        ''' <summary>A forced section counts as changed after every read (see ConfigPage.ForceChangedCheck).</summary>
        Public Property ForceChanged As Boolean
        Public Property DisableAutosize As Boolean
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction

        Public Sub New()
            Controls.Add(lblHeader)
        End Sub

        ''' <summary>Names the section; its string is the header.</summary>
        Public Property Identifier As String
            Get
                Return lblHeader.Tag
            End Get
            Set(value As String)
                lblHeader.Tag = value
                lblHeader.Text = LoadStr(value)
            End Set
        End Property

        Public Property HeaderWidth As Integer
            Get
                Return lblHeader.Width
            End Get
            Set(value As Integer)
                lblHeader.Width = value
            End Set
        End Property

        Public Overrides Sub Init()
            SetupEvents(Me)
        End Sub

        Public Overrides Sub InitStrings()
            MyBase.InitStrings()
            lblHeader.Text = LoadStr(Identifier)
        End Sub

        ''' <summary>A change of any value control under container marks this section changed.</summary>
        Public Sub SetupEvents(container As Control)
            For Each ctl As Control In container.Controls
                Dim valueControl = TryCast(ctl, ITracked)
                If valueControl IsNot Nothing AndAlso tracked.Add(valueControl) Then
                    AddHandler valueControl.Changed, Sub() IsChanged = True
                End If
                SetupEvents(ctl)
            Next
        End Sub

        Public MustOverride Sub ToDataStructure()
        Public MustOverride Sub LoadConfig(dev As Global.Renriren.Device.Device)

        Public Function TryToDataStructure() As Boolean
            Try
                ToDataStructure()
                Return True
            Catch ex As Exception
                OutMsg("Could not collect section " & Identifier & ": " & ex.Message, False)
                Return False
            End Try
        End Function
    End Class

    ''' <summary>A device's configuration page: its sections, read and written in the background.</summary>
    Public MustInherit Class ConfigPage
        Inherits Page
        Private suspended As Control
        ''' <summary>The section IDs of the write in progress.</summary>
        Public Property Sections As List(Of Integer)
        Public Property Progress As dlgProgress

        Public Overrides Sub SetDevice(dev As Global.Renriren.Device.Device)
            MyBase.SetDevice(dev)
            For Each section In Controls.OfType(Of ConfigSection)()
                section.SetDevice(dev)
            Next
        End Sub

        ''' <summary>Fills a section from the configuration just read; a failure disables that section alone.</summary>
        Public Sub TryInit(section As ConfigSection)
            Try
                section.Init()
                section.IsChanged = False
            Catch ex As Exception
                OutMsg("Could not show section " & section.Identifier & ": " & ex.ToString(), False)
                section.Enabled = False
            End Try
        End Sub

        Public Sub ForceChangedCheck()
            For Each section In Controls.OfType(Of ConfigSection)().Where(Function(s) s.ForceChanged)
                section.IsChanged = True
            Next
        End Sub

        Public Sub SuspendDrawing(Optional target As Control = Nothing)
            suspended = If(target, Me)
            suspended.SuspendLayout()
        End Sub

        Public Sub ResumeDrawing()
            suspended.ResumeLayout(True)
        End Sub

        Public MustOverride Function WriteToActive() As Boolean
        Public MustOverride Sub LoadConfig(dev As Global.Renriren.Device.Device)
    End Class

    ''' <summary>The configuration page frame: a button bar with Write, and the active configuration page.</summary>
    Public Class pgConfiguration
        Inherits Page
        Public ActiveConfigPage As ConfigPage
        Protected ReadOnly pnlSections As New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill}
        Protected ReadOnly scrVertical As New ScrollBar With {.Dock = DockStyle.Right}
        Private ReadOnly pnlButtons As New System.Windows.Forms.FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 44, .Padding = New Padding(6)}
        Public ReadOnly btnWrite As New Button With {.Name = "btnWrite", .Width = 100, .Height = 30}
        Protected ReadOnly btnLoad As New Button With {.Width = 100, .Height = 30}
        Protected ReadOnly btnSaveCopy As New Button With {.Width = 100, .Height = 30}
        Protected ReadOnly lblLoad As New Label With {.AutoSize = True}
        Protected ReadOnly lblSaveCopy As New Label With {.AutoSize = True}

        Public Sub New()
            Controls.Add(pnlSections)
            Controls.Add(scrVertical)
            Controls.Add(pnlButtons)
            pnlButtons.Controls.AddRange({btnWrite, btnLoad, lblLoad, btnSaveCopy, lblSaveCopy})
            AddHandler btnWrite.Click, Sub() ActiveConfigPage?.WriteToActive()
        End Sub

        Public Overrides Sub InitStrings()
            MyBase.InitStrings()
            btnWrite.Text = LoadStr("Write")
            btnLoad.Text = LoadStr("Load")
            btnSaveCopy.Text = LoadStr("SaveCopy")
        End Sub

        ''' <summary>Applies licensing to the controls this frame holds now.</summary>
        Public Sub InitLicensing()
            AppLicenseManager.Apply(Me)
        End Sub
    End Class

    ''' <summary>A plain framework page: a title, and a line about its instrument when it has one.</summary>
    Public Class PlainPage
        Inherits Page
        Protected ReadOnly lblInfo As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 60, .Padding = New Padding(20, 0, 0, 0)}

        Public Sub New(title As String)
            Dim lblTitle As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 50, .Padding = New Padding(20, 10, 0, 0),
                .Font = New Font(Font.FontFamily, 16, FontStyle.Bold), .Text = LoadStr(title)}
            Controls.Add(lblInfo)
            Controls.Add(lblTitle)
        End Sub

        Public Overrides Sub Init()
            If Device IsNot Nothing Then lblInfo.Text = Device.ToString()
        End Sub
    End Class

    Public Class pgCalibration
        Inherits PlainPage

        Public Sub New()
            MyBase.New("Calibration")
        End Sub
    End Class

    Public Class pgStatus
        Inherits PlainPage

        Public Sub New()
            MyBase.New("Status")
        End Sub
    End Class

    Public Class pgServicing
        Inherits PlainPage

        Public Sub New()
            MyBase.New("Service")
        End Sub
    End Class

    Public Class pgReports
        Inherits PlainPage

        Public Sub New()
            MyBase.New("Reports")
        End Sub
    End Class

    ''' <summary>Event logging: lists the instruments held in the stand-in database.</summary>
    Public Class pgLogging
        Inherits PlainPage
        Public ReadOnly lstDatabases As New ListBox With {.Name = "lstDatabases", .Dock = DockStyle.Fill}

        Public Sub New()
            MyBase.New("EventLogging")
            Controls.Add(lstDatabases)
            lstDatabases.BringToFront()
        End Sub

        Public Sub RefreshDatabaseList()
            lstDatabases.Items.Clear()
            lstDatabases.Items.AddRange(Global.Renriren.Device.Instruments.Scan().ToArray())
        End Sub
    End Class

    Public Module DictionaryExtensions
        <Runtime.CompilerServices.Extension>
        Public Function GetOrCreate(Of TKey, TValue As New)(pages As Dictionary(Of TKey, TValue), key As TKey) As TValue
            If Not pages.ContainsKey(key) Then pages.Add(key, New TValue)
            Return pages(key)
        End Function
    End Module

End Namespace
