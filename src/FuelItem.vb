' Shows one fuel's name beside a selection check box and keeps that fuel's data object in Tag, so
' a caller can get it back from the item. Changes to the box are passed on through the item's own
' CheckedChanged event.
Imports Renriren.Controls
Imports Renriren.Device

Public Class FuelItem
    Public Event CheckedChanged As EventHandler

    Public Sub New(ByVal data As FuelData)

        InitializeComponent()
        ' Either constructor stores its data object as given, so a reader of Tag must check which
        ' of the two types it holds.
        Me.Tag = data
        lblName.Text = data.Name
    End Sub

    Public Sub New(ByVal data As SprintProFuelData)

        InitializeComponent()
        Me.Tag = data
        lblName.Text = data.Name
    End Sub

    Public Sub InitValue(ByVal b As Boolean)
        chkSelected.InitValue(b, False)
    End Sub

    Public Property Selected() As Boolean
        Get
            Return chkSelected.Checked
        End Get
        Set(ByVal value As Boolean)
            chkSelected.Checked = value
        End Set
    End Property

    Private Sub chkSelected_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSelected.CheckedChanged
        ' The sender is the item, not the inner check box.
        RaiseEvent CheckedChanged(Me, e)
    End Sub
End Class
