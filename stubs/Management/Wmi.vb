' Stand-in for the Windows Management Instrumentation service (System.Management), which this
' machine lacks: only the members that the two programs call. It answers from this machine:
' Win32_OperatingSystem from /etc/os-release and /proc/stat, and the USB storage classes from
' /sys/block and /proc/mounts. A WHERE clause may use =, LIKE 'prefix%', AND, OR and parentheses.
Imports System.Collections.Generic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Public Class SelectQuery
    Friend ReadOnly ClassName As String

    ''' <summary>
    ''' Any string is taken as a class name here, whereas the library's SelectQuery constructor also
    ''' accepts a full SELECT statement.
    ''' </summary>
    Public Sub New(ByVal className As String)
        Me.ClassName = className
    End Sub
End Class

Public Class ManagementObjectSearcher
    Private ReadOnly query As String

    Public Sub New(ByVal query As SelectQuery)
        Me.query = "SELECT * FROM " & query.ClassName
    End Sub

    Public Sub New(ByVal queryString As String)
        query = queryString
    End Sub

    ''' <summary>
    ''' Returns a List instead of the library's ManagementObjectCollection, and the column list
    ''' after SELECT is ignored, so every property of a match stays readable, where the library
    ''' returns only the selected ones.
    ''' </summary>
    Public Function [Get]() As List(Of ManagementObject)
        Dim parts As Match = Regex.Match(query, "^\s*SELECT\s+.+?\s+FROM\s+(\w+)(?:\s+WHERE\s+(.*))?$",
                                         RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Not parts.Success Then Throw New ManagementException("Invalid query")
        Dim found As List(Of ManagementObject) = Machine.Instances(parts.Groups(1).Value)
        If Not parts.Groups(2).Success Then Return found
        Dim where As New Condition(parts.Groups(2).Value)
        Return found.FindAll(Function(item) where.Holds(item))
    End Function
End Class

Public Class ManagementObject
    Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    Friend ReadOnly Related As New Dictionary(Of String, List(Of ManagementObject))(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' The setter is Friend here, while the library's indexer can be set by any caller.
    ''' </summary>
    Default Public Property Item(ByVal propertyName As String) As Object
        Get
            Dim value As Object = Nothing
            If Not properties.TryGetValue(propertyName, value) Then Throw New ManagementException("Not found")
            Return value
        End Get
        Friend Set(ByVal value As Object)
            properties(propertyName) = value
        End Set
    End Property

    ''' <summary>
    ''' Returns only relations that this module filled in, matched on the class name alone, where
    ''' the library asks WMI for the associated instances.
    ''' </summary>
    Public Function GetRelated(ByVal relatedClass As String) As List(Of ManagementObject)
        Dim found As List(Of ManagementObject) = Nothing
        If Related.TryGetValue(relatedClass, found) Then Return found
        Return New List(Of ManagementObject)
    End Function
End Class

