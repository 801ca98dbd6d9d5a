' Stand-in for the maker's desktop framework (Renriren.Controls): the application's globals —
' settings kept in a file, strings by identifier, the colour theme, the log, the message box, the
' support-log e-mail (a stand-in for mail: it leaves the message in an outbox folder) and licensing.
Imports System.IO

Namespace Renriren.Controls

    Public Module AppGlobalsModule
        Public ReadOnly AppLicenseManager As New LicenseManager
        Public ReadOnly ActiveColourTheme As New ColourTheme
        Public MainForm As frmMain
        Public Menubar As Menubar
        Private _settings As Settings
        Private strings As Dictionary(Of String, String)

        ''' <summary>Holds the settings file, the log and the outbox; RENRIREN_DATA points it elsewhere.</summary>
        Public ReadOnly Property DataFolder As String
            Get
                Dim folder = Environment.GetEnvironmentVariable("RENRIREN_DATA")
                If String.IsNullOrEmpty(folder) Then
                    folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Renriren", Application.ProductName)
                End If
                Directory.CreateDirectory(folder)
                Return folder
            End Get
        End Property

        Public ReadOnly Property AppSettings As Settings
            Get
                If _settings Is Nothing Then _settings = New Settings(Path.Combine(DataFolder, "settings.ini"))
                Return _settings
            End Get
        End Property

        Public ReadOnly Property LogFile As String
            Get
                Return Path.Combine(DataFolder, "log.txt")
            End Get
        End Property

        ''' <summary>The text of a string identifier from strings.txt; an unknown one comes back as itself.</summary>
        Public Function LoadStr(id As String) As String
            If strings Is Nothing Then
                strings = Global.Renriren.Device.DataFile.Lines("strings.txt").ToDictionary(
                    Function(l) l.Substring(0, l.IndexOf("="c)), Function(l) l.Substring(l.IndexOf("="c) + 1))
            End If
            Dim text As String = Nothing
            Return If(id IsNot Nothing AndAlso strings.TryGetValue(id, text), text, id)
        End Function

        Public Sub LoadStr(ctl As Control, id As String, prefix As String, suffix As String)
            ctl.Text = prefix & LoadStr(id) & suffix
        End Sub

        Public Sub OutMsg(message As String, display As Boolean)
            File.AppendAllText(LogFile, Date.Now.ToString("yyyy-MM-dd HH:mm:ss ") & message & Environment.NewLine)
            If display Then RenrirenMessageBox(message, "DEFAULT", MessageBoxButtons.OK, Nothing, False, "")
        End Sub

        Public Sub SendSupportLogEmail(abnormalClose As Boolean)
            Dim outbox = Path.Combine(DataFolder, "outbox")
            Directory.CreateDirectory(outbox)
            Dim subject = Application.ProductName & " support log" & If(abnormalClose, " (closed abnormally)", "")
            Dim log = If(File.Exists(LogFile), File.ReadAllText(LogFile), "")
            File.WriteAllText(Path.Combine(outbox, "support-" & Date.Now.ToString("yyyyMMdd-HHmmss-fff") & ".eml"),
                              "Subject: " & subject & Environment.NewLine & Environment.NewLine & log)
        End Sub

        ''' <summary>Caption "DEFAULT" shows the product name. The project never asks for the
        ''' don't-show-again check box (showCheckBox, checkBoxSetting), so none is drawn.</summary>
        Public Function RenrirenMessageBox(text As String, caption As String, buttons As MessageBoxButtons, image As Image,
                                           showCheckBox As Boolean, checkBoxSetting As String) As DialogResult
            If caption.ToUpperInvariant() = "DEFAULT" Then caption = Application.ProductName
            Using box As New MessageDialog(text, caption, buttons, image)
                Return box.ShowDialog()
            End Using
        End Function

        ''' <summary>A darkened copy of an image, for the dialogs' title bar.</summary>
        Public Function DarkImage(source As Image) As Image
            Dim result As New Bitmap(source.Width, source.Height)
            Dim matrix As New Imaging.ColorMatrix With {.Matrix00 = 0.4F, .Matrix11 = 0.4F, .Matrix22 = 0.4F}
            Using g = Graphics.FromImage(result), attributes As New Imaging.ImageAttributes()
                attributes.SetColorMatrix(matrix)
                g.DrawImage(source, New Rectangle(0, 0, source.Width, source.Height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel, attributes)
            End Using
            Return result
        End Function
    End Module

    Public Class ColourTheme
        Public Property Primary As Color = Color.FromArgb(0, 51, 102)
        Public Property Secondary As Color = Color.FromArgb(0, 94, 158)
    End Class

    ''' <summary>Settings kept in an ini file, written on SaveSettings and SaveSetting.</summary>
    Public Class Settings
        Public ReadOnly FilePath As String
        Private ReadOnly values As New Dictionary(Of String, String)

        Public Sub New(file As String)
            FilePath = file
            Dim section = ""
            If IO.File.Exists(file) Then
                For Each line In IO.File.ReadAllLines(file)
                    If line.StartsWith("[") Then
                        section = line.Trim("["c, "]"c)
                    ElseIf line.Contains("=") Then
                        values(section & "/" & line.Substring(0, line.IndexOf("="c))) = line.Substring(line.IndexOf("="c) + 1)
                    End If
                Next
            End If
        End Sub

        Private Property Value(key As String) As String
            Get
                Dim text As String = Nothing
                Return If(values.TryGetValue("Settings/" & key, text), text, "")
            End Get
            Set(text As String)
                values("Settings/" & key) = text
            End Set
        End Property

        Public Property LicenseKey As String
            Get
                Return Value("LicenseKey")
            End Get
            Set(key As String)
                Value("LicenseKey") = key
            End Set
        End Property

        Public Property SelectTerritory As String
            Get
                Return Value("SelectTerritory")
            End Get
            Set(territory As String)
                Value("SelectTerritory") = territory
            End Set
        End Property

        Public Sub SaveSetting(section As String, key As String, text As String)
            values(section & "/" & key) = text
            SaveSettings()
        End Sub

        Public Sub SaveSettings()
            Dim lines As New List(Of String)
            For Each group In values.GroupBy(Function(p) p.Key.Substring(0, p.Key.IndexOf("/"c)))
                lines.Add("[" & group.Key & "]")
                lines.AddRange(group.Select(Function(p) p.Key.Substring(p.Key.IndexOf("/"c) + 1) & "=" & p.Value))
            Next
            IO.File.WriteAllLines(FilePath, lines)
        End Sub
    End Class

    ''' <summary>The licence check. The stand-in can validate no key, so it grants no licence type.</summary>
    Public Class LicenseManager
        Public Enum LicenseType
            None
            Normal
            Department
            SproPro
        End Enum

        Public Enum LicenseAction
            None
            Normal
            Disable
        End Enum

        Public Enum CompanyType
            Renriren
            RenrirenUSA
        End Enum

        Public ReadOnly Property Type As LicenseType = LicenseType.None
        Public ReadOnly Property Company As CompanyType = CompanyType.Renriren

        ''' <summary>No key, of any form, grants a licence type here: Type stays None.</summary>
        Public Sub DecodeKey(key As String)
            OutMsg("Licence key not recognised; no licence granted.", False)
        End Sub

        ''' <summary>Applies each held control's LicenseAction where its LicenseType is not granted.</summary>
        Public Sub Apply(container As Control)
            For Each ctl As Control In container.Controls
                Dim licensed = TryCast(ctl, ILicensed)
                If licensed IsNot Nothing AndAlso licensed.LicenseType <> LicenseType.None AndAlso licensed.LicenseType <> Type Then
                    If licensed.LicenseAction = LicenseAction.Disable Then ctl.Enabled = False
                End If
                Apply(ctl)
            Next
        End Sub
    End Class

    Public Interface ILicensed
        Property LicenseType As LicenseManager.LicenseType
        Property LicenseAction As LicenseManager.LicenseAction
    End Interface

End Namespace
