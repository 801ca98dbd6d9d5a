' Stand-in for the maker's desktop framework (Renriren.Controls): the borderless dialog with its
' own title bar and close box, the message box, the password and progress dialogs, and the
' settings dialog.
Namespace Renriren.Controls

    Public Class Dialog
        Inherits Form
        Protected ReadOnly pnlDialog As New System.Windows.Forms.Panel With {.Dock = DockStyle.Fill}
        Private ReadOnly pnlTitle As New System.Windows.Forms.Panel With {.Dock = DockStyle.Top, .Height = 28}
        Private ReadOnly imgTitle As New System.Windows.Forms.PictureBox With {.Dock = DockStyle.Left, .Width = 28, .SizeMode = PictureBoxSizeMode.CenterImage}
        Private ReadOnly lblTitle As New System.Windows.Forms.Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        Protected ReadOnly btnClose As New System.Windows.Forms.Button With {.Name = "btnCloseBox", .Dock = DockStyle.Right, .Width = 28, .Text = "X", .FlatStyle = FlatStyle.Flat}
        Private pnlButtons As System.Windows.Forms.FlowLayoutPanel
        Public Property Identifier As String

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            BackColor = ActiveColourTheme.Secondary
            ForeColor = Color.White
            ClientSize = New Size(420, 180)
            pnlTitle.BackColor = ActiveColourTheme.Primary
            pnlTitle.Controls.AddRange({lblTitle, imgTitle, btnClose})
            pnlDialog.Controls.Add(pnlTitle)
            Controls.Add(pnlDialog)
            AddHandler btnClose.Click, AddressOf btnClose_Click
        End Sub

        Public Property Image As Image
            Get
                Return imgTitle.Image
            End Get
            Set(value As Image)
                imgTitle.Image = value
            End Set
        End Property

        Public Property HideCloseButton As Boolean
            Get
                Return Not btnClose.Visible
            End Get
            Set(value As Boolean)
                btnClose.Visible = Not value
            End Set
        End Property

        ''' <summary>The title bar's close box: cancels the dialog.</summary>
        Public Overridable Sub btnClose_Click(sender As Object, e As EventArgs)
            DialogResult = DialogResult.Cancel
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            lblTitle.Text = Text
        End Sub

        ''' <summary>Adds a button to the bottom row; one with a result closes the dialog with it.</summary>
        Protected Function AddButton(id As String, result As DialogResult) As Button
            If pnlButtons Is Nothing Then
                pnlButtons = New System.Windows.Forms.FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 44, .FlowDirection = FlowDirection.RightToLeft}
                pnlDialog.Controls.Add(pnlButtons)
            End If
            Dim btn As New Button With {.Name = "btn" & id, .Text = LoadStr(id), .Width = 90, .Height = 30, .ForeColor = Color.Black, .BackColor = Color.WhiteSmoke}
            If result <> DialogResult.None Then AddHandler btn.Click, Sub() DialogResult = result
            pnlButtons.Controls.Add(btn)
            pnlButtons.Controls.SetChildIndex(btn, 0)
            Return btn
        End Function

        ''' <summary>Adds a control filling the space between the title bar and the buttons.</summary>
        Protected Sub AddContent(ctl As Control)
            pnlDialog.Controls.Add(ctl)
            ctl.Dock = DockStyle.Fill
            ctl.BringToFront()
        End Sub
    End Class

    Friend Class MessageDialog
        Inherits Dialog

        Public Sub New(text As String, caption As String, buttons As MessageBoxButtons, image As Image)
            Me.Text = caption
            Me.Image = image
            HideCloseButton = True
            AddContent(New System.Windows.Forms.Label With {.Name = "lblMessage", .Text = text, .Padding = New Padding(12)})
            ' The project asks for OK and Yes/No boxes.
            If buttons = MessageBoxButtons.YesNo Then
                AddButton("Yes", DialogResult.Yes)
                AddButton("No", DialogResult.No)
            Else
                AddButton("OK", DialogResult.OK)
            End If
        End Sub
    End Class

    ''' <summary>Asks for a password: OK closes the dialog only when the typed password matches.</summary>
    Public Class dlgPassword
        Inherits Dialog
        Private ReadOnly password As String
        Private ReadOnly txtPassword As New System.Windows.Forms.TextBox With {.Name = "txtPassword", .UseSystemPasswordChar = True, .Dock = DockStyle.Top}
        Private ReadOnly lblError As New System.Windows.Forms.Label With {.Name = "lblError", .Dock = DockStyle.Top, .ForeColor = Color.Orange}

        Public Sub New(device As Global.Renriren.Device.Sprint)
            Me.New(device.SupervisorPassword)
        End Sub

        Public Sub New(password As String)
            Me.password = password
            Text = LoadStr("SupervisorPassword")
            Dim pnlFields As New System.Windows.Forms.Panel With {.Padding = New Padding(20)}
            pnlFields.Controls.AddRange({lblError, txtPassword})
            AddContent(pnlFields)
            AddButton("Cancel", DialogResult.Cancel)
            Dim btnOK = AddButton("OK", DialogResult.None)
            AddHandler btnOK.Click, AddressOf CheckPassword
            AcceptButton = btnOK
        End Sub

        Private Sub CheckPassword(sender As Object, e As EventArgs)
            If txtPassword.Text = password Then
                DialogResult = DialogResult.OK
            Else
                lblError.Text = LoadStr("IncorrectPassword")
                txtPassword.SelectAll()
            End If
        End Sub
    End Class

    ''' <summary>Shows a background job's steps and its result; Close is enabled once the result is in.</summary>
    Public Class dlgProgress
        Inherits Dialog
        Private ReadOnly lblMessage As New System.Windows.Forms.Label With {.Name = "lblMessage", .Dock = DockStyle.Top, .Height = 40}
        Private ReadOnly barProgress As New ProgressBar With {.Name = "barProgress", .Dock = DockStyle.Top}
        Private ReadOnly btnDone As Button

        Public Sub New()
            Text = LoadStr("Progress")
            HideCloseButton = True
            Dim pnlFields As New System.Windows.Forms.Panel With {.Padding = New Padding(20)}
            pnlFields.Controls.AddRange({barProgress, lblMessage})
            AddContent(pnlFields)
            btnDone = AddButton("Close", DialogResult.OK)
            btnDone.Enabled = False
        End Sub

        Public Sub InitProgress(steps As Integer, message As String)
            barProgress.Maximum = Math.Max(1, steps)
            barProgress.Value = 0
            lblMessage.Text = message
        End Sub

        Public Sub SetProgressMessage(message As String, value As Integer)
            lblMessage.Text = LoadStr(message)
            barProgress.Value = Math.Min(value, barProgress.Maximum)
        End Sub

        Public Sub SetResult(message As String, success As Boolean)
            lblMessage.Text = LoadStr(message)
            lblMessage.ForeColor = If(success, Color.White, Color.Orange)
            If success Then barProgress.Value = barProgress.Maximum
            btnDone.Enabled = True
        End Sub
    End Class

    ''' <summary>The application settings dialog: shows the saved region and where settings are kept.</summary>
    Public Class dlgSettings
        Inherits Dialog

        Public Sub New()
            Text = LoadStr("Settings")
            AddContent(New System.Windows.Forms.Label With {.Name = "lblSettings", .Padding = New Padding(12),
                .Text = LoadStr("Region") & ": " & AppSettings.SelectTerritory & Environment.NewLine & AppSettings.FilePath})
            AddButton("OK", DialogResult.OK)
        End Sub
    End Class

End Namespace