Public Class ManagementException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>A WQL WHERE clause, read as: or := and {OR and}; and := term {AND term};
''' term := ( or ) | Property = 'text' | Property LIKE 'text%'.</summary>
Friend Class Condition
    Private ReadOnly tokens As New List(Of String)
    Private position As Integer
    Private ReadOnly test As Func(Of ManagementObject, Boolean)

    Friend Sub New(ByVal text As String)
        For Each token As Match In Regex.Matches(text, "'(?:\\.|[^'\\])*'|[()=]|[^\s()=']+")
            tokens.Add(token.Value)
        Next
        test = ReadOr()
        If position < tokens.Count Then Throw New ManagementException("Invalid query")
    End Sub

    Friend Function Holds(ByVal item As ManagementObject) As Boolean
        Return test(item)
    End Function

    Private Function NextIs(ByVal word As String) As Boolean
        If position < tokens.Count AndAlso String.Equals(tokens(position), word, StringComparison.OrdinalIgnoreCase) Then
            position += 1
            Return True
        End If
        Return False
    End Function

    Private Function Take() As String
        If position >= tokens.Count Then Throw New ManagementException("Invalid query")
        position += 1
        Return tokens(position - 1)
    End Function

    Private Function ReadOr() As Func(Of ManagementObject, Boolean)
        Dim left As Func(Of ManagementObject, Boolean) = ReadAnd()
        While NextIs("OR")
            Dim first As Func(Of ManagementObject, Boolean) = left, second As Func(Of ManagementObject, Boolean) = ReadAnd()
            left = Function(item) first(item) OrElse second(item)
        End While
        Return left
    End Function

    Private Function ReadAnd() As Func(Of ManagementObject, Boolean)
        Dim left As Func(Of ManagementObject, Boolean) = ReadTerm()
        While NextIs("AND")
            Dim first As Func(Of ManagementObject, Boolean) = left, second As Func(Of ManagementObject, Boolean) = ReadTerm()
            left = Function(item) first(item) AndAlso second(item)
        End While
        Return left
    End Function

    Private Function ReadTerm() As Func(Of ManagementObject, Boolean)
        If NextIs("(") Then
            Dim inner As Func(Of ManagementObject, Boolean) = ReadOr()
            If Not NextIs(")") Then Throw New ManagementException("Invalid query")
            Return inner
        End If
        Dim name As String = Take()
        Dim isLike As Boolean = NextIs("LIKE")
        ' Only = and LIKE are read, so other WQL operators such as <> or NOT make the query
        ' invalid here.
        If Not isLike AndAlso Not NextIs("=") Then Throw New ManagementException("Invalid query")
        Dim literal As String = Take()
        If Not literal.StartsWith("'") Then Throw New ManagementException("Invalid query")
        ' WQL doubles a backslash and escapes a quote inside a string.
        Dim wanted As String = Regex.Replace(literal.Substring(1, literal.Length - 2), "\\(.)", "$1")
        Return Function(item)
                   Dim value As String = Convert.ToString(item(name))
                   ' LIKE honours only a trailing %, so a % or _ anywhere else is compared as
                   ' plain text, unlike WQL.
                   If isLike AndAlso wanted.EndsWith("%") Then
                       Return value.StartsWith(wanted.TrimEnd("%"c), StringComparison.OrdinalIgnoreCase)
                   End If
                   Return String.Equals(value, wanted, StringComparison.OrdinalIgnoreCase)
               End Function
    End Function
End Class

''' <summary>The instances of each class, read from this machine at each query.</summary>
Friend Module Machine

    <DllImport("libc", SetLastError:=True)>
    Private Function readlink(ByVal path As String, ByVal buffer As Byte(), ByVal size As IntPtr) As IntPtr
    End Function

    Friend Function Instances(ByVal className As String) As List(Of ManagementObject)
        Select Case className.ToLowerInvariant()
            Case "win32_operatingsystem"
                Return New List(Of ManagementObject) From {OperatingSystem()}
            ' Win32_PnPEntity and Win32_DiskDrive list only USB storage here, not every device or
            ' disk as on Windows.
            Case "win32_pnpentity"
                Return UsbStorage().ConvertAll(Function(device) Pick(device, "DeviceID", "Caption", "Service"))
            Case "win32_diskdrive"
                Return UsbStorage().FindAll(Function(device) device("Service").Equals("disk"))
            Case "win32_cdromdrive"
                Return UsbStorage().FindAll(Function(device) device("Service").Equals("cdrom"))
        End Select
        ' A class this module does not know gives an empty result, where WMI rejects the query
        ' with an Invalid class error.
        Return New List(Of ManagementObject)
    End Function

    ''' <summary>
    ''' Only Caption, ServicePackMajorVersion, LastBootUpTime and InstallDate are set, so reading
    ''' any other Win32_OperatingSystem property throws Not found.
    ''' </summary>
    Private Function OperatingSystem() As ManagementObject
        Dim system As New ManagementObject()
        Dim release As String = File.ReadAllText("/etc/os-release")
        Dim name As Match = Regex.Match(release, "^PRETTY_NAME=""?([^""\n]*)", RegexOptions.Multiline)
        If Not name.Success Then name = Regex.Match(release, "^NAME=""?([^""\n]*)", RegexOptions.Multiline)
        system("Caption") = name.Groups(1).Value
        ' Linux has no service packs, which WMI reports as 0.
        system("ServicePackMajorVersion") = 0
        Dim bootSeconds As Long = CLng(Regex.Match(File.ReadAllText("/proc/stat"), "^btime (\d+)", RegexOptions.Multiline).Groups(1).Value)
        system("LastBootUpTime") = WmiDate(New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(bootSeconds))
        ' The Debian installer leaves its logs; otherwise the machine id is written at installation.
        Dim installed As DateTime = If(Directory.Exists("/var/log/installer"), Directory.GetLastWriteTimeUtc("/var/log/installer"),
                                       If(File.Exists("/etc/machine-id"), File.GetLastWriteTimeUtc("/etc/machine-id"), Directory.GetLastWriteTimeUtc("/")))
        system("InstallDate") = WmiDate(installed)
        Return system
    End Function

    ''' <summary>yyyymmddHHMMSS.ffffff+zzz, local time with its offset from UTC in minutes.</summary>
    Private Function WmiDate(ByVal moment As DateTime) As String
        Dim local As DateTime = moment.ToLocalTime()
        Dim offset As Integer = CInt(TimeZoneInfo.Local.GetUtcOffset(local).TotalMinutes)
        Return local.ToString("yyyyMMddHHmmss.ffffff") & If(offset < 0, "-", "+") & Math.Abs(offset).ToString("000")
    End Function

    Private Function Pick(ByVal device As ManagementObject, ParamArray names As String()) As ManagementObject
        Dim copy As New ManagementObject()
        For Each name As String In names
            copy(name) = device(name)
        Next
        Return copy
    End Function

    ''' <summary>Each USB disk or CD-ROM in /sys/block, as Win32_DiskDrive or Win32_CDRomDrive with
    ''' its partitions and mounted logical disks related to it.</summary>
    Private Function UsbStorage() As List(Of ManagementObject)
        Dim found As New List(Of ManagementObject)
        If Not Directory.Exists("/sys/block") Then Return found
        Dim mounts As String() = If(File.Exists("/proc/mounts"), File.ReadAllLines("/proc/mounts"), New String() {})
        For Each block As String In Directory.GetDirectories("/sys/block")
            Dim real As String = LinkTarget(block)
            If real Is Nothing OrElse Not real.Contains("/usb") OrElse Not Directory.Exists(block & "/device") Then Continue For
            Dim kind As String = ReadSys(block & "/device/type")
            If kind <> "0" AndAlso kind <> "5" Then Continue For
            ' real is .../usbN/N-1/N-1:1.0/hostH/targetH:0:0/H:0:0:L/block/sdX; the USB device folder,
            ' with its serial number, is the nearest one up that has an idVendor.
            Dim scsi As String = Path.GetDirectoryName(Path.GetDirectoryName(real))
            Dim lun As String = Path.GetFileName(scsi).Split(":"c).Last()
            Dim usb As String = scsi
            While usb IsNot Nothing AndAlso Not File.Exists(usb & "/idVendor")
                usb = Path.GetDirectoryName(usb)
            End While
            Dim serial As String = If(usb Is Nothing, "", ReadSys(usb & "/serial"))
            Dim vendor As String = ReadSys(block & "/device/vendor"), model As String = ReadSys(block & "/device/model")
            Dim device As New ManagementObject()
            device("DeviceID") = "USBSTOR\" & If(kind = "0", "DISK", "CDROM") & "&VEN_" & vendor.Replace(" ", "_") &
                "&PROD_" & model.Replace(" ", "_") & "&REV_" & ReadSys(block & "/device/rev").Replace(" ", "_") & "\" & serial & "&" & lun
            device("PNPDeviceID") = device("DeviceID")
            device("Caption") = vendor & " " & model & " USB Device"
            device("Service") = If(kind = "0", "disk", "cdrom")
            device("InterfaceType") = "USB"
            Dim name As String = Path.GetFileName(block)
            device("Drive") = MountPoint(mounts, name)
            Dim partitions As New List(Of ManagementObject)
            For Each part As String In Directory.GetDirectories(block, name & "*")
                Dim partition As New ManagementObject()
                partition("Name") = Path.GetFileName(part)
                Dim mounted As String = MountPoint(mounts, Path.GetFileName(part))
                Dim logical As New List(Of ManagementObject)
                If mounted IsNot Nothing Then
                    Dim disk As New ManagementObject()
                    disk("Name") = mounted
                    logical.Add(disk)
                End If
                partition.Related("Win32_LogicalDisk") = logical
                partitions.Add(partition)
            Next
            device.Related("Win32_DiskPartition") = partitions
            found.Add(device)
        Next
        Return found
    End Function

    Private Function ReadSys(ByVal file As String) As String
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file).Trim(), "")
    End Function

    ''' <summary>Where /dev/name is mounted, with /proc/mounts' octal escapes undone; Nothing if not.</summary>
    Private Function MountPoint(ByVal mounts As String(), ByVal name As String) As String
        For Each line As String In mounts
            Dim fields As String() = line.Split(" "c)
            If fields.Length > 1 AndAlso fields(0) = "/dev/" & name Then
                Return Regex.Replace(fields(1), "\\([0-7]{3})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 8)))
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>The absolute path that a /sys/block link points at, or Nothing.</summary>
    Private Function LinkTarget(ByVal link As String) As String
        Dim buffer(4095) As Byte
        Dim length As Long = readlink(link, buffer, New IntPtr(buffer.Length)).ToInt64()
        If length <= 0 Then Return Nothing
        Dim target As String = System.Text.Encoding.UTF8.GetString(buffer, 0, CInt(length))
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(link), target))
    End Function

End Module
