<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgStartup
    Inherits Renriren.Controls.Dialog

    'Form overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Me.txtOutput = New Renriren.Controls.TextBox()
        Me.btnOutput = New Renriren.Controls.Button()
        Me.btnOK = New Renriren.Controls.Button()
        Me.btnCancel = New Renriren.Controls.Button()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.tcSettings = New Renriren.Controls.TabControl()
        Me.tpTerritory = New Renriren.Controls.TabPage()
        Me.tlpTerritory = New Renriren.Controls.TableLayoutPanel()
        Me.cmbTerritory = New Renriren.Controls.ComboBox()
        Me.lblTerritory = New Renriren.Controls.Label()
        Me.lblTerritoryText = New Renriren.Controls.Label()
        Me.pnlDialog.SuspendLayout()
        Me.tcSettings.SuspendLayout()
        Me.tpTerritory.SuspendLayout()
        Me.tlpTerritory.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlDialog
        '
        Me.pnlDialog.Controls.Add(Me.tcSettings)
        Me.pnlDialog.Controls.Add(Me.btnOK)
        Me.pnlDialog.Controls.Add(Me.btnCancel)
        Me.pnlDialog.Size = New System.Drawing.Size(577, 460)
        Me.pnlDialog.Controls.SetChildIndex(Me.btnOK, 0)
        Me.pnlDialog.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.pnlDialog.Controls.SetChildIndex(Me.tcSettings, 0)
        '
        'txtOutput
        '
        Me.txtOutput.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutput.Identifier = Nothing
        Me.txtOutput.IsChanged = False
        Me.txtOutput.IsError = False
        Me.txtOutput.IsReadOnly = False
        Me.txtOutput.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.txtOutput.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.txtOutput.Location = New System.Drawing.Point(23, 36)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Prefix = Nothing
        Me.txtOutput.Size = New System.Drawing.Size(355, 20)
        Me.txtOutput.Suffix = Nothing
        Me.txtOutput.TabIndex = 6
        Me.txtOutput.Visible = False
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.AutosizeWidthOnText = False
        Me.btnOK.BackColor = System.Drawing.Color.Transparent
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnOK.Flash = False
        Me.btnOK.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnOK.Identifier = "OK"
        Me.btnOK.Image = Nothing
        Me.btnOK.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.btnOK.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.btnOK.Location = New System.Drawing.Point(399, 420)
        Me.btnOK.MenuStyle = False
        Me.btnOK.MinimumAutosizeWidth = 20
        Me.btnOK.Name = "btnOK"
        Me.btnOK.PadAutosizeWidth = 5
        Me.btnOK.Prefix = Nothing
        Me.btnOK.Selected = False
        Me.btnOK.Size = New System.Drawing.Size(80, 30)
        Me.btnOK.Suffix = Nothing
        Me.btnOK.TabIndex = 14
        Me.btnOK.Text = "OK"
        Me.btnOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        AddHandler Me.btnOK.Click, AddressOf Me.btnOK_Click
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.AutosizeWidthOnText = False
        Me.btnCancel.BackColor = System.Drawing.Color.Transparent
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Flash = False
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel)
        Me.btnCancel.Identifier = "Cancel"
        Me.btnCancel.Image = Nothing
        Me.btnCancel.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.btnCancel.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.btnCancel.Location = New System.Drawing.Point(485, 420)
        Me.btnCancel.MenuStyle = False
        Me.btnCancel.MinimumAutosizeWidth = 20
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.PadAutosizeWidth = 5
        Me.btnCancel.Prefix = Nothing
        Me.btnCancel.Selected = False
        Me.btnCancel.Size = New System.Drawing.Size(80, 30)
        Me.btnCancel.Suffix = Nothing
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        AddHandler Me.btnCancel.Click, AddressOf Me.btnCancel_Click
        '
        'tcSettings
        '
        Me.tcSettings.Alignment = System.Windows.Forms.TabAlignment.Left
        Me.tcSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcSettings.Controls.Add(Me.tpTerritory)
        Me.tcSettings.Cursor = System.Windows.Forms.Cursors.Default
        Me.tcSettings.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tcSettings.ItemSize = New System.Drawing.Size(30, 120)
        Me.tcSettings.Location = New System.Drawing.Point(-1, 28)
        Me.tcSettings.Multiline = True
        Me.tcSettings.Name = "tcSettings"
        Me.tcSettings.SelectedIndex = 0
        Me.tcSettings.Size = New System.Drawing.Size(575, 386)
        Me.tcSettings.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tcSettings.TabChangeLock = False
        Me.tcSettings.TabIndex = 19
        Me.tcSettings.TextAlign = System.Drawing.StringAlignment.Near
        '
        'tpTerritory
        '
        Me.tpTerritory.Controls.Add(Me.tlpTerritory)
        Me.tpTerritory.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.tpTerritory.Identifier = 0
        Me.tpTerritory.Location = New System.Drawing.Point(124, 4)
        Me.tpTerritory.Name = "tpTerritory"
        Me.tpTerritory.Padding = New System.Windows.Forms.Padding(3)
        Me.tpTerritory.Prefix = Nothing
        Me.tpTerritory.Size = New System.Drawing.Size(447, 378)
        Me.tpTerritory.Suffix = Nothing
        Me.tpTerritory.TabIndex = 1
        Me.tpTerritory.Text = "Territory"
        Me.tpTerritory.TxtIdentifier = "Territory"
        Me.tpTerritory.UseVisualStyleBackColor = True
        '
        'tlpTerritory
        '
        Me.tlpTerritory.ColumnCount = 1
        Me.tlpTerritory.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpTerritory.Controls.Add(Me.cmbTerritory, 0, 6)
        Me.tlpTerritory.Controls.Add(Me.lblTerritory, 0, 1)
        Me.tlpTerritory.Controls.Add(Me.lblTerritoryText, 0, 2)
        Me.tlpTerritory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTerritory.Location = New System.Drawing.Point(3, 3)
        Me.tlpTerritory.Name = "tlpTerritory"
        Me.tlpTerritory.Padding = New System.Windows.Forms.Padding(20)
        Me.tlpTerritory.RowCount = 7
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTerritory.Size = New System.Drawing.Size(441, 372)
        Me.tlpTerritory.TabIndex = 20
        '
        'cmbTerritory
        '
        Me.cmbTerritory.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbTerritory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTerritory.FormattingEnabled = True
        Me.cmbTerritory.IsChanged = False
        Me.cmbTerritory.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.cmbTerritory.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.cmbTerritory.Location = New System.Drawing.Point(50, 100)
        Me.cmbTerritory.Name = "cmbTerritory"
        Me.cmbTerritory.SelectedTag = Nothing
        Me.cmbTerritory.Size = New System.Drawing.Size(234, 26)
        Me.cmbTerritory.TabIndex = 17
        Me.cmbTerritory.TextInputIsAllowed = False
        '
        'lblTerritory
        '
        Me.lblTerritory.AutoSize = True
        Me.lblTerritory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTerritory.Font = New System.Drawing.Font("Segoe UI", 20.0!)
        Me.lblTerritory.Identifier = "ShowTerritory"
        Me.lblTerritory.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.lblTerritory.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.lblTerritory.Location = New System.Drawing.Point(23, 30)
        Me.lblTerritory.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.lblTerritory.Name = "lblTerritory"
        Me.lblTerritory.OverrideColor = True
        Me.lblTerritory.Prefix = Nothing
        Me.lblTerritory.Size = New System.Drawing.Size(395, 37)
        Me.lblTerritory.Suffix = ":"
        Me.lblTerritory.TabIndex = 10
        Me.lblTerritory.Text = "Select Region"
        '
        'lblTerritoryText
        '
        Me.lblTerritoryText.AutoSize = True
        Me.lblTerritoryText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTerritoryText.Font = New System.Drawing.Font("Segoe UI", 8.5!)
        Me.lblTerritoryText.Identifier = "ShowTerritory"
        Me.lblTerritoryText.LicenseAction = Renriren.Controls.LicenseManager.LicenseAction.None
        Me.lblTerritoryText.LicenseType = Renriren.Controls.LicenseManager.LicenseType.None
        Me.lblTerritoryText.Location = New System.Drawing.Point(23, 30)
        Me.lblTerritoryText.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.lblTerritoryText.Name = "lblTerritoryText"
        Me.lblTerritoryText.OverrideColor = True
        Me.lblTerritoryText.Prefix = Nothing
        Me.lblTerritoryText.Size = New System.Drawing.Size(395, 37)
        Me.lblTerritoryText.Suffix = ":"
        Me.lblTerritoryText.TabIndex = 10
        Me.lblTerritoryText.Text = "Select the Region to Work with the Device" & System.Environment.NewLine & "Note : Without Region Selection Application will not Open"
        '
        'dlgStartup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(577, 460)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.ForeColor = System.Drawing.Color.White
        Me.HideCloseButton = False
        Me.Identifier = "Region"
        Me.Name = "dlgStartup"
        Me.Text = "Region"
        AddHandler Me.Load, AddressOf Me.dlgStartup_Load
        Me.pnlDialog.ResumeLayout(False)
        Me.tcSettings.ResumeLayout(False)
        Me.tpTerritory.ResumeLayout(False)
        Me.tlpTerritory.ResumeLayout(False)
        Me.tlpTerritory.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend txtOutput As Renriren.Controls.TextBox
    Friend btnOutput As Renriren.Controls.Button
    Friend btnOK As Renriren.Controls.Button
    Friend btnCancel As Renriren.Controls.Button
    Friend dlgOpen As OpenFileDialog
    Friend tcSettings As Renriren.Controls.TabControl
    Friend tpTerritory As Renriren.Controls.TabPage
    Friend tlpTerritory As Renriren.Controls.TableLayoutPanel
    Friend lblTerritory As Renriren.Controls.Label
    Friend lblTerritoryText As Renriren.Controls.Label
    Friend cmbTerritory As Renriren.Controls.ComboBox
End Class
