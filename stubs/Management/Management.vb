' Stands in for System.Management (WMI), whose Mono build throws "not implemented": the classes
' Win32_Share, Win32_Processor, Win32_NetworkAdapter and Win32_LogicalDisk with the members the
' parts call. Shares are kept where Windows keeps them, as REG_MULTI_SZ values ("Path=<folder>",
' "Type=0", ...) under HKLM\SYSTEM\CurrentControlSet\Services\LanmanServer\Shares; the other
' classes read this machine (/proc/cpuinfo, /sys/class/net, /etc/machine-id).
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Namespace Global.System.Management

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PropertyData
        Private owner As ManagementBaseObject
        Private name As String

        Friend Sub New(ByVal owner As ManagementBaseObject, ByVal name As String)
            Me.owner = owner
            Me.name = name
        End Sub

        Public Property Value As Object
            Get
                Return owner(name)
            End Get
            Set(ByVal v As Object)
                owner(name) = v
            End Set
        End Property
    End Class

    Public Class PropertyDataCollection
        Private owner As ManagementBaseObject

        Friend Sub New(ByVal owner As ManagementBaseObject)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' In System.Management, indexing with an unknown property name throws ManagementException
        ''' right away. In this stub a PropertyData is always returned and the error comes only when
        ''' Value is read.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal name As String) As PropertyData
            Get
                Return New PropertyData(owner, name)
            End Get
        End Property
    End Class

    Public Class ManagementBaseObject
        Friend values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Friend class_name As String

        Default Public Property Item(ByVal name As String) As Object
            Get
                Load()
                If Not values.ContainsKey(name) Then Throw New ManagementException("Not found")
                Return values(name)
            End Get
            Set(ByVal value As Object)
                values(name) = value
            End Set
        End Property

        Public ReadOnly Property Properties As PropertyDataCollection
            Get
                Return New PropertyDataCollection(Me)
            End Get
        End Property

        Public Function GetPropertyValue(ByVal name As String) As Object
            Return Item(name)
        End Function

        Friend Overridable Sub Load()
        End Sub
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject

        Private path As String

        Friend Sub New()
        End Sub

        ' A path such as Win32_LogicalDisk.DeviceID="C:"; its values are read on first use.
        Public Sub New(ByVal path As String)
            Me.path = path
        End Sub

        Friend Overrides Sub Load()
            If path Is Nothing Then Exit Sub
            Dim m As Match = Regex.Match(path, "^(\w+)\.(\w+)=""?([^""]*)""?$")
            Dim p As String = path
            path = Nothing
            If m.Success Then
                For Each o As ManagementObject In Wmi.Instances(m.Groups(1).Value)
                    If String.Equals(o(m.Groups(2).Value).ToString, m.Groups(3).Value, StringComparison.OrdinalIgnoreCase) Then
                        values = o.values
                        class_name = o.class_name
                        Exit Sub
                    End If
                Next
            End If
            Throw New ManagementException("Not found: " & p)
        End Sub

        Public Function InvokeMethod(ByVal methodName As String, ByVal inParameters As ManagementBaseObject, ByVal options As Object) As ManagementBaseObject
            Load()
            Dim result As New ManagementBaseObject
            ' Only Win32_Share.Delete is carried out in this stub. Methods of other WMI classes,
            ' which WMI runs, throw here.
            If class_name = "Win32_Share" And methodName = "Delete" Then
                result("ReturnValue") = Wmi.DeleteShare(values("Name"))
                Return result
            End If
            Throw New ManagementException("Invalid method " & methodName)
        End Function
    End Class

    Public Class ManagementObjectCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of ManagementObject)

        Friend Sub New(ByVal list As IList(Of ManagementObject))
            MyBase.New(list)
        End Sub
    End Class

    Public Class ManagementClass
        Private class_name As String

        Public Sub New(ByVal path As String)
            class_name = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(Wmi.Instances(class_name))
        End Function

        Public Function GetMethodParameters(ByVal methodName As String) As ManagementBaseObject
            If class_name <> "Win32_Share" Or methodName <> "Create" Then Throw New ManagementException("Invalid method " & methodName)
            Return New ManagementBaseObject
        End Function

        Public Function InvokeMethod(ByVal methodName As String, ByVal inParameters As ManagementBaseObject, ByVal options As Object) As ManagementBaseObject
            GetMethodParameters(methodName)
            Dim result As New ManagementBaseObject
            ' Only Win32_Share.Create is carried out. Its MaximumAllowed, Description and Access
            ' arguments, which WMI honours, are ignored in this stub.
            result("ReturnValue") = Wmi.CreateShare(inParameters("Name"), inParameters("Path"), inParameters("Type"))
            Return result
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private query As String

        Public Sub New(ByVal queryString As String)
            query = queryString
        End Sub

        ' SELECT * FROM <class> [WHERE <prop> = 'x' AND <prop> != 'y' ...]
        Public Function [Get]() As ManagementObjectCollection
            ' Only SELECT * with AND-joined =, != or <> string tests is understood. Other WQL that
            ' WMI accepts, such as property lists, OR or LIKE, throws here.
            Dim m As Match = Regex.Match(query, "^\s*select\s+\*\s+from\s+(\w+)(\s+where\s+(.*))?$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ManagementException("Invalid query")
            Dim found As New List(Of ManagementObject)
            For Each o As ManagementObject In Wmi.Instances(m.Groups(1).Value)
                Dim keep As Boolean = True
                If m.Groups(3).Success Then
                    For Each c As String In Regex.Split(m.Groups(3).Value, "\s+and\s+", RegexOptions.IgnoreCase)
                        Dim t As Match = Regex.Match(c, "^\s*(\w+)\s*(!=|<>|=)\s*'([^']*)'\s*$")
                        If Not t.Success Then Throw New ManagementException("Invalid query")
                        Dim v As String = If(o.values.ContainsKey(t.Groups(1).Value), o.values(t.Groups(1).Value) & "", "")
                        If String.Equals(v, t.Groups(3).Value, StringComparison.OrdinalIgnoreCase) = (t.Groups(2).Value = "=") Then Continue For
                        keep = False
                    Next
                End If
                If keep Then found.Add(o)
            Next
            Return New ManagementObjectCollection(found)
        End Function
    End Class

    ' The instances of each class, read afresh on every call.
    Friend NotInheritable Class Wmi

        Private Const SharesKey As String = "SYSTEM\CurrentControlSet\Services\LanmanServer\Shares"

        ' CPUID leaf 1 EDX bits in /proc/cpuinfo flag names, bit 0 first ("" = reserved).
        Private Shared ReadOnly EdxFlags As String() = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov",
            "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}

        Private Shared Function NewObject(ByVal class_name As String) As ManagementObject
            Dim o As New ManagementObject
            o.class_name = class_name
            Return o
        End Function

        Shared Function Instances(ByVal class_name As String) As List(Of ManagementObject)
            Dim list As New List(Of ManagementObject)
            ' A class not listed below gives an empty list in this stub, whereas WMI rejects an
            ' unknown class with a ManagementException.
            Select Case class_name.ToLower
                Case "win32_share"
                    Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(SharesKey)
                    If key Is Nothing Then Return list
                    For Each name As String In key.GetValueNames
                        Dim o As ManagementObject = NewObject("Win32_Share")
                        o("Name") = name
                        For Each line As String In CType(key.GetValue(name), String())
                            Dim i As Integer = line.IndexOf("=")
                            If i > 0 Then o(line.Substring(0, i)) = line.Substring(i + 1)
                        Next
                        o("Type") = CUInt(Val(o.values("Type")))
                        list.Add(o)
                    Next
                    key.Close()
                Case "win32_processor"
                    ' ProcessorId as Windows builds it: CPUID(1) EDX then EAX, 16 hex digits.
                    Dim info As New Dictionary(Of String, String)
                    For Each line As String In File.ReadAllLines("/proc/cpuinfo")
                        Dim i As Integer = line.IndexOf(":")
                        If line.Trim = "" Then Exit For
                        If i > 0 Then info(line.Substring(0, i).Trim) = line.Substring(i + 1).Trim
                    Next
                    Dim flags As String() = If(info.ContainsKey("flags"), info("flags").Split(" "c), New String() {})
                    Dim edx As UInteger = 0
                    For b As Integer = 0 To 31
                        If EdxFlags(b) <> "" AndAlso Array.IndexOf(flags, EdxFlags(b)) >= 0 Then edx = edx Or (1UI << b)
                    Next
                    Dim family As Integer = CInt(Val(If(info.ContainsKey("cpu family"), info("cpu family"), "0")))
                    Dim model As Integer = CInt(Val(If(info.ContainsKey("model"), info("model"), "0")))
                    Dim stepping As Integer = CInt(Val(If(info.ContainsKey("stepping"), info("stepping"), "0")))
                    Dim eax As UInteger = CUInt(stepping And 15) Or CUInt((model And 15) << 4) Or CUInt((model >> 4) << 16)
                    If family >= 15 Then eax = eax Or (15UI << 8) Or CUInt((family - 15) << 20) Else eax = eax Or CUInt(family << 8)
                    Dim o As ManagementObject = NewObject("Win32_Processor")
                    ' A single processor instance is returned, whereas Windows lists one per
                    ' processor.
                    o("DeviceID") = "CPU0"
                    o("ProcessorId") = edx.ToString("X8") & eax.ToString("X8")
                    list.Add(o)
                Case "win32_networkadapter"
                    ' Each interface with a hardware address; AdapterTypeID 0 is Ethernet (ARP type 1).
                    If Directory.Exists("/sys/class/net") Then
                        Dim names As String() = Directory.GetDirectories("/sys/class/net")
                        Array.Sort(names)
                        For Each dir As String In names
                            If Not File.Exists(dir & "/address") Then Continue For
                            Dim mac As String = File.ReadAllText(dir & "/address").Trim.ToUpper
                            ' Interfaces with no hardware address are left out here, while Windows
                            ' also lists adapters whose MACAddress is null.
                            If mac = "" Or mac = "00:00:00:00:00:00" Then Continue For
                            Dim o As ManagementObject = NewObject("Win32_NetworkAdapter")
                            o("Name") = Path.GetFileName(dir)
                            o("MACAddress") = mac
                            ' AdapterTypeID is the string "0" or "" in this stub, where WMI gives
                            ' a UInt16 value or null.
                            o("AdapterTypeID") = If(File.ReadAllText(dir & "/type").Trim = "1", "0", "")
                            o("Manufacturer") = If(File.Exists(dir & "/device/vendor"), File.ReadAllText(dir & "/device/vendor").Trim, "")
                            list.Add(o)
                        Next
                    End If
                Case "win32_logicaldisk"
                    ' The root file system stands as drive C:; its serial is taken from the machine id.
                    Dim o As ManagementObject = NewObject("Win32_LogicalDisk")
                    ' Only one disk is listed, whereas Windows lists every logical drive.
                    o("DeviceID") = "C:"
                    o("VolumeSerialNumber") = File.ReadAllText("/etc/machine-id").Trim.Substring(0, 8).ToUpper
                    list.Add(o)
            End Select
            Return list
        End Function

        ' Win32_Share.Create return codes: 0 done, 22 the share name exists, 24 no such folder.
        Shared Function CreateShare(ByVal name As String, ByVal folder As String, ByVal type As Object) As UInteger
            Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey(SharesKey)
            Try
                If key.GetValue(name) IsNot Nothing Then Return 22
                If Not Directory.Exists(folder) Then Return 24
                key.SetValue(name, New String() {"CSCFlags=0", "MaxUses=4294967295", "Path=" & folder, "Permissions=0", "Remark=", "Type=" & CUInt(type)}, RegistryValueKind.MultiString)
                Return 0
            Finally
                key.Close()
            End Try
        End Function

        ' Win32_Share.Delete return codes: 0 done, 25 no such share.
        Shared Function DeleteShare(ByVal name As String) As UInteger
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(SharesKey, True)
            If key Is Nothing OrElse key.GetValue(name) Is Nothing Then Return 25
            key.DeleteValue(name)
            key.Close()
            Return 0
        End Function

    End Class

End Namespace
