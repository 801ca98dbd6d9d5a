' Stand-in for the maker's desktop framework (Renriren.Controls): the WinForms controls with the
' properties the project's Designer files set. Value controls take InitValue and, once given it,
' count any later change as a change (IsChanged, Changed), which marks their section changed.
Namespace Renriren.Controls

    ''' <summary>A control whose text is the string of its Identifier, between Prefix and Suffix.</summary>
    Public Interface ITranslatable
        Property Identifier As String
        Property Prefix As String
        Property Suffix As String
    End Interface

    Public Interface ITracked
        Property IsChanged As Boolean
        Event Changed As EventHandler
    End Interface

    Public Class Label
        Inherits System.Windows.Forms.Label
        Implements ILicensed, ITranslatable
        Public Property Identifier As String Implements ITranslatable.Identifier
        Public Property Prefix As String Implements ITranslatable.Prefix
        Public Property Suffix As String Implements ITranslatable.Suffix
        Public Property OverrideColor As Boolean
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction
    End Class

    ''' <summary>Its DialogResult is not applied by the click itself: the click handler decides
    ''' whether the dialog closes.</summary>
    Public Class Button
        Inherits System.Windows.Forms.Button
        Implements ILicensed, ITranslatable, IButtonControl
        Public Property Identifier As String Implements ITranslatable.Identifier
        Public Property Prefix As String Implements ITranslatable.Prefix
        Public Property Suffix As String Implements ITranslatable.Suffix
        Public Property AutosizeWidthOnText As Boolean
        Public Property Flash As Boolean
        Public Property MenuStyle As Boolean
        Public Property MinimumAutosizeWidth As Integer
        Public Property PadAutosizeWidth As Integer
        Public Property Selected As Boolean
        ''' <summary>
        ''' Code that reads DialogResult through a System.Windows.Forms.Button reference gets the
        ''' hidden inherited property instead. This stub never sets that property, so it reads None
        ''' rather than the value the Designer gave.
        ''' </summary>
        Public Shadows Property DialogResult As DialogResult Implements IButtonControl.DialogResult
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction

        Private Sub NotifyDefaultValue(value As Boolean) Implements IButtonControl.NotifyDefault
            NotifyDefault(value)
        End Sub

        Private Sub PerformButtonClick() Implements IButtonControl.PerformClick
            PerformClick()
        End Sub
    End Class

    Public Class CheckBox
        Inherits System.Windows.Forms.CheckBox
        Implements ILicensed, ITranslatable, ITracked
        Private initialised As Boolean
        Public Property Identifier As String Implements ITranslatable.Identifier
        Public Property Prefix As String Implements ITranslatable.Prefix
        Public Property Suffix As String Implements ITranslatable.Suffix
        Public Property PartnerLabel As Control
        Public Property WordWrap As Boolean
        Public Property IsChanged As Boolean Implements ITracked.IsChanged
        Public Event Changed As EventHandler Implements ITracked.Changed
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction

        Public Sub InitValue(value As Boolean?, defaultValue As Boolean)
            initialised = False
            Checked = If(value, defaultValue)
            IsChanged = False
            initialised = True
        End Sub

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            If initialised Then
                IsChanged = True
                RaiseEvent Changed(Me, e)
            End If
        End Sub
    End Class

    ''' <summary>Items carry a value (AddItem), read and chosen through SelectedTag; InitValue uses the list position.</summary>
    Public Class ComboBox
        Inherits System.Windows.Forms.ComboBox
        Implements ILicensed, ITracked
        Private initialised As Boolean
        Public Property TextInputIsAllowed As Boolean
        Public Property IsChanged As Boolean Implements ITracked.IsChanged
        Public Event Changed As EventHandler Implements ITracked.Changed
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction

        Private Class Item
            Public Text As String
            Public Value As Object

            Public Overrides Function ToString() As String
                Return Text
            End Function
        End Class

        Public Sub AddItem(text As String, value As Object)
            Items.Add(New Item With {.Text = text, .Value = value})
        End Sub

        ''' <summary>The selected item's value (Nothing when none); setting it selects the first item with that value, or none.</summary>
        Public Property SelectedTag As Object
            Get
                Return TryCast(SelectedItem, Item)?.Value
            End Get
            Set(value As Object)
                SelectedIndex = Items.Cast(Of Object)().ToList().FindIndex(Function(i) TypeOf i Is Item AndAlso Equals(CType(i, Item).Value, value))
            End Set
        End Property

        ''' <summary>Selects position index (-1 for none); a position past the list takes defaultIndex.</summary>
        Public Sub InitValue(index As Integer, defaultIndex As Integer)
            initialised = False
            If index < -1 OrElse index >= Items.Count Then index = If(defaultIndex < Items.Count, defaultIndex, -1)
            SelectedIndex = index
            IsChanged = False
            initialised = True
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If initialised Then
                IsChanged = True
                RaiseEvent Changed(Me, e)
            End If
        End Sub

        ''' <summary>
        ''' Unlike the WinForms ComboBox's own OnDrawItem, this override does not call the base
        ''' method, so handlers attached to the DrawItem event are never raised. No focus rectangle
        ''' is drawn. As in WinForms, it runs only when DrawMode is one of the owner-draw modes.
        ''' </summary>
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 Then
                TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, e.ForeColor, TextFormatFlags.VerticalCenter)
            End If
        End Sub
    End Class

    Public Class TextBox
        Inherits System.Windows.Forms.TextBox
        Implements ILicensed, ITracked
        Private initialised As Boolean
        Public Property Identifier As String
        Public Property Prefix As String
        Public Property Suffix As String
        Public Property IsError As Boolean
        Public Property IsChanged As Boolean Implements ITracked.IsChanged
        Public Event Changed As EventHandler Implements ITracked.Changed
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction

        Public Property IsReadOnly As Boolean
            Get
                Return [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = value
            End Set
        End Property

        Public Sub InitValue(value As String, defaultValue As String)
            initialised = False
            Text = If(value, defaultValue)
            IsChanged = False
            initialised = True
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            If initialised Then
                IsChanged = True
                RaiseEvent Changed(Me, e)
            End If
        End Sub
    End Class

    Public Class NumericUpDown
        Inherits System.Windows.Forms.NumericUpDown
        Implements ILicensed, ITracked
        Private initialised As Boolean
        Public Property InError As Boolean
        Public Property UnitString As String
        Public Property IsChanged As Boolean Implements ITracked.IsChanged
        Public Event Changed As EventHandler Implements ITracked.Changed
        Public Property LicenseType As LicenseManager.LicenseType Implements ILicensed.LicenseType
        Public Property LicenseAction As LicenseManager.LicenseAction Implements ILicensed.LicenseAction

        ''' <summary>A value outside Minimum..Maximum takes defaultValue.</summary>
        Public Sub InitValue(value As Decimal, defaultValue As Decimal)
            initialised = False
            Me.Value = If(value >= Minimum AndAlso value <= Maximum, value, defaultValue)
            IsChanged = False
            initialised = True
        End Sub

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            If initialised Then
                IsChanged = True
                RaiseEvent Changed(Me, e)
            End If
        End Sub

        Protected Overrides Sub UpdateEditText()
            MyBase.UpdateEditText()
            If String.IsNullOrEmpty(UnitString) Then Return
            ' Marked as the control's own change, so the unit is not read back as typed text.
            ChangingText = True
            Text &= " " & UnitString
        End Sub
    End Class

    Public Class TrackBar
        Inherits System.Windows.Forms.TrackBar

        Public Enum TrackBarOrientation
            Horizontal
            Vertical
        End Enum

        Public Property DoubleTracker As Boolean
        Public Property IsTransparent As Boolean
        Public Property Value2 As Integer

        Public Shadows Property Orientation As TrackBarOrientation
            Get
                Return If(MyBase.Orientation = System.Windows.Forms.Orientation.Vertical, TrackBarOrientation.Vertical, TrackBarOrientation.Horizontal)
            End Get
            Set(value As TrackBarOrientation)
                MyBase.Orientation = If(value = TrackBarOrientation.Vertical, System.Windows.Forms.Orientation.Vertical, System.Windows.Forms.Orientation.Horizontal)
            End Set
        End Property
    End Class

    ''' <summary>A panel painted solid or as a vertical gradient of its BackColor, with chosen borders.</summary>
    Public Class Panel
        Inherits System.Windows.Forms.Panel

        Public Enum PanelBackgroundStyle
            Solid
            Gradient
        End Enum

        Public Property BackgroundStyle As PanelBackgroundStyle
        Public Property BorderTop As Boolean
        Public Property BorderBottom As Boolean
        Public Property BorderLeft As Boolean
        Public Property BorderRight As Boolean
        Public Property Highlight As Boolean

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
        End Sub

        Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
            If BackgroundStyle = PanelBackgroundStyle.Gradient AndAlso Width > 0 AndAlso Height > 0 Then
                Using brush As New Drawing2D.LinearGradientBrush(ClientRectangle, ControlPaint.Light(BackColor), BackColor, 90.0F)
                    e.Graphics.FillRectangle(brush, ClientRectangle)
                End Using
            Else
                MyBase.OnPaintBackground(e)
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim r = New Rectangle(0, 0, Width - 1, Height - 1)
            Using pen As New Pen(ControlPaint.Dark(BackColor))
                If BorderTop Then e.Graphics.DrawLine(pen, r.Left, r.Top, r.Right, r.Top)
                If BorderBottom Then e.Graphics.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom)
                If BorderLeft Then e.Graphics.DrawLine(pen, r.Left, r.Top, r.Left, r.Bottom)
                If BorderRight Then e.Graphics.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom)
            End Using
        End Sub
    End Class

    Public Class TableLayoutPanel
        Inherits System.Windows.Forms.TableLayoutPanel
    End Class

    Public Class FlowLayoutPanel
        Inherits System.Windows.Forms.FlowLayoutPanel
    End Class

    Public Class PictureBox
        Inherits System.Windows.Forms.PictureBox
    End Class

    Public Class TabControl
        Inherits System.Windows.Forms.TabControl
        Public Property TabChangeLock As Boolean
        Public Property TextAlign As StringAlignment
    End Class

    Public Class TabPage
        Inherits System.Windows.Forms.TabPage
        Public Property Identifier As String
        Public Property TxtIdentifier As String
        Public Property Prefix As String
        Public Property Suffix As String
    End Class

    ''' <summary>A column description for an extended list view.</summary>
    Public Class ListViewExColumn
        Inherits Control
        Public Property ColumnWidth As Integer
        Public Property HeaderWidth As Integer
        Public Property ListView As ListView
    End Class

    ''' <summary>Scrolls a page that is taller than its parent: the page is moved up by Value and
    ''' stretched so that its bottom stays at the parent's.</summary>
    Public Class ScrollBar
        Inherits VScrollBar
        Private WithEvents scrolled As Control

        Public Property Control As Control
            Get
                Return scrolled
            End Get
            Set(value As Control)
                scrolled = value
                UpdateRange()
            End Set
        End Property

        Private Sub UpdateRange() Handles scrolled.Layout, scrolled.VisibleChanged
            If scrolled?.Parent Is Nothing Then Return
            Dim content = scrolled.Controls.Cast(Of Control)().Where(Function(c) c.Visible).Sum(Function(c) c.Height)
            Dim view = scrolled.Parent.ClientSize.Height
            LargeChange = Math.Max(1, view)
            Maximum = Math.Max(0, content)
            Enabled = content > view
            If Value > Math.Max(0, content - view) Then Value = Math.Max(0, content - view)
        End Sub

        Protected Overrides Sub OnValueChanged(e As EventArgs)
            MyBase.OnValueChanged(e)
            If scrolled?.Parent IsNot Nothing Then
                scrolled.SetBounds(0, -Value, scrolled.Parent.ClientSize.Width, scrolled.Parent.ClientSize.Height + Value)
            End If
        End Sub
    End Class

End Namespace
