Imports System
Imports System.IO
Imports IWshRuntimeLibrary
Imports System.Windows.Forms
Imports System.Management    'For Setup.exe
Imports System.Security.Principal

Public Class Form1
    Private scriptLines(74) As String
    Private j As Integer = 0
    Private myVolumes(j) As String
    Private myLocation As String = My.Application.Info.DirectoryPath
    Private usbDict As New Dictionary(Of String, String)  'For Setup.exe
    Private skipDrv As String = Nothing
    Private msg As String = Nothing
    Private strExplore As String = Nothing
    Private strProgFiles As String = Environment.GetEnvironmentVariable("programfiles")

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'From Setup.exe
        '-------------- 
        setU3Devices()
        ' The first three characters are the root the installer runs from, e.g. "H:\". skipDrv is
        ' then the disk half of the same U3 stick, so both of its drives are excluded.
        skipDrv = GetUSB(Mid(myLocation, 1, 3))
        If skipDrv.Equals("$BLANK$") Then
            msg = "No Flash Drives detected."
        Else
            msg = "Unable to install to host USB."
        End If

        ' Non-administrators get neither option; the desktop shortcut points at the Program Files
        ' copy, so it cannot stand alone.
        If My.User.IsInRole("Administrators") Then
            ' Already installed: PF stays off and disabled, so Install skips the copy, but a
            ' desktop shortcut can still be made.
            If Directory.Exists(strProgFiles & "\HFViewer") Then
                PF.Enabled = False
                PF.Checked = False
            End If
        Else
            PF.Checked = False
            PF.Enabled = False
            SHcheckbox.Checked = False
            SHcheckbox.Enabled = False
        End If
    End Sub

    Private Sub Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Quit.Click
        Me.Close()
        Application.Exit()
    End Sub

    Private Sub Install_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Install.Click
        ' The launcher script's default target is \HFViewer\ShowHidden.exe, and the copy goes to
        ' "<drive>HFViewer", so the source folder name must match.
        If myLocation.EndsWith("HFViewer", StringComparison.InvariantCultureIgnoreCase) = False Then
            Beep()
            Label1.ForeColor = Color.Red
            Label1.Text = "Error: source folder name incorrect. Please " & vbCrLf & "rename to ""HFViewer"" and try again."
            Install.Enabled = False
            Exit Sub
        End If

        'Garrito features:
        '1. Compulsive need to open the volume in a window after the copy.
        '2. Complicated code so that file copy can work in a Startup.
        '3. Automatically assign the appropriate icon to Start_HFV.lnk.
        '4. Have a 'filename.adm' attached only to Start_HFV.lnk 
        '   otherwise 'HFV Quick_check.lnk' will not work, esp. Win 7 & Win 8.

        Dim access As FileAccess = FileAccess.ReadWrite
        '---Check for removable drives and get the last one.
        j = 0                                   '---Count again on every Install click.

        For Each drv As DriveInfo In DriveInfo.GetDrives()
            If (drv.DriveType = DriveType.Removable And drv.IsReady) And access Then
                ' skipDrv is built as "N:" & "\", the same form as RootDirectory, so a plain
                ' string compare works.
                If skipDrv <> drv.RootDirectory.ToString Then
                    ReDim Preserve myVolumes(j)
                    myVolumes(j) = drv.RootDirectory.ToString
                    strExplore = myVolumes(j)       '---Will be of the last removable drive.
                    j = j + 1
                End If
            End If
        Next

        ' j counts the target drives collected above; none means nothing to install to.
        If j = 0 Then
            Label1.Text = msg & " Please insert" & vbCrLf & "a unit into a USB port and click ""Install""."
            Beep()
            Exit Sub
        End If

        '---We need to create 'Start_HFV.adm' first because
        '   we will need it in the 'Start_HFV.lnk' shortcut file.
        Label1.Text = "Looking for U3 devices ..."

        scriptLines(0) = "'System file to start HFViewer & Dates. Created on " & Date.Now.ToLongDateString & " @ " & Now.ToShortTimeString & " by ShowHidden.exe"
        scriptLines(1) = "On Error Resume Next"
        scriptLines(2) = "Set WshShell = CreateObject(""WScript.Shell"")"
        ' strDrive is the drive the script sits on, e.g. "H:".
        scriptLines(3) = "strDrive = Left(Wscript.ScriptFullName, 2) : strInstalled = ""NO"""
        scriptLines(4) = "strMsg = ""The 'Autorun.inf' file on this drive is "" : strTag = ""FALSE"""
        scriptLines(5) = "Const NORMAL_WINDOW = 1, ForReading = 1, TIMEOUT = 10, WINDOWS_FOLDER = 0"
        scriptLines(6) = "strExtra = ""(Microsoft NET 2 is not installed on this computer)"""
        scriptLines(7) = "AutorunFile = strDrive & ""\Autorun.inf"""
        scriptLines(8) = "Set objFSO = CreateObject(""Scripting.FileSystemObject"")"
        scriptLines(9) = "SysDir = objFSO.GetSpecialFolder(WINDOWS_FOLDER)"
        scriptLines(10) = "NetFx  = SysDir & ""\Microsoft.NET\Framework"""
        scriptLines(11) = "If objFso.FolderExists(NetFx) Then"
        scriptLines(12) = "    Set fc  = objFSO.GetFolder(NetFx)"
        scriptLines(13) = "    Set fsc = fc.Subfolders"
        scriptLines(14) = "    For Each subFolder In fsc"
        ' Folder "v2.0.50727" gives "2.0" and "v4.0.30319" gives "4.0"; "v1.1.4322" gives "1.1"
        ' and leaves strInstalled at "NO".
        scriptLines(15) = "        strType = Mid(subFolder.Name,2,3)    'Drop out if anything above 2.0 found."
        scriptLines(16) = "        If IsNumeric(strType) Then      'Somebody may have added an erroneous file."
        scriptLines(17) = "            If strType >= 2 Then                'This will allow NET 3.0, 3.5, etc."
        scriptLines(18) = "                strInstalled = ""YES"" : strExtra = """" : Exit For"
        scriptLines(19) = "            End If"
        scriptLines(20) = "        End If"
        scriptLines(21) = "    Next"
        scriptLines(22) = "End If"
        ' The argument "manual" runs only the Autorun.inf check; any other argument is a path
        ' under the drive root; none falls back to the default executable.
        scriptLines(23) = "Set objArgs = WScript.Arguments"
        scriptLines(24) = "If objArgs.Count > 0 Then"
        scriptLines(25) = "    strFile = LCase(objArgs(0))"
        scriptLines(26) = "    If strFile = ""manual"" Then"
        scriptLines(27) = "        If objFSO.FileExists(AutorunFile) Then"
        scriptLines(28) = "            If objFSO.Size > 0 Then"
        scriptLines(29) = "                Set objReadFile = objFSO.OpenTextFile(AutorunFile, ForReading)"
        scriptLines(30) = "                Do Until objReadFile.AtEndOfStream"
        scriptLines(31) = "                    strLine = objReadFile.ReadLine"
        ' Compare mode 1 is a text compare, so case is ignored.
        scriptLines(32) = "                    If StrComp(strLine,""action=Start Hidden Files Viewer"",1) = 0 Then"
        scriptLines(33) = "                        strTag = ""OK"" : Exit Do"
        scriptLines(34) = "                    End If       'Any file not containing the above line will fail."
        scriptLines(35) = "                Loop       'We cant use open=HFViewer\ShowHidden.exe as user may..."
        scriptLines(36) = "                objReadFile.Close()                         'have used a subfolder."
        scriptLines(37) = "            End If"
        scriptLines(38) = "            If strTag = ""FALSE"" Then"
        ' 48 shows a warning icon and 64 an information icon; TIMEOUT closes the popup after 10
        ' seconds.
        scriptLines(39) = "                WshShell.Popup strMsg & ""INFECTED."" & vbCRLF & strExtra,TIMEOUT,""Hidden Files Monitor"",48"
        scriptLines(40) = "            Else"
        scriptLines(41) = "                WshShell.Popup strMsg & ""valid."" & vbCRLF & strExtra,TIMEOUT,""Hidden Files Monitor"",64"
        scriptLines(42) = "            End If"
        scriptLines(43) = "        Else"
        scriptLines(44) = "            WshShell.Popup ""No 'Autorun.inf' detected on this drive."" & vbCRLF & strExtra,TIMEOUT,""Hidden Files Monitor"",64"
        scriptLines(45) = "        End If"
        scriptLines(46) = "        Wscript.Quit()"
        scriptLines(47) = "    Else"
        scriptLines(48) = "        U3 = ""\"" & strFile"
        scriptLines(49) = "    End If"
        scriptLines(50) = "Else"
        scriptLines(51) = "    U3 = ""\HFViewer\ShowHidden.exe"""
        scriptLines(52) = "End If"
        scriptLines(53) = "If strInstalled = ""YES"" Then              'Any argument will default to U3 first."
        scriptLines(54) = "    Set colDrives = objFSO.Drives   'If Autoplay is on (default for CDs) & NET 2..."
        scriptLines(55) = "    For Each objDrive In colDrives  'is not installed then we will get error, as..."
        scriptLines(56) = "        If objDrive.IsReady Then                    'we will not need to come here."
        ' DriveType 4 is a CD-ROM drive; a U3 CD volume holding the target is preferred over the
        ' script's own drive.
        scriptLines(57) = "            If objDrive.DriveType = 4 And objDrive.VolumeName = ""U3"" Then"
        scriptLines(58) = "                cdDrive = objDrive.Path"
        scriptLines(59) = "                If objFSO.FileExists(cdDrive & U3) Then"
        scriptLines(60) = "                    strDrive = objDrive.Path : Exit For"
        scriptLines(61) = "                End If"
        scriptLines(62) = "            End If"
        scriptLines(63) = "        End If"
        scriptLines(64) = "    Next"
        ' Under On Error Resume Next the check below must only see an error raised by Run.
        scriptLines(65) = "    Err.Clear"
        scriptLines(66) = "    WshShell.Run Chr(34) & strDrive & U3 & Chr(34), NORMAL_WINDOW"
        scriptLines(67) = "    If Err.Number <> 0 Then"
        scriptLines(68) = "        WshShell.Popup ""No U3 Volume detected."" & vbCRLF & strExtra,TIMEOUT,""Hidden Files Monitor"",64"
        scriptLines(69) = "        Err.Clear"
        scriptLines(70) = "    End If"
        scriptLines(71) = "Else"
        scriptLines(72) = "    WshShell.Popup strExtra & vbCRLF & ""This application cannot be started."",TIMEOUT,""Hidden Files Monitor"",64"
        scriptLines(73) = "End If"
        For Each drvx As String In myVolumes
            ' Never copies onto the drive the installer is running from.
            If myLocation.StartsWith(drvx) = False Then
                Try
                    '---Delete the read-only & Archive attriutes fromInterop.IWshRuntimeLibrary.dll
                    If File.Exists(drvx & "HFViewer\Interop.IWshRuntimeLibrary.dll") Then
                        ' CopyDirectory with overwrite fails on a read-only target file.
                        File.SetAttributes(drvx & "HFViewer\Interop.IWshRuntimeLibrary.dll", FileAttributes.Normal)
                    End If

                    ' Old files go first: createShortcut never replaces an existing .lnk, and a
                    ' Hidden/System .adm cannot be rewritten in place.
                    DeleteFile(drvx & "Start_HFV.adm")
                    DeleteFile(drvx & "Start_HFV.lnk")
                    DeleteFile(drvx & "HFV Quick_Check.lnk")

                    My.Computer.FileSystem.CopyDirectory(myLocation, drvx & "HFViewer", True)

                    'Write those array(s) to the file "Start_HFV.adm", don't use Create() method as it will lock the file.
                    File.WriteAllLines(drvx & "Start_HFV.adm", scriptLines)
                    ' The flags are distinct bits, so + gives the same value as Or.
                    File.SetAttributes(drvx & "Start_HFV.adm", FileAttributes.System + FileAttributes.Hidden)

                    ' The quoted path becomes the script's argument and is run as "\" &
                    ' LCase(path); the quick-check shortcut passes "manual" instead.
                    createShortcut(drvx & "Start_HFV.lnk", "%windir%\System32\wscript.exe", "%windir%\System32\Shell32.dll,171", "", "Starts Hidden Files Viewer.", "//E:vbscript " & "Start_HFV.adm ""HFViewer\ShowHidden.exe""")
                    createShortcut(drvx & "HFV Quick_Check.lnk", "%windir%\System32\wscript.exe", "%windir%\System32\Shell32.dll,171", "", "Check the validity of any 'Autorun.inf'" & vbCrLf & "file before removing the USB drive.", "//E:vbscript " & "Start_HFV.adm ""manual""")

                Catch ex As Exception
                    Label1.ForeColor = Color.Red
                    Label1.Text = "Error: " & ex.Message
                    Exit Sub
                End Try
            End If
        Next

        Dim errProgFiles As String = String.Empty
        ' PF is disabled both for non-administrators and when the Program Files copy already
        ' exists.
        If PF.Enabled = True Then
            If PF.Checked = True Then
                Try
                    My.Computer.FileSystem.CopyDirectory(myLocation, strProgFiles & "\HFViewer", True)
                Catch ex As Exception
                    errProgFiles = "ERROR"
                End Try
            End If
        End If

        If SHcheckbox.Checked Then
            ' The shortcut targets the Program Files copy, so it is only made when that folder
            ' exists.
            If Directory.Exists(strProgFiles & "\HFViewer") Then
                Dim wsh As New WshShellClass()
                Dim strDT As String = wsh.SpecialFolders.Item("DeskTop")
                '---Using a shortcut to the "Program Files" version to avoid startup file access problems in Windows 98 (bug).
                createShortcut(strDT & "\Start_HFV.lnk", strProgFiles & "\HFViewer\ShowHidden.exe", strProgFiles & "\HFViewer\ShowHidden.exe", strProgFiles & "\HFViewer", "Start Hidden Files Viewer", "")
            End If
        End If

        ' errProgFiles is set only when the Program Files copy throws.
        If errProgFiles = "ERROR" Then
            Label1.Text = "Error - unable to copy to '" & strProgFiles & "'"
        Else
            Label1.Text = "Done! Now click ""Exit"" and double-click" & vbCrLf & "Start_HFV to start Hidden Files Viewer."
        End If

        Try
            If Not strExplore Is Nothing Then
                '---Open the last removable device if it exists.
                Shell("explorer.exe /n," & strExplore, AppWinStyle.NormalFocus)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Never overwrites an existing shortcut, and every error is swallowed, so a failed shortcut
    ''' leaves no trace.
    ''' </summary>
    Private Sub createShortcut(ByVal lnkName As String, ByVal targetPath As String, ByVal iconLoc As String, ByVal workingDir As String, ByVal desc As String, ByVal arguments As String)
        Dim wsh As New WshShellClass()
        Try
            If Not File.Exists(lnkName) Then
                Dim myShortcut As WshShortcut
                myShortcut = wsh.CreateShortcut(lnkName)
                myShortcut.TargetPath = targetPath
                myShortcut.IconLocation = iconLoc
                myShortcut.WorkingDirectory = workingDir
                myShortcut.Description = desc
                myShortcut.Arguments = arguments
                myShortcut.Save()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DeleteFile(ByVal fileName As String)
        '---Delete the read-only & Archive attriutes Start_HFV.adm
        If File.Exists(fileName) Then
            ' File.Delete throws on a read-only file, so attributes are cleared first.
            File.SetAttributes(fileName, FileAttributes.Normal)
            File.Delete(fileName)
        End If
    End Sub

    ''' <summary>
    ''' Looks up a CD-ROM root such as "H:\" and returns the matching disk root such as "N:\", or
    ''' "$BLANK$" when the key is absent.
    ''' </summary>
    Private Function GetUSB(ByVal cdRoot As String) As String         '--From Setup.exe
        Dim driveDetected As String = "$BLANK$"
        For Each KVP As KeyValuePair(Of String, String) In usbDict
            If cdRoot.Equals(KVP.Key) Then
                driveDetected = KVP.Value
                Exit For
            End If
        Next
        Return driveDetected
    End Function

    ''' <summary>
    ''' Two passes: first pair up USBSTOR devices that share a vendor key, then rebuild usbDict as
    ''' CD-ROM root -&gt; removable disk root for each pair.
    ''' </summary>
    Private Sub setU3Devices()                                          '--From Setup.exe
        Dim strVen As String, strDesc As String, strDev As String, strDrv As String
        Dim drvDiff() As String = {""}
        Dim i As Integer = 0

        usbDict.Clear()
        Try
            '---Get any removable USB device that has a Class name = cdrom or disk.
            '   In my case, I only need HP ("HEWLETT_PACKARD...") USB units as 
            '   they may be the same vendor & model unit as a CD drive.
            '   For Setup, we don't even need the caption anymore.
            '   I'm keeping it for general purpose use, this routine has 2 extra outputs.

            Dim pnpSearch As New ManagementObjectSearcher("SELECT Caption,DeviceID,Service From Win32_PNPEntity WHERE  DeviceID LIKE 'USBSTOR\\%' AND (Service = 'cdrom' OR Service = 'disk')")
            Dim device As ManagementObject
            For Each device In pnpSearch.Get                  'Get any removable "CD-ROM" or "Disk Drive".
                strDev = device.Item("DeviceID")                       'Get the full string for device only.
                ' Everything from the last "&" on is dropped, so the key after "&VEN_" still holds
                ' the product part, e.g. "...&VEN_ABC&PROD_XYZ&REV_1" gives "ABC&PROD_XYZ".
                Dim busID As Integer = strDev.LastIndexOf("&")          'Cut off the junk for Vendor Line.
                strDrv = Mid(strDev, 1, busID)
                Dim s() As String = Split(strDrv, "&VEN_")
                ' A device ID without "&VEN_" throws here and ends in the catch, leaving usbDict
                ' empty.
                strVen = s(1)
                strDesc = device.Item("Caption")
                If usbDict.ContainsKey(strVen) = False Then
                    usbDict.Add(strVen, strDev)
                Else
                    ReDim Preserve drvDiff(i)
                    ' Each entry is "secondID*caption *firstID"; the second pass splits it on "*"
                    ' into s(0), s(1), s(2).
                    drvDiff(i) = strDev & "*" & strDesc & " *" & usbDict.Item(strVen)        'See below.
                    'Associate a drive letter with the "Vendor" name like "INTEL" or "KINGSTON" that 
                    'resides in the device ID for removable Pen drives. The full name of drive unknown.
                    'Special note: Unfortunately this "vendor" name does not really mean anything 
                    'as "KINGSTON" could mean that the unit is a reference design for many
                    'manufacturers. Blah ...
                    'So the only way to find out the complete USB-lun frame is to store the info in a dictionary.
                    i += 1
                End If
            Next
            ' The first-pass vendor keys are no longer needed; from here on keys are drive roots.
            usbDict.Clear()
            '#######################################################################
            For wvar As Integer = 0 To i - 1
                Dim diff As String = Nothing
                Dim drvLetter As String = Nothing
                Dim strIDr As String = Nothing
                Dim strIDc As String = Nothing
                'Converting "\" to "\\" is so important in cases where there are two
                'unknown (mismatched) Vendor names that we will have no idea which
                'one is actually the "CDROM" drive and which is the actual drive!

                Dim s() As String = Split(drvDiff(wvar), "*")

                ' Of the two IDs in a pair, the longer one is taken as the CD-ROM.
                If s(0).Length > s(2).Length Then        '---Find out which one is the CDROM ...
                    ' WQL string literals need each backslash doubled.
                    strIDc = Replace(s(0), "\", "\\", 1, -1, CompareMethod.Binary)
                    strIDr = Replace(s(2), "\", "\\", 1, -1, CompareMethod.Binary)
                Else
                    strIDc = Replace(s(2), "\", "\\", 1, -1, CompareMethod.Binary)
                    strIDr = Replace(s(0), "\", "\\", 1, -1, CompareMethod.Binary)
                End If
                '----------

                Dim diskSearch As New ManagementObjectSearcher("SELECT * From Win32_DiskDrive WHERE  PNPDeviceID = '" & strIDr.Replace("'", "\'") & "'")
                For Each objDrive As ManagementObject In diskSearch.Get          'Get the removable Disk Drive.
                    For Each objPar As ManagementObject In objDrive.GetRelated("Win32_DiskPartition")
                        For Each objLogic As ManagementObject In objPar.GetRelated("Win32_LogicalDisk") 'Disk Drive.
                            ' If the disk has several partitions, only the last logical disk name
                            ' is kept.
                            diff = objLogic.Item("Name")                      '-----> Get the DRIVE letter <-----
                        Next
                    Next
                Next

                'Only after getting the drive letter associated with the "CDROM" we will verify  
                'that the vendor names are the same, otherwise our drive letter is wrong!!!
                Dim cdSearch As New ManagementObjectSearcher("SELECT DeviceID,Drive From Win32_CDRomDrive WHERE  DeviceID = '" & strIDc.Replace("'", "\'") & "'")
                For Each objCD As ManagementObject In cdSearch.Get             'Get the CD-ROM Drive.
                    drvLetter = objCD.Item("Drive")                       '-----> Get the DRIVE letter <-----
                Next
                '############################################################
                'Now that we know that the CdRom drive vendor name is the same as 
                'the removable Drive we can say that the cdrom drive letter is actually 
                'associated with "Vendor Name" in the dictionary list "usbDict".

                If usbDict.ContainsKey(drvLetter & "\") = False Then
                    usbDict.Add(drvLetter & "\", diff & "\")                         '-----> eg: H:\N:\ <-----
                End If
            Next
        Catch ex As Exception       ' If no U3Volumes
            usbDict.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' The desktop shortcut needs the Program Files copy, so ticking it also ticks PF while PF is
    ''' enabled.
    ''' </summary>
    Private Sub SHcheckbox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SHcheckbox.Click
        If PF.Enabled = True Then
            If PF.Checked = False Then PF.Checked = True
        End If
    End Sub

    Private Sub PF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PF.Click
        ' Unticking PF also clears the desktop shortcut option.
        If PF.Checked = False Then SHcheckbox.Checked = False
    End Sub
End Class         'Form1
