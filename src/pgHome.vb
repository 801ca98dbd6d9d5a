' Prepares the page when it loads: it checks that settings exist, colours the top and bottom
' panels from the active theme, decodes the stored license key, then sets the welcome caption from
' the product name.
Imports Renriren.Controls.AppGlobalsModule

Public Class pgHome

    Public Sub New()
        InitializeComponent()
        Me.DoubleBuffered = True
    End Sub

    Private Sub pgHome_Load(sender As Object, e As EventArgs) Handles Me.Load
        Init()
    End Sub

    Public Overrides Sub Init()
        ' Fails before any setup if AppSettings is not yet assigned, because the license key read
        ' below depends on it.
        If AppSettings Is Nothing Then Throw New NullReferenceException

        'Set any tiles, columns and page headings here... (colours, Images, captions, etc...)
        pnlTop.BackColor = ActiveColourTheme.Secondary
        pnlBottom.BackColor = ActiveColourTheme.Secondary

        AppLicenseManager.DecodeKey(AppSettings.LicenseKey)

        InitStrings()
    End Sub

    Public Overrides Sub InitStrings()
        MyBase.InitStrings()

        LoadStr(lblWelcome, "WelcomeTo", "", " " & My.Application.Info.ProductName & " " & If(MainForm.Beta, " Beta", ""))
    End Sub

End Class
