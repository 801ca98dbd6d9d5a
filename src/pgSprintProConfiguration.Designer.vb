<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pgSprintProConfiguration
    Inherits Renriren.Controls.ConfigPage

    'Overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.General = New SprintPro.confSprintProGeneral()
        Me.Splash = New SprintPro.confSprintProSplash()
        Me.Fuels = New SprintPro.confSprintProFuels()
        Me.bgwInit = New System.ComponentModel.BackgroundWorker()
        Me.bgwWrite = New System.ComponentModel.BackgroundWorker()
        Me.SuspendLayout()
        '
        'General
        '
        Me.General.AutoSize = True
        Me.General.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.General.BackColor = System.Drawing.Color.WhiteSmoke
        Me.General.Device = CType(Nothing, Renriren.Device.Device)
        Me.General.DisableAutosize = False
        Me.General.Dock = System.Windows.Forms.DockStyle.Top
        Me.General.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.General.ForceChanged = False
        Me.General.HeaderWidth = 150
        Me.General.Identifier = "General"
        Me.General.IsChanged = False
        Me.General.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.General.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.General.Location = New System.Drawing.Point(0, 0)
        Me.General.Margin = New System.Windows.Forms.Padding(100, 10, 10, 10)
        Me.General.Name = "General"
        Me.General.Prefix = Nothing
        Me.General.SectionID = 0
        Me.General.Size = New System.Drawing.Size(636, 348)
        Me.General.Suffix = Nothing
        Me.General.TabIndex = 0
        '
        'Splash
        '
        Me.Splash.AutoSize = True
        Me.Splash.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Splash.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Splash.Device = CType(Nothing, Renriren.Device.Device)
        Me.Splash.DisableAutosize = False
        Me.Splash.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splash.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Splash.ForceChanged = False
        Me.Splash.HeaderWidth = 150
        Me.Splash.Identifier = "SplashScreen"
        Me.Splash.IsChanged = False
        Me.Splash.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.Splash.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.Splash.Location = New System.Drawing.Point(0, 348)
        Me.Splash.Margin = New System.Windows.Forms.Padding(100, 10, 10, 10)
        Me.Splash.Name = "Splash"
        Me.Splash.Prefix = Nothing
        Me.Splash.SectionID = 0
        Me.Splash.Size = New System.Drawing.Size(636, 88)
        Me.Splash.Suffix = Nothing
        Me.Splash.TabIndex = 1
        '
        'Fuels
        '
        Me.Fuels.AutoSize = True
        Me.Fuels.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Fuels.Device = CType(Nothing, Renriren.Device.Device)
        Me.Fuels.DisableAutosize = False
        Me.Fuels.Dock = System.Windows.Forms.DockStyle.Top
        Me.Fuels.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.Fuels.ForceChanged = False
        Me.Fuels.HeaderWidth = 150
        Me.Fuels.Identifier = "Fuels"
        Me.Fuels.IsChanged = False
        Me.Fuels.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.Fuels.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.Fuels.Location = New System.Drawing.Point(0, 436)
        Me.Fuels.Margin = New System.Windows.Forms.Padding(100, 10, 10, 10)
        Me.Fuels.Name = "Fuels"
        Me.Fuels.Prefix = Nothing
        Me.Fuels.SectionID = 0
        Me.Fuels.Size = New System.Drawing.Size(636, 256)
        Me.Fuels.Suffix = Nothing
        Me.Fuels.TabIndex = 2
        '
        'bgwInit
        '
        AddHandler Me.bgwInit.DoWork, AddressOf Me.bgwInit_DoWork
        AddHandler Me.bgwInit.RunWorkerCompleted, AddressOf Me.bgwInit_RunWorkerCompleted
        '
        'bgwWrite
        '
        Me.bgwWrite.WorkerReportsProgress = True
        AddHandler Me.bgwWrite.DoWork, AddressOf Me.bgwWrite_DoWork
        AddHandler Me.bgwWrite.ProgressChanged, AddressOf Me.bgwWrite_ProgressChanged
        AddHandler Me.bgwWrite.RunWorkerCompleted, AddressOf Me.bgwWrite_RunWorkerCompleted
        '
        'pgSprintProConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Fuels)
        Me.Controls.Add(Me.Splash)
        Me.Controls.Add(Me.General)
        Me.Name = "pgSprintProConfiguration"
        Me.Size = New System.Drawing.Size(636, 477)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend General As confSprintProGeneral
    Friend Splash As confSprintProSplash
    Friend Fuels As confSprintProFuels
    Friend bgwInit As System.ComponentModel.BackgroundWorker
    Friend bgwWrite As System.ComponentModel.BackgroundWorker

End Class
