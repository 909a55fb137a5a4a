' Stands in for Microsoft.PointOfService (POS for .NET): one receipt printer, one cash drawer and
' one line display. What is printed or displayed, and each drawer kick, is appended to a text file
' per device in the folder named by the environment variable POS_STUB_DIR (default /tmp/pos-stub).
Imports System.Collections.Generic
Imports System.IO

Namespace Global.Microsoft.PointOfService

    Public Enum PrinterStation
        None = 0
        Journal = 1
        Receipt = 2
        Slip = 4
    End Enum

    Public Enum DisplayTextMode
        Normal = 0
        Blink = 1
        Reverse = 2
        BlinkReverse = 3
    End Enum

    Public Class PosControlException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class DeviceInfo
        Public ReadOnly Property Type As String
        Public ReadOnly Property ManufacturerName As String
        Public ReadOnly Property Description As String
        Public ReadOnly Property HardwarePath As String
        Public ReadOnly Property LogicalNames As String() = New String() {}

        Friend Sub New(ByVal type As String, ByVal description As String, ByVal file_name As String)
            Me.Type = type
            ManufacturerName = "POS Stand-in"
            Me.Description = description
            HardwarePath = Path.Combine(PosCommon.OutputFolder(), file_name)
        End Sub
    End Class

    Public Class DeviceCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of DeviceInfo)

        Friend Sub New(ByVal list As IList(Of DeviceInfo))
            MyBase.New(list)
        End Sub
    End Class

    Public Class PosExplorer

        Public Function GetDevices() As DeviceCollection
            Return New DeviceCollection(New DeviceInfo() {
                New DeviceInfo("PosPrinter", "Receipt Printer", "printer.txt"),
                New DeviceInfo("CashDrawer", "Cash Drawer", "drawer.txt"),
                New DeviceInfo("LineDisplay", "Line Display", "display.txt")})
        End Function

        ' The default device of that type: the stand-in has one of each.
        Public Function GetDevice(ByVal type As String) As DeviceInfo
            For Each d As DeviceInfo In GetDevices()
                If d.Type = type Then Return d
            Next
            Return Nothing
        End Function

        Public Function CreateInstance(ByVal device As DeviceInfo) As PosCommon
            If device Is Nothing Then Throw New ArgumentNullException("device")
            Select Case device.Type
                Case "PosPrinter" : Return New PosPrinter(device)
                Case "CashDrawer" : Return New CashDrawer(device)
                Case Else : Return New LineDisplay(device)
            End Select
        End Function

    End Class

    Public MustInherit Class PosCommon

        Protected info As DeviceInfo
        Private opened As Boolean
        Private claimed As Boolean
        Private enabled As Boolean

        Friend Shared Function OutputFolder() As String
            Dim dir As String = Environment.GetEnvironmentVariable("POS_STUB_DIR")
            If String.IsNullOrEmpty(dir) Then dir = "/tmp/pos-stub"
            Return dir
        End Function

        Protected Sub New(ByVal info As DeviceInfo)
            Me.info = info
        End Sub

        Public ReadOnly Property DeviceName As String
            Get
                Return info.ManufacturerName & " " & info.Description
            End Get
        End Property

        Public ReadOnly Property DeviceDescription As String
            Get
                Return info.Description & " at " & info.HardwarePath
            End Get
        End Property

        Public ReadOnly Property ServiceObjectVersion As Version
            Get
                ' Fixed at 1.14.0 in this stub; in POS for .NET the version comes from the
                ' installed service object.
                Return New Version(1, 14, 0)
            End Get
        End Property

        Public Sub Open()
            If opened Then Throw New PosControlException("The device is already open.")
            Directory.CreateDirectory(OutputFolder())
            opened = True
        End Sub

        ''' <summary>
        ''' The timeout is ignored and the claim always succeeds once the device is open, unlike POS
        ''' for .NET, where another holder of the claim makes Claim wait up to the timeout and then
        ''' fail.
        ''' </summary>
        Public Sub Claim(ByVal timeout As Integer)
            If Not opened Then Throw New PosControlException("The device is not open.")
            claimed = True
        End Sub

        Public Property DeviceEnabled As Boolean
            Get
                Return enabled
            End Get
            Set(ByVal value As Boolean)
                If Not claimed Then Throw New PosControlException("The device is not claimed.")
                enabled = value
            End Set
        End Property

        Public Sub Close()
            enabled = False
            claimed = False
            opened = False
        End Sub

        Protected Sub Write(ByVal text As String)
            If Not enabled Then Throw New PosControlException("The device is not enabled.")
            File.AppendAllText(info.HardwarePath, text)
        End Sub

    End Class

    Public Class PosPrinter
        Inherits PosCommon

        Friend Sub New(ByVal info As DeviceInfo)
            MyBase.New(info)
        End Sub

        ''' <summary>
        ''' The station is ignored, so journal, receipt and slip output all go to the one printer
        ''' file in this stub.
        ''' </summary>
        Public Sub PrintNormal(ByVal station As PrinterStation, ByVal data As String)
            Write(data)
        End Sub

        Public Sub CutPaper(ByVal percentage As Integer)
            Write(vbLf & "--- cut " & percentage & "% ---" & vbLf)
        End Sub

    End Class

    Public Class CashDrawer
        Inherits PosCommon

        Private open_reported As Boolean

        Friend Sub New(ByVal info As DeviceInfo)
            MyBase.New(info)
        End Sub

        Public Sub OpenDrawer()
            Write("drawer opened " & Now.ToString("s") & vbLf)
            open_reported = True
        End Sub

        ' An opened drawer reports open once, and closed from then on.
        Public ReadOnly Property DrawerOpened As Boolean
            Get
                ' Here the value comes only from the last OpenDrawer and is read once, not from
                ' the drawer's state as in POS for .NET.
                DrawerOpened = open_reported
                open_reported = False
            End Get
        End Property

    End Class

    Public Class LineDisplay
        Inherits PosCommon

        Friend Sub New(ByVal info As DeviceInfo)
            MyBase.New(info)
        End Sub

        Public Sub DisplayTextAt(ByVal row As Integer, ByVal column As Integer, ByVal data As String, ByVal attribute As DisplayTextMode)
            Write(row & "," & column & ": " & data & vbLf)
        End Sub

        Public Sub DisplayText(ByVal data As String, ByVal attribute As DisplayTextMode)
            Write(data & vbLf)
        End Sub

        Public Sub ClearText()
            Write("(clear)" & vbLf)
        End Sub

    End Class

End Namespace
