' Stand-in for the maker's instrument library (Renriren.Device): simulated Sprint-family
' instruments. Each keeps its own memory (the configuration as stored on the unit, key=value)
' apart from the Configuration object that the pages edit. Their starting memory comes from
' instruments.txt beside this assembly.
Imports System.ComponentModel
Imports System.IO

Namespace Renriren.Device

    Public Enum DeviceType
        Sprint
        SprintEx
        SprintPro
        SPRINT_V
    End Enum

    Public Enum SensorType
        Unknown = 0
        O2
        CO
        CO2
        NO
    End Enum

    Public Enum FeatureType
        Configuration
    End Enum

    ''' <summary>Registers the calling application with the instrument library.</summary>
    Public Class HandShakeObject
        Public ReadOnly Property Token As String

        Public Sub New(token As String)
            Me.Token = token
        End Sub
    End Class

    Public Class AppGlobals
        ''' <summary>Calibration due dates are held on the unit as days since 1 January 2000.</summary>
        Public Shared Function CalcDate(days As Integer) As Date
            Return New Date(2000, 1, 1).AddDays(days)
        End Function

        ' The application's globals, reached through this class as well as through AppGlobalsModule.
        Public Shared ReadOnly Property AppSettings As Renriren.Controls.Settings
            Get
                Return Renriren.Controls.AppGlobalsModule.AppSettings
            End Get
        End Property

        Public Shared ReadOnly Property Menubar As Renriren.Controls.Menubar
            Get
                Return Renriren.Controls.AppGlobalsModule.Menubar
            End Get
        End Property

        Public Shared Function LoadStr(id As String) As String
            Return Renriren.Controls.AppGlobalsModule.LoadStr(id)
        End Function

        Public Shared Sub OutMsg(message As String, display As Boolean)
            Renriren.Controls.AppGlobalsModule.OutMsg(message, display)
        End Sub

        Public Shared Function RenrirenMessageBox(text As String, caption As String, buttons As MessageBoxButtons, image As Image, showCheckBox As Boolean, checkBoxSetting As String) As DialogResult
            Return Renriren.Controls.AppGlobalsModule.RenrirenMessageBox(text, caption, buttons, image, showCheckBox, checkBoxSetting)
        End Function

        Public Shared Sub SendSupportLogEmail(abnormalClose As Boolean)
            Renriren.Controls.AppGlobalsModule.SendSupportLogEmail(abnormalClose)
        End Sub
    End Class

    Public Class Device
        ''' <summary>The unit's own memory: what a read returns and a write changes.</summary>
        Public ReadOnly Memory As Dictionary(Of String, String)

        Public Property Type As DeviceType
        Public Property Identifier As String
        Public Property Serial As String
        Public Property Version As String
        Public Property VersionNumber As Integer
        Public Property CalibrationDue As Integer
        Public Property DeviceRegioncode As Integer
        Public Property DeviceFuelRegion As Integer
        Public Property IsVirtual As Boolean
        Public Property SupervisorPassword As String
        Public Property Configuration As Sprint.ConfigurationData
        Public Property GasDBComms As GasDBComms

        Public Sub New(memory As Dictionary(Of String, String))
            Me.Memory = memory
            ReadDeviceCfg()
        End Sub

        ''' <summary>Refreshes identity and the supervisor password from the unit's memory.</summary>
        Public Overridable Sub ReadDeviceCfg()
            Type = CType([Enum].Parse(GetType(DeviceType), Memory("Type")), DeviceType)
            Identifier = Memory("Identifier")
            Serial = Memory("Serial")
            Version = Memory("Version")
            VersionNumber = CInt(Memory("VersionNumber"))
            CalibrationDue = CInt(Memory("CalibrationDue"))
            DeviceRegioncode = CInt(Memory("Region"))
            DeviceFuelRegion = CInt(Memory("FuelRegion"))
            IsVirtual = CBool(Memory("Virtual"))
            SupervisorPassword = Memory("SupervisorPassword")
        End Sub

        Protected Function Sensor(slot As Integer) As SensorType
            Return CType([Enum].Parse(GetType(SensorType), Memory("Sensor" & slot)), SensorType)
        End Function

        ''' <summary>State 1 of the configuration process checks that memory holds what was written.</summary>
        Public Function SetProcessState(feature As FeatureType, state As Integer) As Boolean
            Return feature = FeatureType.Configuration AndAlso state = 1 AndAlso Configuration.Verify()
        End Function

        Public Overrides Function ToString() As String
            Return Identifier & "  " & Serial & If(IsVirtual, "  (file)", "")
        End Function
    End Class

    Partial Public Class Sprint
        Inherits Device

        Public Sub New(memory As Dictionary(Of String, String))
            MyBase.New(memory)
            Configuration = New ConfigurationData(Me)
            GasDBComms = New SprintVDatabaseComms()
        End Sub

        Public ReadOnly Property SprintConfiguration As ConfigurationData
            Get
                Return Configuration
            End Get
        End Property

        Public ReadOnly Property RegionCode As Integer
            Get
                Return DeviceRegioncode
            End Get
        End Property

        Public ReadOnly Property Sensor1Type As SensorType
            Get
                Return Sensor(1)
            End Get
        End Property

        Public ReadOnly Property Sensor2Type As SensorType
            Get
                Return Sensor(2)
            End Get
        End Property

        Public ReadOnly Property Sensor3Type As SensorType
            Get
                Return Sensor(3)
            End Get
        End Property
    End Class

    Partial Public Class SprintProDevice
        Inherits Sprint

        Public Sub New(memory As Dictionary(Of String, String))
            MyBase.New(memory)
            Configuration = New SprintProConfigurationData(Me)
            GasDBComms = New SprintProDatabaseComms()
        End Sub

        Public ReadOnly Property SproConfiguration As SprintProConfigurationData
            Get
                Return CType(Configuration, SprintProConfigurationData)
            End Get
        End Property

        Public ReadOnly Property ProductType As String
            Get
                Return Memory("ProductType")
            End Get
        End Property

        Public ReadOnly Property Sensor4Type As SensorType
            Get
                Return Sensor(4)
            End Get
        End Property
    End Class

    ''' <summary>The instruments that a scan finds, read once from instruments.txt.</summary>
    Public Module Instruments
        Private found As List(Of Device)

        Public Function Scan() As List(Of Device)
            If found Is Nothing Then
                found = New List(Of Device)
                For Each block In DataFile.Blocks("instruments.txt")
                    If block("Type") = "SprintPro" Then
                        found.Add(New SprintProDevice(block))
                    Else
                        found.Add(New Sprint(block))
                    End If
                Next
            End If
            Return New List(Of Device)(found)
        End Function
    End Module

    ''' <summary>Reads the stand-in's data files, which lie beside this assembly.</summary>
    Public Module DataFile
        Private ReadOnly cache As New Dictionary(Of String, String())

        ''' <summary>The file's data lines, read once.</summary>
        Public Function Lines(name As String) As IEnumerable(Of String)
            SyncLock cache
                If Not cache.ContainsKey(name) Then
                    ' CodeBase, not Location: a test runner may run a shadow copy of this assembly.
                    Dim path = IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(DataFile).Assembly.CodeBase).LocalPath), name)
                    cache(name) = File.ReadAllLines(path).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).ToArray()
                End If
                Return cache(name)
            End SyncLock
        End Function

        ''' <summary>key=value lines, one block per "[name]" heading.</summary>
        Public Function Blocks(name As String) As List(Of Dictionary(Of String, String))
            Dim result As New List(Of Dictionary(Of String, String))
            For Each line In Lines(name)
                If line.StartsWith("[") Then
                    result.Add(New Dictionary(Of String, String))
                Else
                    Dim pos = line.IndexOf("="c)
                    result(result.Count - 1)(line.Substring(0, pos).Trim()) = line.Substring(pos + 1).Trim()
                End If
            Next
            Return result
        End Function
    End Module

End Namespace
