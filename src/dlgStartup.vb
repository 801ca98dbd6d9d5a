' Asks for the region on first start. Load fills the combo with UK and USA and selects UK. OK
' saves the chosen text and closes. Cancel and the close button both ask for confirmation before
' exiting.
Imports Renriren.Controls.AppGlobalsModule
Public Class dlgStartup
    Private Sub dlgStartup_Load(sender As Object, e As EventArgs)
        With AppSettings
            Image = DarkImage(Properties.Resources.ic_settings_applications_black_18dp)
            cmbTerritory.Items.Clear()
            cmbTerritory.AddItem(LoadStr("UK"), 0)
            cmbTerritory.AddItem(LoadStr("USA"), 1)
            ' Preselects UK, so OK without a change saves the UK entry.
            cmbTerritory.SelectedIndex = 0
        End With
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        ' Saves the displayed text, not the item value of 0 or 1.
        AppSettings.SelectTerritory = cmbTerritory.Text
        AppSettings.SaveSettings()
        Close()
    End Sub
    Public Sub btnCancel_Click(sender As Object, e As EventArgs)
        Button_Close()
    End Sub
    ''' <summary>
    ''' Routes the title-bar close through the same confirmation as Cancel.
    ''' </summary>
    Public Overrides Sub btnClose_Click(sender As Object, e As EventArgs)
        Button_Close()
    End Sub
    ''' <summary>
    ''' this sub used to close application if user select cancel 
    ''' </summary>
    Private Sub Button_Close()
        ' On No, the dialog stays open and the user can still choose a region.
        If (RenrirenMessageBox(LoadStr("Do you Want to Cancel Region Selection..?"), "Default", MessageBoxButtons.YesNo, Nothing, False, "") = vbYes) Then
            Application.Exit()
        End If
    End Sub
End Class
