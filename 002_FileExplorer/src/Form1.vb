Imports System.Management

Public Class Form1

#Region " System Log variables"

    ''' <summary>
    ''' The machine-level windir is the base for cmd.exe, taskkill.exe and the warning sound.
    ''' </summary>
    Private strWindir As String = System.Environment.GetEnvironmentVariable("windir", _
                                                     System.EnvironmentVariableTarget.Machine)
    ''' <summary>
    ''' 1 normally, 0 for a one-line Autorun.inf, and 1000 while the protection folder exists, which
    ''' skips the file check.
    ''' </summary>
    Private checkLine As Integer = 1
    Private attributeReader As System.IO.FileAttributes         'Used by various attribute checks.
    Private rootDir As String = ""                              'Root of drive being queried (e.g. "E:\")
    Private myDrive As String = ""                              'Name of drive path
    Private myVolume As String = ""                             'Name of drive volume
    Private checkFile As System.IO.DirectoryInfo                'Used by custom method: CheckHidden()
    Private lines(3) As String                                  'Array to hold text for Autorun.inf file.
    ''' <summary>
    ''' "USB" or "COMPUTER", set once by the first CheckDrives call and changed again only in
    ''' Form1_FormClosing.
    ''' </summary>
    Private startLocation As String = ""                        'Used to determine whether HFV is executed.
    Private contextMenuText As String = ""                      'Collection of system info for ContextMenuStrip1.

    'Values for cMenu variables (based on system information for this device).
    Private svcPack As String = "(N/A)"                         '"
    Private opName As String = "(N/A)"                          '"
    Private instDate As String = "N/A"                          '"
    Private bootTime As String = "N/A"                          '"
    ''' <summary>
    ''' "Blank" marks the first scan after a drive is selected. CheckHidden then records every
    ''' hidden name in residentFiles.
    ''' </summary>
    Private recentFile As String = "Blank"                      '"  Remember for use in Open/Refresh.
    Private saveRecentFile As String = Nothing                  'Remember for use in Timer1.
    ''' <summary>
    ''' A "*"-delimited list of hidden names present at the baseline scan, such as "*a.txt*b
    ''' (Folder)*".
    ''' </summary>
    Private residentFiles As String = "*"                       '"
    Private allFiles As Integer = 0                             '"

#End Region

    ''' <summary>
    ''' The first 3 characters of the program folder, the "X:\" root of the program's drive.
    ''' </summary>
    Private appDrive As String = Mid(My.Application.Info.DirectoryPath, 1, 3)   'Drive letter of this app.
    Private browser As String = Nothing                                         'Save browser (IE/FF).
    Private browserName As String = Nothing                                     '"  (Long name)
    Private scriptLines(74) As String                                           'Start_HFV script to verify .adm files
    Private saveText As String = Nothing                                        'Save label text in btnDelete.
    Private useFile As String = Nothing                                         'Save path to .lnk files.
    Private myLocation As String = My.Application.Info.DirectoryPath            'Save Start-up location.
    ''' <summary>
    ''' 999 marks that CheckDrives has not run yet. After that, it holds the drive count from the
    ''' previous call.
    ''' </summary>
    Private addBox As Integer = 999                                             'Save for testing drives.
    Private boxCount As Integer = 0                                             'Used for comparing added drives.
    Private myDict As New Dictionary(Of String, Integer)                        '"
    Private boxCleared As Boolean = False                                       '"
    Private savedIndex As Integer = 0                                           'Preserve for COMPUTER restart.
    Private manufacturer As String = ""                                         'WMI USB name (Manufacturer)
    ''' <summary>
    ''' "$BLANK$" means no U3 host is known. Otherwise it holds the host root such as "E:\".
    ''' </summary>
    Private usbU3 As String = "$BLANK$"                                         'U3 possible USB location.
    Private usbDict As New Dictionary(Of String, String)                        'Locate actual U3 device origin.
    Private myCDKey As String = String.Empty                                    'Local CD Key for the USB.
    Private datesAdd As Boolean = False                                         'Add Dates item to menu.
    Private backupDrive As String = String.Empty                                'Enable drive switch if removed.
    Private played As Boolean = False                                           'Play warning sound if on.

#Region " System Log variables"

    Private cMenuKey As String = String.Empty                                   'Map variables to ToolStripMenuEntries.
    Private cMenuUser As String = String.Empty                                  '"
    Private cMenuInternet As String = String.Empty                              '"
    Private cMenuAuthority As String = String.Empty                             '"
    Private cMenuSystem As String = String.Empty                                '"
    Private cMenuAutorun As String = String.Empty                               '"
    Private cMenuFiles As String = String.Empty                                 '"
    Private cMenuHidden As String = String.Empty                                '"
    Private cMenuNewFile As String = String.Empty                               '"
    Private cMenuFreeSpace As String = String.Empty                             '"
    Private cMenuHomeDrive As String = String.Empty                             '"
    Private cMenuBootTime As String = String.Empty                              '"
    Private cMenuInstallDate As String = String.Empty                           '"
    Private cMenuNetVersion As String = "2.0"                                   '"
    Private ReadMe(5) As String

#End Region

#Region " Construct a list of error codes."

    ''' <summary>
    ''' Each member is a single bit, so a registry value can combine several of them. CheckAutorun
    ''' depends on [Enum].Format listing the names of every bit set.
    ''' </summary>
    <Flags()> _
    Public Enum Drives              'Convert the values obtained from Registry into phrases
        UNKNOWN = 1
        NO_ROOT_DIR = 2
        REMOVABLE = 4
        FIXED = 8
        REMOTE = 16
        CD_ROM = 32
        RAMDISK = 64
    End Enum

#End Region

    ''' <summary>
    ''' Fills the cMenu values shown by the context menu and chooses the drive. It decides whether
    ''' the program was started from a computer drive, a USB drive or a U3 virtual CD, and in USB
    ''' mode it applies write protection to the selected drive when it has no Autorun.inf.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objItem As ManagementObject

        '===== .NET folder and error information ===========================
        Dim windir As String
        Dim winError As Exception

        '===== Internet access information for ContextMenuStrip1 ===========
        Dim myProcess As Process
        Dim myIPconfig As ProcessStartInfo
        Dim myStream As System.IO.StreamReader
        Dim showLine As String

        '===== WMI check: System and user information =============================================
        Dim strAdmin As String = ""                                                     '"
        Dim regUSBstatus As String = ""                                                 '"
        Dim currentUser As String = Replace(My.User.Name, My.Computer.Name & "\", "")   '" 
        Dim accessType As String = ""                                                   '"

        '===== Operating system query (Win32_OperatingSystem) =====================================
        Dim mySelectQuery As SelectQuery                    'Used to read the operating system
        Dim myOSquery As ManagementObjectSearcher           '  details.

        '===== Local & attached drive properties ==============================================
        Dim drives As System.IO.DriveInfo()
        Dim rights As System.IO.FileAccess

        '===== WMI name fetch for USB device ======================================================
        Dim objSearcher As ManagementObjectSearcher
        Dim objPartition As ManagementObject
        Dim objLogicalDisk As ManagementObject

        '===== Default Error Display ===============================================================
        Dim myError As Exception

        '===== Build text for menu system information =============================================
        'Determine whether .NET 2.0 or higher is installed. 
        '------------------------------------------------------------------------------------------
        Try
            ' Each framework folder such as "...\Framework\v2.0.x" contains "k\v". The text after
            ' the "v" is cut to 3 characters, giving "2.0". The last matching folder returned
            ' wins.
            windir = System.Environment.GetEnvironmentVariable("windir", System.EnvironmentVariableTarget.Machine)
            Dim results As String() = _
            System.IO.Directory.GetDirectories(windir & "\Microsoft.NET\Framework")
            For Each entry As String In results
                If entry.Contains("k\v") Then
                    'Select only the first 3 characters from the remainder of the line 
                    '  and use as the number.
                    cMenuNetVersion = Mid(Replace(entry, windir & "\Microsoft.NET\Framework\v", "", _
                    1, -1, CompareMethod.Binary), 1, 3)
                End If
            Next
        Catch myError
            cMenuNetVersion = "2.0"
        End Try

        Label4.Text = ""               'Clear any previous error.

        'Information to be added to the top line of Autorun.inf\ReadMe.txt folder.
        '-------------------------------------------------------------------------
        ReadMe(0) = "This folder was created by Hidden Files Viewer on " & _
        DateTime.Now.ToLongDateString & " @"
        ReadMe(1) = DateAndTime.Now.ToShortTimeString & ". It should not be deleted as " & _
        "it will prevent bogus 'Autorun.inf' files"
        ReadMe(2) = "from being installed on this device. The folder 'Attributes' should be System"
        ReadMe(3) = "& Hidden, which may have been changed by anti-virus software, and these will be"
        ReadMe(4) = "restored when Hidden Files Viewer is next restarted."

        'Internet access - also sets cMenuInternet.
        '-------------------------------------------------------------------------------------------
        If My.Computer.Network.IsAvailable = True Then
            contextMenuText = "Online"          'This will work even without active Internet connection.
            myProcess = New Process()
            myIPconfig = New ProcessStartInfo("ipconfig.exe")               'Run IPconfig /ALL
            myIPconfig.UseShellExecute = False
            myIPconfig.RedirectStandardOutput = True
            myIPconfig.RedirectStandardError = True             'Redirect output as a string...
            myIPconfig.CreateNoWindow = True
            myIPconfig.Arguments = "/ALL"
            myProcess.StartInfo = myIPconfig
            myProcess.Start()
            myStream = myProcess.StandardOutput
            showLine = myStream.ReadLine()          'output reader.
            Do
                If showLine.Contains("IP Address") Then             'add IP: address to line.
                    ' Removing ". " strips the dotted leader, leaving "IP Address: <address>".
                    contextMenuText = "Online (" & LTrim(showLine.Replace(". ", "")) & ")"
                    Exit Do
                End If
                showLine = myStream.ReadLine()
            Loop While Not showLine Is Nothing                      'Find it a line at a time.
            myStream.Close()
            myProcess.Close()
        Else
            contextMenuText = "Offline"
        End If
        Timer1.Enabled = True
        cMenuInternet = contextMenuText
        '----------------------------------------------------------------------------

        '==============================================================================
        'Admin/User check (WMI) / .NET / US World Standard time
        'Query Win32_OperatingSystem for data: localTime, Install date, language, etc.
        'See: http://msdn.microsoft.com/en-us/library/aa394239(v=VS.85).aspx
        '
        'Use Imported values to fill the initial right-click menu elements.
        '==============================================================================

        Try
            mySelectQuery = New SelectQuery("Win32_OperatingSystem")
            myOSquery = New ManagementObjectSearcher(mySelectQuery)
            For Each objItem In myOSquery.Get
                ' The Finally below always fills the cMenu values, so on a WMI failure the
                ' "(N/A)" and "N/A" defaults are shown.
                svcPack = objItem("ServicePackMajorVersion").ToString
                opName = objItem("Caption").ToString()
                'bootTime gives value without "-" etc. in chars 1-10: YYYYMMDD.
                bootTime = WMIDate(objItem("LastBootUpTime").ToString())
                'instDate gives value date without "-" etc. in chars 1-10: YYYYMMDDTHHMMSS
                instDate = WMIDate(objItem("InstallDate").ToString())

            Next

            '==============================================================================
            'Issue: This function NoDriveTypeAutorun returns the Autorun option.
            '==============================================================================
            regUSBstatus = My.Computer.Registry.GetValue( _
                "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Policies\Explorer",
                "NoDriveTypeAutorun", Nothing)

            'Insert Function to de-convert value.
            '----------------------------------------------------------------------
            accessType = CheckAutorun(regUSBstatus)

            If My.User.IsInRole("administrators") Then
                strAdmin = "Administrator"
            Else
                strAdmin = "Guest"
            End If

        Catch accessError As UnauthorizedAccessException
            Label4.Text = "Error 125 - Access denied"
        Catch myError
            Label4.Text = "Error 127 - " & myError.Message
        Finally
            cMenuAuthority = strAdmin
            cMenuSystem = opName & " SP " & svcPack
            cMenuAutorun = accessType
            cMenuFiles = "N/A"
            cMenuHidden = "N/A"
            cMenuNewFile = ""
            cMenuFreeSpace = "N/A"
            cMenuHomeDrive = Mid(appDrive, 1, 1)
            cMenuBootTime = bootTime
            cMenuInstallDate = instDate
        End Try

        myCDKey = GetCDKey()
        cMenuKey = myCDKey
        cMenuUser = currentUser

        '==============================================================================
        'USB drive(s) are determined and collected. Use the first valid one: "X:\"
        '==============================================================================

        Label1.Text = ""
        Label2.Text = "Computer: " & My.Computer.Name & "  User: " & currentUser

        'This is where CheckHidden is first called for valid file determinations here.
        '--------------------------------------------------------------------------
        CheckDrives()
        '-------------------------------------------------------------------------

        If My.Settings.ShowSystem = True Then
            CheckBox3.Checked = True
        Else
            CheckBox3.Checked = False
        End If
        If CheckBox2.Checked = True Then
            My.Settings.Status = True
            Me.WindowState = FormWindowState.Minimized
        Else
            My.Settings.Status = False
            Me.WindowState = FormWindowState.Normal
        End If
        Buttons()

        '====================================================================
        ' Flow for HFV application on USB device or COMPUTER
        '   IF run from U3 (YES), current drive is temporary and only source 
        '   for programmes/files is U3 drive (or memory?).
        '   IF run from COMPUTER, can start and configure app on any drive.
        '====================================================================

        'Before using drive add as a flag to see if Computer as we are monitoring
        '   all mounted drives. If running from U3, everything has to be built
        '   from that source.
        '--------------------------------------------------------------------------
        If startLocation = "COMPUTER" Then
            ' startLocation was set by the CheckDrives call above: "COMPUTER" when appDrive is not
            ' one of the removable drives.
            CheckBox1.Checked = False
            CheckBox1.Enabled = False
            Me.Text = "Hidden Files Monitor (COMPUTER)"

            'Build the list of U3 devices.
            '----------------------------------------------------------------------------
            setU3Devices()
            '----------------------------------------------------------------------------

            'Check whether a possible U3 device is attached (running from U3?)...
            '---------------------------------------------------------------------
            drives = System.IO.DriveInfo.GetDrives()
            rights = System.IO.FileAccess.Read
            For Each drive In drives
                ' A ready CD-ROM drive labelled "U3" whose root is this program's drive means the
                ' program is running from a U3 virtual CD.
                If (drive.DriveType = IO.DriveType.CDRom And drive.IsReady) And rights Then
                    If drive.VolumeLabel = "U3" And appDrive.Equals(drive.RootDirectory.ToString) Then
                        Me.Text = "Hidden Files Monitor (U3)"
                        usbU3 = "$BLANK$"            'Clear previous value.
                        ' GetUSB needs the usbDict that setU3Devices built just above.
                        usbU3 = GetUSB(appDrive)         'Need actual drive letter.
                        If usbU3.Equals("$BLANK$") Then
                            'Possible WMI error (locating USB source).
                            If opName.Contains("2000") Then
                                Label4.Text = "Warning: Windows 2000 cannot detect U3 host."
                            Else
                                Label4.Text = "Error: Unable to identify U3 host."
                            End If
                            Beep()
                        Else
                            cMenuHomeDrive = Mid(appDrive, 1, 1) & " ( Hosted by USB device on drive " _
                            & usbU3 & " )"
                            CheckPath(usbU3)
                        End If
                        Exit For
                    End If
                End If
            Next
            If Timer1.Enabled = False Then Timer1.Enabled = True
            ' COMPUTER mode forces ShowSystem True, which leaves the application files out of the
            ' list, and locks the box.
            My.Settings.ShowSystem = True
            CheckBox3.Checked = False
            CheckBox3.Enabled = False
        Else

            '=================================================================
            'Lines for the Autorun.inf file that launches Hidden Files Viewer.
            '=================================================================
            Dim viewerPath As String
            ' myLocation without its "X:\" prefix gives a drive-relative path. For example,
            ' "E:\HFViewer" gives "open=HFViewer\ShowHidden.exe", so the autorun lines stay valid
            ' under whatever drive letter the stick gets.
            viewerPath = Mid(myLocation, 4)
            lines(0) = "[autorun]"
            lines(1) = "open=" & viewerPath & "\ShowHidden.exe"         'Launch Hidden Files Viewer.
            lines(2) = "icon=" & viewerPath & "\ShowHidden.exe,0"       '"
            lines(3) = "action=Start Hidden Files viewer"               '"
        End If

        If Me.Text.Equals("Hidden Files Monitor (COMPUTER)") Then
            CheckBox1.Enabled = False
            WriteProtect.Enabled = False
        Else
            RemoveToolStripMenuItem.Enabled = False          'Disable Remove from FileMenu.
            If Me.Text.Equals("Hidden Files Monitor (U3)") Then
                CheckBox1.Enabled = False
                CheckBox1.Checked = False
            Else
                Dim AutorunDevice As String = appDrive & "Autorun.inf"
                If System.IO.File.Exists(AutorunDevice) Then        'Registry or network
                    CheckBox1.Enabled = True                        '  can disable ('System32').
                    CheckBox1.Checked = True
                End If
            End If
            ' A drive with neither an Autorun.inf file nor folder is protected automatically at
            ' start-up.
            If Not System.IO.File.Exists(rootDir & "Autorun.inf") Then
                If Not System.IO.Directory.Exists(rootDir & "Autorun.inf") Then
                    'Ensure deletion occurs. Key value not always deleted in Registry.
                    '-----------------------------------------------------------------
                    DeleteFile(rootDir & "Autorun.inf")
                    ' The folder is made with a relative path run in rootDir, and its CON
                    ' subfolder is then made inside it by cmd. The ReadMe is written only if the
                    ' folder was actually created.
                    WinCommand(rootDir, " /C MD .\Autorun.inf\", _
                    "\system32\cmd.exe")
                    If System.IO.Directory.Exists(rootDir & "Autorun.inf") Then
                        System.IO.File.WriteAllLines(rootDir _
                        & "Autorun.inf\ReadMe.txt", ReadMe)
                    End If
                    WinCommand(rootDir & "Autorun.inf\", " /C MD .\CON\", _
                    "\system32\cmd.exe")
                    WriteProtect.Text = "Disable &Write Protect"
                    WriteProtect.ToolTipText = "Click to disable basic Write Protection." _
                    & vbCrLf & "(This setting is NOT recommended)"
                    Try
                        ' The watcher is off during the attribute change so this program's own
                        ' edit is not reported as a new hidden file. 6 is Hidden + System.
                        watcher.EnableRaisingEvents = False     'CON() is now created and 
                        System.IO.File.SetAttributes(rootDir _      '  will show as a bogus file.
                        & "Autorun.inf\", 6)
                        watcher.EnableRaisingEvents = True
                    Catch winError
                    End Try
                    CheckBox1.Enabled = False
                    CheckBox1.Checked = False
                End If
            End If
        End If

        If My.Settings.alwaysOnTop = True Then
            onTopCheckBox.Checked = True
            Me.TopMost = True
        Else
            onTopCheckBox.Checked = False
            Me.TopMost = False
        End If

        '-----------------------------------------------------------------------------
        ' Browser select for GroupBox (Internet Explorer etc.) tasklist terminate.
        '-----------------------------------------------------------------------------
        Select Case My.Settings.myBrowser
            Case "firefox.exe"
                RadioButton2.Checked = True
                browser = "firefox.exe"
                browserName = "Mozilla Firefox"
            Case "chrome.exe"
                RadioButton3.Checked = True
                browser = "chrome.exe"
                browserName = "Google Chrome"
            Case Else
                RadioButton1.Checked = True
                browser = "iexplore.exe"
                browserName = "Internet Explorer"
        End Select
        ToolTip1.SetToolTip(GroupBox1, "Double-click form here to" & vbCrLf & _
        "terminate " & browserName)
        EndTaskMenuItem.ToolTipText = "Terminate " & browserName

        'WMI: USB Manufacturer info (if running from USB).
        'Open WMI (Windows Management Instrumentation) which offers more information like
        '   the name and manufacturer than the old DriveInfo.Drives and other older methods.
        '
        'Find all the removable disks available (WMIC: diskdrive) and the volume name.
        '--------------------------------------------------------------------------------
        If startLocation = "USB" Then
            Try
                'USBname = DiskDrive.Caption (Name)
                objSearcher = New ManagementObjectSearcher("SELECT * From Win32_DiskDrive " & _
                "WHERE InterfaceType = 'USB'")
                For Each objItem In objSearcher.Get 'Collection contains USBStor devices.
                    For Each objPartition In objItem.GetRelated("Win32_DiskPartition")
                        For Each objLogicalDisk In objPartition.GetRelated("Win32_LogicalDisk")
                            ' Win32_LogicalDisk Name is "E:", so "\" is added to compare with
                            ' appDrive "E:\".
                            If appDrive = objLogicalDisk("Name") & "\" Then
                                manufacturer = "  (" & objItem("Caption") & ")"
                            End If
                        Next
                    Next
                Next

            Catch myError
                Label4.Text = "Error 236 - Unable to identify USB manufacturer."
            Finally
                cMenuHomeDrive = Mid(appDrive, 1, 1) & manufacturer
            End Try

            'Add the Dates menu item if a Start_Dates shortcut is present.
            '----------------------------------------------------------------------------------
            CheckPath(appDrive)
        End If

    End Sub

    ''' <summary>
    ''' Adds the &amp;Dates menu item once, when DateCalc.exe (U3 mode) or driveRoot &amp;
    ''' "Start_Dates.lnk" exists. useFile is set for Dates_Click even when the item is not added.
    ''' </summary>
    Private Sub CheckPath(ByVal driveRoot As String)

        'Add Start_Dates menu item if present and not already there.
        '-----------------------------------------------------------------------------

        Dim datesPath As String = String.Empty
        If Me.Text.Equals("Hidden Files Monitor (U3)") Then
            datesPath = appDrive & "Calculate\DateCalc.exe"
        Else
            datesPath = driveRoot & "Start_Dates.lnk"
            useFile = driveRoot & "Start_Dates.lnk"
        End If
        If System.IO.File.Exists(datesPath) = True AndAlso datesAdd = False Then
            Me.MenuStrip1.Items.Add("&Dates", Nothing, AddressOf Me.Dates_Click)
            datesAdd = True
        End If

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnDelete.Click, DeleteToolStripMenuItem.Click

        'Delete the selected file or folder (see DeleteFile).
        '--------------------------------------------------------------------------------
        If ListBox1.SelectedIndex > -1 Then
            Dim fileName As String = String.Empty
            ' Folder entries carry the " (Folder)" marker added by CheckHidden, and it has to be
            ' removed to get the path.
            If InStr(CStr(ListBox1.SelectedItem), "(Folder)") <> 0 Then
                fileName = Replace(CStr(ListBox1.SelectedItem), "(Folder)", "")
                fileName = Replace(fileName, "*", "")
                DeleteFile(rootDir & fileName)
            Else
                fileName = Replace(CStr(ListBox1.SelectedItem), "*", "")

                '===========================================================================
                'Check: file is a system file. This will often be deleted accidentally.
                '===========================================================================
                If fileName.Equals("Start_HFV.adm") Or fileName.Equals("Start_Dates.adm") _
                    Or fileName.Equals("Settings.ini") Or fileName.Equals("Dates.inf") Then
                    ' saveText is restored to Label1 by btnDelete_MouseLeave.
                    saveText = Label1.Text
                    Label1.Text = "System file - cannot be edited or deleted."
                    Beep()
                    Exit Sub
                End If
                DeleteFile(rootDir & fileName)
            End If

            Try
                If ListBox1.SelectedItem.ToString.Contains(recentFile) Then
                    Label4.Text = ""                       'Clear message "File added: xxx to drive xxx"
                    cMenuNewFile = ""
                End If
            Catch myError As Exception
            End Try

            ListBox1.Items.Remove(ListBox1.SelectedItem)
            ' allFiles covers all entries, so it drops by one for each delete, whether hidden or
            ' not.
            allFiles -= 1
            cMenuFiles = allFiles
            cMenuHidden = ListBox1.Items.Count

            Dim setNoOfFiles As String = ListBox1.Items.Count            'Update system client on drive files.
            ' setNoOfFiles holds the count as text, so a zero count reads "no" in the label.
            If setNoOfFiles = "0" Then
                setNoOfFiles = "no"
            End If

            Label1.Text = "There are " & setNoOfFiles & " hidden files/folders on drive" & _
            " """ & rootDir & """"
        End If
        ListBox1.SelectedIndex = -1
    End Sub

    Private Sub btnUnhide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles btnUnhide.Click, UnHideToolStripMenuItem.Click

        'Remove file attribute "Hidden" so the file shows in Windows Explorer.
        '-------------------------------------------------------------------------------------
        Dim fileName As String
        Dim myError As Exception
        Dim setNoOfFiles As String

        If ListBox1.SelectedIndex > -1 Then

            If ListBox1.SelectedItem.ToString.Contains(recentFile) Then
                Label4.Text = ""
            End If
            fileName = Replace(CStr(ListBox1.SelectedItem), "(Folder)", "")
            fileName = Replace(fileName, "*", "")

            'Due to the 'VIRUS.txt' file activating device alerts, it can only be deleted.
            '------------------------------------------------------------------------------
            If fileName.StartsWith("VIRUS.txt") Then
                Label4.ForeColor = System.Drawing.Color.Blue
                Label4.Text = "File ""VIRUS.txt"" can only be deleted, not unhidden"
                Exit Sub
            End If

            If fileName.Equals("Start_HFV.adm") Or fileName.Equals("Start_Dates.adm") _
                Or fileName.Equals("Settings.ini") Then
                Label4.ForeColor = System.Drawing.Color.Blue
                Label4.Text = "Hidden System file."
                Beep()
            Else
                Try
                    watcher.EnableRaisingEvents = False
                    ' SetAttributes replaces the whole set, so ReadOnly and System are cleared too
                    ' and only Archive remains.
                    System.IO.File.SetAttributes(rootDir & fileName, _
                    System.IO.FileAttributes.Archive)
                    ListBox1.Items.Remove(ListBox1.SelectedItem)
                Catch myError
                    Label4.Text = "Error 323 - File attributes error (Retry UnHide)"
                Finally
                    watcher.EnableRaisingEvents = True
                    cMenuHidden = ListBox1.Items.Count
                    setNoOfFiles = ListBox1.Items.Count
                    If setNoOfFiles = "0" Then                'Update system client on hidden drive files.
                        setNoOfFiles = "no"
                    End If
                    Label1.Text = "There are " & setNoOfFiles & " hidden files/folders on drive" & _
                    " """ & rootDir & """"
                End Try
            End If

        End If
        ListBox1.SelectedIndex = -1
    End Sub

    Private Sub editButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles editButton.Click, EditToolStripMenuItem.Click

        'User can inspect files containing plain text or suspicious files.
        '-----------------------------------------------------------------------------------
        If ListBox1.SelectedIndex > -1 Then
            If InStr(CStr(ListBox1.SelectedItem), "(Folder)") = 0 Then
                Dim fileName As String = Replace(CStr(ListBox1.SelectedItem), "*", "")
                If fileName.Equals("Start_HFV.adm") Or fileName.Equals("Start_Dates.adm") _
                Or fileName.Equals("Settings.ini") Then
                    saveText = Label1.Text
                    Label1.Text = "System file - cannot be edited or deleted."
                    Exit Sub
                End If
                Try
                    Shell("Notepad.exe " & rootDir & fileName, AppWinStyle.NormalFocus)
                Catch myError As Exception
                End Try
            Else
                Label4.ForeColor = System.Drawing.Color.Blue
                Label4.Text = "Unable to edit a folder"
            End If
            ListBox1.SelectedIndex = -1
            Buttons()
        End If
    End Sub

    Private Sub Buttons()

        'A method class to detect if files are present and whether buttons can be used.
        '--------------------------------------------------------------------------------
        If ListBox1.Items.Count > 0 Then
            RefreshToolStripMenuItem.Enabled = True
            EditToolStripMenuItem.Enabled = True
            UnHideToolStripMenuItem.Enabled = True
            DeleteToolStripMenuItem.Enabled = True
            btnDelete.Enabled = True
            btnUnhide.Enabled = True
            editButton.Enabled = True
            Label1.Text = "There are " & ListBox1.Items.Count & " hidden files/folders on " & _
            "drive " & """" & rootDir & """"
        Else
            If System.IO.Directory.Exists(rootDir) Then
                Label1.Text = "There are no hidden files/folders on drive" & _
                " """ & rootDir & """"
            Else
                Label1.Text = "No removable drives detected"
            End If

            EditToolStripMenuItem.Enabled = False
            UnHideToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem.Enabled = False
            btnDelete.Enabled = False
            btnUnhide.Enabled = False
            editButton.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds ListBox1 from the top-level entries of driveName, which must end in ":\". It renames
    ''' an Autorun.inf file that does not launch ShowHidden.exe to VIRUS.txt, points the watcher at
    ''' the drive, and keeps the write-protection folder hidden.
    ''' </summary>
    Public Sub CheckHidden(ByVal driveName As String)

        'This method provides the engine for filtering files in the selected removable disk.
        '------------------------------------------------------------------------------------

        'Does a drive exist or has it been deselected in LstPath or not connected?
        '-------------------------------------------------------------------------
        If ComboBox1.Items.Count = 0 Or ComboBox1.Text.Equals("") Then
            Exit Sub
        End If

        If driveName.EndsWith(":\") = False Then
            Label4.Text = "Error: invalid path detected " & driveName
            Beep()
        Else
            ListBox1.Items.Clear()              'Clear previous list when another drive selected.
            allFiles = 0                        'Restart file totals before each new count.
            ' checkLine is reset to 1 for every scan. It becomes 1000 below when the protection
            ' folder exists.
            checkLine = 1
            Try

                '=====================================================================
                'If an Autorun.inf folder already exists then write protection is 
                '   active on this drive.
                '---------------------------------------------------------------------
                If System.IO.Directory.Exists(rootDir & "Autorun.inf") Then
                    WriteProtect.Text = "Disable &Write Protect"
                    CheckBox1.Enabled = False
                    CheckBox1.Checked = False
                    Label4.ForeColor = System.Drawing.Color.Blue
                    ' The Autorun.inf folder also shows up as an entry in the loop. Reading it
                    ' with ReadAllLines would throw UnauthorizedAccessException, so the 1000 keeps
                    ' it out of the file check.
                    checkLine = 1000             'High number skips the Autorun.inf file check.
                    WriteProtect.ToolTipText = "Click to disable basic Write Protection." & _
                    vbCrLf & "(This setting is NOT recommended)"
                End If

                '=========================================================================================
                'Carry out counts here and tabulate the number of files on the drive
                'Counts will show the total number of files, but it is only displayed.
                '=========================================================================================
                Dim entry As String
                ' Entries come back as full paths such as "E:\x.txt" and cover the root only, not
                ' subfolders.
                Dim subDirectory As String() = System.IO.Directory.GetFileSystemEntries(driveName)

                For Each entry In subDirectory


                    'Build a values for other filter comparisons.
                    '-------------------------------------------
                    checkFile = My.Computer.FileSystem.GetDirectoryInfo(entry)
                    allFiles += 1
                    attributeReader = checkFile.Attributes

                    '=====================================================================================
                    'Does the current directory have Autorun.inf file enabled (any attributes)?
                    '=====================================================================================
                    If entry.Equals(driveName & "Autorun.inf", StringComparison.InvariantCultureIgnoreCase) AndAlso _
                        checkLine < 999 Then
                        '------------------------------------------------------------------------------------

                        'Define a temporary array to read in data. 
                        '------------------------------------------------------------------------
                        Dim autorunLines() As String = System.IO.File.ReadAllLines(driveName & "Autorun.inf")

                        'Check whether any file other than one containing the following line (#2)
                        '   can be used as an Autorun file. The line may be altered by re-running
                        '   EXE's (rogue) or an .adm file.
                        'Test with & without [autorun]
                        '-----------------------------------------------------------------------
                        If autorunLines.Length = 1 Then
                            checkLine = 0
                        Else
                            checkLine = 1
                        End If
                        If Not autorunLines(checkLine).EndsWith("ShowHidden.exe") Then

                            'RENAME AND DISABLE BOGUS FILE!
                            '---------------------------------------------------------------------
                            DeleteFile(driveName & "VIRUS.txt")                 'Bug fix: if infected file already exists.
                            watcher.EnableRaisingEvents = False
                            My.Computer.FileSystem.RenameFile(entry, "VIRUS.txt")
                            ' entry loses its drive path here, so the "entry = VIRUS.txt" test
                            ' below lists it even though attributeReader still holds the
                            ' attributes read before the rename.
                            entry = "VIRUS.txt"                                 'Rename bogus file to
                            recentFile = "VIRUS.txt"                            '  known filename.
                            System.IO.File.SetAttributes(driveName & "VIRUS.txt", _
                            System.IO.FileAttributes.Hidden Or System.IO.FileAttributes.Archive)
                            If CheckBox1.Checked Then
                                ' Setting Text raises TextChanged, which runs
                                ' CheckBox1_Click at once and rewrites Autorun.inf. The
                                ' handler is then removed, so the temporary box has no further
                                ' effect.
                                Dim myCheckBox As New CheckBox
                                AddHandler myCheckBox.TextChanged, AddressOf CheckBox1_Click
                                myCheckBox.Text = "Virus"       'No function except to trigger form to modify 
                                RemoveHandler myCheckBox.TextChanged, AddressOf CheckBox1_Click '  batch file.
                            End If
                            watcher.EnableRaisingEvents = True

                        End If

                    End If

                    '=====================================================================================
                    '=====================================================================================

                    If (attributeReader And System.IO.FileAttributes.Hidden) > 0 _
                    Or entry = "VIRUS.txt" Then
                        If InStr(attributeReader.ToString, "Directory") <> 0 Then
                            entry &= " (Folder)"                                'Add extension if folder.
                        End If
                        entry = Replace(entry, driveName, "")                   'Remove drive path.

                        ' Autorun.inf, as a file or the protection folder, never appears in the
                        ' list.
                        If entry.Equals("") = False _
                            And entry.StartsWith("Autorun.inf", StringComparison.CurrentCultureIgnoreCase) = False Then
                            ' recentFile is "Blank" from the selection of a new drive until a new
                            ' hidden file is reported. Every hidden name found then goes once into
                            ' the "*"-delimited residentFiles baseline.
                            If recentFile = "Blank" _
                                And residentFiles.Contains("*" & entry & "*") = False Then 'Only add files not
                                residentFiles &= entry & "*"                    '  reported before.
                            End If
                            If residentFiles.Contains("*" & entry & "*") = False Then
                                ' Names missing from the baseline get a trailing "*" to mark them
                                ' as new. For example, "c.txt" becomes "c.txt*". Delete, Unhide,
                                ' Edit and WriteLog strip the "*" again.
                                entry &= "*"
                            End If
                            If ListBox1.Items.Contains(entry) = False Then
                                If entry.StartsWith("Start_Dates.adm") Or entry.StartsWith("Start_HFV.adm") _
                                    Or entry.Equals("Settings.ini") Then
                                    ' ShowSystem True, the checked "Hide System Files" box, leaves
                                    ' these application files out of the list.
                                    If My.Settings.ShowSystem = False Then              'Add some system
                                        ListBox1.Items.Add(entry)                       '   files but not all.
                                    End If
                                Else
                                    ListBox1.Items.Add(entry)
                                End If
                            End If
                        End If
                    End If
                Next

            Catch myError As UnauthorizedAccessException        'Specific error first.
            Catch myError As IndexOutOfRangeException
                'This appears to duplicate the error reported in WriteLog when working.
                '------------------------------------------------------------------------
                DeleteFile(driveName & "Autorun.inf")
                recentFile = "(Deleted)"
            Catch myError As Exception
                Label4.Text = "Error 472 - [Drive " & driveName & "] " & myError.Message
            End Try
            Buttons()

            'Update the context menu with the file count data.
            '-----------------------------------------------------------------------------
            cMenuFiles = allFiles
            cMenuHidden = ListBox1.Items.Count

            'Start monitoring the drive if it has changed.
            Try
                ' The watcher is re-pointed only when the drive changes, so rescanning the same
                ' drive keeps it running.
                If driveName.EndsWith(":\") And Not watcher.Path.Equals(driveName) Then
                    watcher.EnableRaisingEvents = False
                    watcher.Path = driveName
                    watcher.NotifyFilter = System.IO.NotifyFilters.Attributes Or _
                        System.IO.NotifyFilters.LastWrite Or _
                        System.IO.NotifyFilters.LastAccess Or _
                        System.IO.NotifyFilters.CreationTime Or _
                        System.IO.NotifyFilters.DirectoryName
                    watcher.IncludeSubdirectories = False
                    watcher.Filter = "*.*"
                    watcher.EnableRaisingEvents = True
                    Label4.ForeColor = System.Drawing.Color.Blue
                    Label4.Text = Format(Now, "HH:mm:ss") & " Now monitoring USB device on drive " _
                    & """" & driveName & """"
                End If

                Dim driveInfo As System.IO.DriveInfo = _
                My.Computer.FileSystem.GetDriveInfo(driveName)
                ' Sizes are converted from bytes to whole megabytes. For example, 1,610,612,736
                ' free bytes show as 1536 MB.
                cMenuFreeSpace = CLng(driveInfo.TotalFreeSpace / System.Math.Pow(1024, 2)) & " MB     " & _
                "(Total Size: " & CLng(driveInfo.TotalSize / System.Math.Pow(1024, 2)) & "MB)"
            Catch myError As System.ArgumentException
                Label4.Text = "Error 488 - invalid path " & driveName
                watcher.EnableRaisingEvents = False
            Catch myError As Exception
                Label4.Text = "Error 490 - " & myError.Message
            End Try

            Try
                ' Runs on every scan, so the protection folder is set back to Hidden and System
                ' (6) if something has changed it.
                If System.IO.Directory.Exists(driveName & "Autorun.inf") Then
                    watcher.EnableRaisingEvents = False
                    System.IO.File.SetAttributes(driveName & "Autorun.inf", 6)
                    watcher.EnableRaisingEvents = True
                ElseIf WriteProtect.Text.Equals("Disable &Write Protect") Then
                    DeleteFile(driveName & "Autorun.inf")
                    WinCommand(driveName, " /C MD .\Autorun.inf\", _
                    "\system32\cmd.exe")
                    If System.IO.Directory.Exists(driveName & "Autorun.inf") Then
                        System.IO.File.WriteAllLines(driveName & "Autorun.inf\ReadMe.txt", ReadMe)
                    End If
                    WinCommand(driveName & "Autorun.inf\", " /C MD .\CON\", _
                        "\system32\cmd.exe")
                    watcher.EnableRaisingEvents = False                     'CON() is now created and 
                    System.IO.File.SetAttributes(driveName & "Autorun.inf", 6)      '  will show as a bogus file.
                    watcher.EnableRaisingEvents = True
                End If
            Catch myError As Exception

            End Try
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        '======================================================================================
        ' Scan the newly selected drive.
        '======================================================================================
        savedIndex = ComboBox1.SelectedIndex
        ListBox1.Items.Clear()                          'Clear selected list.
        If ComboBox1.Items.Count = 0 Or ComboBox1.Text = "" Then    'Scan the current drive selection.
            Exit Sub
        Else
            Dim currentDrive As String = ComboBox1.SelectedItem     'ComboBox1 is visual drive listing.
            Dim lastDir As String = rootDir                         'Drive scanned before this selection.
            ' Items look like "E:\  LABEL", and the first 3 characters are the drive root.
            rootDir = Mid(currentDrive, 1, 3)

            '=================================================================================
            'Nothing selected in ComboBox1 but B/up is available.
            ' A drive has been selected but removed after app is run.
            '=================================================================================
            If rootDir.Equals("") And backupDrive.Equals("") = False Then
                ' rootDir is "" when no item is selected.
                rootDir = backupDrive
                Label4.Text = "Computer Error 502 - switching to backup drive """ _
                & backupDrive & """"
            End If

            ExploreDriveToolStripMenuItem.ToolTipText = "Show regular files on drive " & rootDir

            If System.IO.Directory.Exists(rootDir) = False Then
                Label1.Text = ""
            Else
                ' Resetting these makes the next CheckHidden record a fresh resident-file baseline
                ' for a newly selected drive. Timer1 re-selecting the same drive keeps the baseline,
                ' so new hidden files keep their marker.
                If Not rootDir.Equals(lastDir) Then
                    residentFiles = "*"                         'Reset to default (occurs rarely).
                    recentFile = "Blank"
                End If
                If rootDir.Equals("") = False Then
                    CheckHidden(rootDir)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rewrites appDrive &amp; "Autorun.inf" with lines() and marks it ReadOnly + System (5). It
    ''' runs only when the title is plain "Hidden Files Monitor" and lines() was filled at load.
    ''' Unchecking leaves the file deleted. If an Autorun.inf folder exists, WriteAllLines throws
    ''' and the box is disabled.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles CheckBox1.Click

        '============================================================================
        '  This method writes or modifies the Autorun.inf file in the root directory.
        ' AutoRun failure may cause device to hang when removed - stick to basics.
        '============================================================================

        If Me.Text.Equals("Hidden Files Monitor") And System.IO.Directory.Exists(appDrive) _
        And Not lines(2) = "" Then
            Dim driveLetter As String = appDrive & "Autorun.inf"    'U3 may be C:\, etc.
            Try
                DeleteFile(driveLetter)
            Catch myError As UnauthorizedAccessException
                Label1.Text = "Access denied to Autorun.inf"
            End Try
            If CheckBox1.Checked Then
                Label4.ForeColor = System.Drawing.Color.Blue
                Label4.Text = "Creating new file ""Autorun.inf"" on drive " & appDrive
                Try
                    System.IO.File.WriteAllLines(driveLetter, lines)                'Write the Autorun lines to file.
                    System.IO.File.SetAttributes(driveLetter, 5)
                Catch myError As Exception
                    Label1.Text = "Unable to create file; Autorun folder detected"
                    CheckBox1.Checked = False
                    CheckBox1.Enabled = False
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Toggles write protection on rootDir. The state is kept in the menu text and in checkLine:
    ''' 1000 while on, 1 while off.
    ''' </summary>
    Private Sub WriteProtect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles WriteProtect.Click

        '====================================================================================
        ' Toggle basic write protection: an Autorun.inf folder holding a CON folder stops
        '  a bogus Autorun.inf file being written to the drive.
        '====================================================================================

        If Not System.IO.Directory.Exists(rootDir & "Autorun.inf") Then
            'Ensure deletion of Autorun.inf occurs. Key value not always deleted.
            '---------------------------------------------------------------------
            DeleteFile(rootDir & "Autorun.inf")
            WinCommand(rootDir, " /C MD .\Autorun.inf\", _
            "\system32\cmd.exe")
            If System.IO.Directory.Exists(rootDir & "Autorun.inf") Then
                System.IO.File.WriteAllLines(rootDir _
                & "Autorun.inf\ReadMe.txt", ReadMe)
            End If
            WinCommand(rootDir & "Autorun.inf\", " /C MD .\CON\", _
                "\system32\cmd.exe")

            WriteProtect.Text = "Disable &Write Protect"
            Label4.Text = "Write Protection now Enabled on this drive"
            WriteProtect.ToolTipText = "Click to disable basic Write Protection." & _
            vbCrLf & "(This setting is NOT recommended)"
            Try
                watcher.EnableRaisingEvents = False                     'CON() is now created and 
                System.IO.File.SetAttributes(rootDir & "Autorun.inf\", 6)       '  will show as a bogus file.
                watcher.EnableRaisingEvents = True
                Beep()
            Catch winError As Exception
            End Try
            ' 1000 makes CheckHidden skip reading Autorun.inf, which is now a folder.
            checkLine = 1000
            CheckBox1.Checked = False           'Triggers CheckBox1's setting to false.
            CheckBox1.Enabled = False

        Else
            ' RD without /S removes only empty folders, so ReadMe.txt and CON must go before
            ' Autorun.inf itself.
            If System.IO.File.Exists(rootDir & "Autorun.inf\ReadMe.txt") Then
                System.IO.File.Delete(rootDir & "Autorun.inf\ReadMe.txt")
            End If
            WinCommand(rootDir & "Autorun.inf\", " /C RD .\CON\", _
            "\system32\cmd.exe")
            WinCommand(rootDir, " /C RD .\Autorun.inf\", _
            "\system32\cmd.exe")
            WriteProtect.Text = "Enable &Write Protect"
            Label4.ForeColor = System.Drawing.Color.Red
            Label4.Text = "WARNING - Write Protection DISABLED on this drive"
            WriteProtect.ToolTipText = "Click to enable basic Write Protection." & _
            vbCrLf & "(This is the recommended action)"
            Try
                Beep()
            Catch winError As Exception
            End Try
            checkLine = 1
            If Me.Text.Equals("Hidden Files Monitor") Then
                CheckBox1.Enabled = True
            End If
        End If

    End Sub

#Region " File and Help menuitem subs"

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Close runs Form1_FormClosing, which writes the script and shortcuts before the exit.
        Me.Close()
        Application.Exit()
    End Sub

    Private Sub RefreshToolStripMenuItem_MouseDown(ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.MouseEventArgs) Handles RefreshToolStripMenuItem.MouseDown

        'Refresh data fields.
        '--------------------
        If Label1.Text.StartsWith("Click") Then
            ' Label1 starts with "Click" only after Remove, so Refresh restarts the timer and
            ' re-enables Remove.
            Timer1.Enabled = True
            RemoveToolStripMenuItem.Enabled = True                  'Allow Remove only if no USB device.
        End If
        Label4.Text = ""
        Label1.Text = ""
        CheckDrives()
        If ComboBox1.Items.Count = 0 Or ComboBox1.Text = "" Then
            Buttons()
        End If

        'U3 drive detection (disabled device). Enable on Refresh and select and display the 
        '  hidden device.
        '-------------------------------------------------------------------------------------
        If Me.Text.Equals("Hidden Files Monitor (U3)") Then
            setU3Devices()
            usbU3 = GetUSB(appDrive)                      'Need actual drive letter.
            If usbU3.Contains(":") Then
                cMenuHomeDrive = Mid(appDrive, 1, 1) & " ( Hosted by USB device on drive " _
                & usbU3 & " )"
            End If
        End If

    End Sub

#Region " Help menuitem subs"


    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles ContentsToolStripMenuItem.Click

        Application.DoEvents()
        HelpProvider1.HelpNamespace = myLocation & "\HFVHelp.chm"
        If System.IO.File.Exists(HelpProvider1.HelpNamespace) Then
            Help.ShowHelp(Me, HelpProvider1.HelpNamespace)      'Call support file.
        End If

    End Sub

    Private Sub IndexToolStripMenuItem_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles IndexToolStripMenuItem.Click

        Application.DoEvents()
        HelpProvider1.HelpNamespace = myLocation & "\HFVHelp.chm"
        If System.IO.File.Exists(HelpProvider1.HelpNamespace) Then
            Help.ShowHelpIndex(Me, HelpProvider1.HelpNamespace)
        End If

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        Application.DoEvents()
        AboutBox2.Show()

    End Sub

#End Region

#End Region

    Private Sub RemoveToolStripMenuItem_Click(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles RemoveToolStripMenuItem.Click
        If ComboBox1.Items.Count = 0 Or ComboBox1.Text = "" Then
            Label1.Text = "No removable drives detected"
            Exit Sub

        Else
            Label4.Text = ""
            ListBox1.Items.Clear()
            RemoveToolStripMenuItem.Enabled = False             'Disable Remove from FileMenu.
            Timer1.Enabled = False                          'Disable auto-Refresh.
            watcher.EnableRaisingEvents = False

            'Leave the remaining drives for re-check and if active will be eligible
            '  for Refresh.
            '------------------------------------------------------------------------
            Label1.Text = "Click 'Refresh' to resume monitoring."

            Dim currentDrive As String = Nothing
            ' The loop runs backwards so RemoveAt does not shift indices not yet visited.
            For i As Integer = (ComboBox1.Items.Count - 1) To 0 Step -1
                currentDrive = ComboBox1.Items(i)
                ' usbU3 is "$BLANK$" unless a U3 host is known, so usually every drive is removed.
                If Not currentDrive.StartsWith(usbU3) Then
                    ComboBox1.Items.RemoveAt(i)
                End If
            Next

            'Drives that have been mapped are lost as they are considered NOT REMOVABLE. The drive 
            '   stays mapped (even a server drive may disappear).
            '------------------------------------------------------------------------------------------
            myDict.Clear()
            ' With addBox 0 rather than 999, startLocation is not recomputed. The next CheckDrives
            ' sees every present drive as newly added.
            addBox = 0
            boxCleared = False
            cMenuFreeSpace = "N/A"
            cMenuNewFile = ""
            cMenuHidden = "N/A"
            cMenuFiles = "N/A"
        End If
    End Sub

    Private Sub EndTaskMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles EndTaskMenuItem.Click

        'Add the option to kill/terminate the processes in this menu item.
        '---------------------------------------------------------------------
        WinCommand(browser, "NOTHING", "\system32\taskkill.exe")

    End Sub

    ''' <summary>
    ''' The NoDriveTypeAutorun value has 128 subtracted, and the rest is formatted against the
    ''' Drives flags. For example, 149 - 128 = 21 formats as "UNKNOWN, REMOVABLE, REMOTE", which
    ''' gives "Off (21)". Any result without REMOVABLE, including one that cannot be formatted as
    ''' flag names, gives "On".
    ''' </summary>
    Private Function CheckAutorun(ByVal value As Integer) As String

        'AutoRun access can be obtained by de-converting the value in the registry.
        '--------------------------------------------------------------------------
        value -= 128
        Dim driveTypes As String = [Enum].Format(GetType(Drives), value, "g")
        If driveTypes.Contains("REMOVABLE") Then
            CheckAutorun = "Off (" & value & ")"
        Else
            CheckAutorun = "On"
        End If

    End Function

    ''' <summary>
    ''' Runs on the watcher's Changed event for the drive root. SynchronizingObject is the form, so
    ''' it runs on the UI thread and can update controls directly.
    ''' </summary>
    Private Sub watcher_Changed(sender As Object, e As System.IO.FileSystemEventArgs) _
    Handles watcher.Changed

        'Add a Time/Filename into the Label4 message function whenever a file or folder 
        '   is added to the USB device. Erase after Unhide or Delete executes.
        '--------------------------------------------------------------------------------

        Dim myFile As System.IO.DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(e.FullPath)
        Try
            attributeReader = myFile.Attributes
        Catch myError As System.IO.IOException
            Exit Sub                        'Already gone, such as a temporary file.
        End Try

        'Filter out file changes not relevant.
        '-----------------------------------------------------------------------------------------
        If (attributeReader And System.IO.FileAttributes.System) > 0 Or _
            e.Name.StartsWith("Start_Dates.") Or e.Name.StartsWith("Start_HFV.") Or _
            e.Name.Equals("Settings.ini") Then
            'Nothing to be done if system file/Start_Dates.adm.
            '----------------------------------------------------------
        Else
            ' A change to a visible entry only updates the count. Alerts are raised for hidden
            ' entries only.
            If (attributeReader And System.IO.FileAttributes.Hidden) <= 0 Then
                allFiles = System.IO.Directory.GetFileSystemEntries(rootDir).Length    'Count the drive again.
                cMenuFiles = allFiles
            Else
                recentFile = e.Name       'Change file variable in Label4.
                ' A change to Autorun.inf while VIRUS.txt is already listed is treated as
                ' VIRUS.txt. FindString then finds it, and the rename does not trigger another
                ' full rescan.
                If recentFile.Equals("Autorun.inf", StringComparison.InvariantCultureIgnoreCase) And _
                    ListBox1.FindString("VIRUS.txt") <> -1 Then 'If new file causes loop before new written.
                    recentFile = "VIRUS.txt"
                End If
                ' FindString is a case-insensitive prefix match, so "name*" entries count as
                ' present and are not rescanned.
                If ListBox1.FindString(recentFile) = -1 Then
                    If rootDir.Equals("") = False Then
                        CheckHidden(rootDir)
                    End If
                End If

                'Restore the window if it is minimized.
                '------------------------------------------------------------
                If Me.WindowState = FormWindowState.Minimized Then
                    Me.WindowState = FormWindowState.Normal
                End If
                ' An alert turns Top Window on and saves it, so the setting stays on after a
                ' restart.
                If onTopCheckBox.Checked = False Then               'Bring onTop if such set.
                    Me.TopMost = True                               '"
                    onTopCheckBox.Checked = True                    '"
                    My.Settings.alwaysOnTop = True                  '"
                End If
                ' cMenuNewFile keeps the full name. Only the Label4 copy is cut down.
                cMenuNewFile = rootDir & recentFile
                Label4.ForeColor = System.Drawing.Color.Red
                ' Names over 15 characters are cut. "averylongfilename.exe" shows as
                ' "averylongfilena...".
                If recentFile.Length > 15 Then
                    recentFile = Mid(recentFile, 1, 15) & "..."     'Chop off text after 15 characters.
                End If
                ' Autorun.inf changes stop here: no label text and no sound.
                If recentFile.Equals("Autorun.inf", StringComparison.CurrentCultureIgnoreCase) Then
                    Exit Sub
                End If
                Label4.Text = "File """ & recentFile & """ added to drive """ & rootDir & _
                """ (" & Format(Now, "HH:mm:ss") & ")"                  'Display information to the user.
                ' played is cleared on each Timer1 tick, so the sound plays at most once per 30
                ' seconds.
                If played = False Then
                    Try
                        played = True
                        My.Computer.Audio.Play(strWindir & "\Media\Windows XP Error.wav")
                    Catch myError As Exception
                        Beep()
                    End Try
                End If
                ' Saved as a full path such as "E:\name" so Timer1_Tick can restore recentFile
                ' while the same drive stays selected.
                saveRecentFile = cMenuNewFile

            End If
        End If

    End Sub

    Private Sub watcher_Error(sender As Object, e As System.IO.ErrorEventArgs) Handles watcher.Error
        'If the window was open and thousands of files are copied the Watcher may become
        '  overloaded and create a memory error.
        '--------------------------------------------------------------------------------
        Label4.Text = "Error 697 - increasing Internal Buffer Size"
        ' Each error doubles the buffer. For example, 8192 bytes becomes 16384.
        watcher.InternalBufferSize = watcher.InternalBufferSize * 2
    End Sub

    Private Sub onTopCheckBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles onTopCheckBox.Click
        If onTopCheckBox.Checked = True Then
            Me.TopMost = True
            My.Settings.alwaysOnTop = True
        Else
            Me.TopMost = False
            My.Settings.alwaysOnTop = False
        End If
    End Sub

    Private Sub btnUnhide_MouseLeave(sender As Object, e As System.EventArgs) Handles btnUnhide.MouseLeave, CheckBox1.MouseLeave
        Label4.Text = ""
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As System.EventArgs) Handles Timer1.Tick
        played = False              'Allow .wav file to be played once per event.
        ' Messages ending in "detected", such as the new-device alert, last until the next tick.
        If Label4.Text.EndsWith("detected") Then
            Label4.Text = ""
        End If
        CheckDrives()

        'Keep the most recent file name while its drive is still selected, otherwise 
        '   clear it.
        '------------------------------------------------------------------------------------
        If Not saveRecentFile Is Nothing Then
            If saveRecentFile.StartsWith(rootDir) Then
                ' Substring(3) drops the "X:\" prefix: "E:\name" becomes "name".
                recentFile = saveRecentFile.Substring(3)
            Else
                saveRecentFile = Nothing
                cMenuNewFile = ""
            End If
        End If

    End Sub

    Private Sub Form1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
    Handles Me.MouseDoubleClick
        WinCommand(browser, "NOTHING", "\system32\taskkill.exe")
    End Sub

    Private Sub GroupBox1_DoubleClick(sender As Object, e As System.EventArgs) _
    Handles GroupBox1.DoubleClick
        WinCommand(browser, "NOTHING", "\system32\taskkill.exe")
    End Sub

    Private Sub RadioButton1_Click(sender As Object, e As System.EventArgs) _
    Handles RadioButton1.Click, RadioButton2.Click, RadioButton3.Click
        Dim myRadio As RadioButton = CType(sender, RadioButton)
        If myRadio.Checked Then
            ' Tag holds the image name given to taskkill, such as "firefox.exe".
            browser = myRadio.Tag
            browserName = myRadio.Text
            EndTaskMenuItem.ToolTipText = "Terminate " & browserName
            ToolTip1.SetToolTip(GroupBox1, "Double-click form here to" & vbCrLf & _
            "terminate " & browserName)
            My.Settings.myBrowser = browser
        End If
    End Sub

    Public Sub Dates_Click(sender As Object, e As System.EventArgs)

        'Start the date calculator. Use two methods depending on whether app is run 
        '   from U3 or from a Start_Dates shortcut.
        '-------------------------------------------------------------------------------
        Dim datesFile As String = String.Empty
        Try
            If Me.Text.Equals("Hidden Files Monitor (U3)") Then
                datesFile = "Calculate\DateCalc.exe"
            ElseIf Not useFile Is Nothing Then
                Dim myShell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShellClass()
                Dim myShortcut As IWshRuntimeLibrary.WshShortcut = _
                myShell.CreateShortcut(useFile)
                ' The path is the text between the first pair of double quotes. For example, `x
                ' "Calculate\DateCalc.exe"` gives item 1 "Calculate\DateCalc.exe". Arguments
                ' without quotes make myArgs(1) throw, and the catch shows Error 745.
                Dim myArgs As String() = Split(myShortcut.Arguments, """", -1, CompareMethod.Binary)
                datesFile = myArgs(1)         'The path to DateCalc.exe is enclosed by " " in the arguments.
            End If
            Shell("""" & appDrive & datesFile & """", AppWinStyle.NormalFocus)
        Catch myError As Exception
            Label4.Text = "Error 745 - (Start_Dates) Shortcut argument missing."
        End Try
    End Sub

    ''' <summary>
    ''' Builds the Start_HFV.adm VBScript and its shortcuts on the USB drive in USB mode, or on the
    ''' U3 host when it has no Start_HFV.lnk. In COMPUTER mode it also adds a desktop shortcut to
    ''' ShowHidden.exe.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) _
    Handles Me.FormClosing

        'Construct the Start_HFV.adm script and the shortcuts when the app closes.
        '----------------------------------------------------------------------------------------
        Timer1.Enabled = False
        ' Stopping the timer and watcher first keeps a tick or file event from rescanning while
        ' the files below are written.
        watcher.EnableRaisingEvents = False

        scriptLines(0) = "'System file to start HFViewer & Dates. Created on " & _
        DateTime.Now.ToLongDateString & " @ " & DateAndTime.Now.ToShortTimeString & _
        " by ShowHidden.exe"
        ' With On Error Resume Next the script never stops on an error. Err is checked only around
        ' WshShell.Run.
        scriptLines(1) = "On Error Resume Next"
        scriptLines(2) = "Set WshShell = CreateObject(""WScript.Shell"")"

        'Initialise the variables including the .adm or .adm path.
        '-----------------------------------------------------------------------------
        scriptLines(3) = "strDrive = Left(Wscript.ScriptFullName, 2) : strInstalled = ""NO"""
        scriptLines(4) = "strMsg = ""The 'Autorun.inf' file on this drive is "" : strTag = ""FALSE"""
        scriptLines(5) = "Const NORMAL_WINDOW = 1, ForReading = 1, TIMEOUT = 10, WINDOWS_FOLDER = 0"
        scriptLines(6) = "strExtra = ""(Microsoft NET 2 is not installed on this computer)"""
        scriptLines(7) = "AutorunFile = strDrive & ""\Autorun.inf"""

        'Test .NET version - needs to be 2 or higher (FOLDER check).
        '------------------------------------------------------------------------
        scriptLines(8) = "Set objFSO = CreateObject(""Scripting.FileSystemObject"")"
        scriptLines(9) = "SysDir = objFSO.GetSpecialFolder(WINDOWS_FOLDER)"
        scriptLines(10) = "NetFx  = SysDir & ""\Microsoft.NET\Framework"""
        scriptLines(11) = "If objFso.FolderExists(NetFx) Then"
        scriptLines(12) = "    Set fc  = objFSO.GetFolder(NetFx)"
        scriptLines(13) = "    Set fsc = fc.Subfolders"
        scriptLines(14) = "    For Each subFolder In fsc"
        ' Mid(name,2,1) reads the major version from names like "v2.0.x". Any version of 2 or more
        ' counts as installed.
        scriptLines(15) = "        strType = Mid(subFolder.Name,2,1)            'Quit if anything > 2.0 found."
        scriptLines(16) = "        If IsNumeric(strType) Then      'Somebody may have added an erroneous file."
        scriptLines(17) = "            If strType >= 2 Then                'This will allow NET 3.0, 3.5, etc."
        scriptLines(18) = "                strInstalled = ""YES"" : strExtra = """" : Exit For"
        scriptLines(19) = "            End If"
        scriptLines(20) = "        End If"
        scriptLines(21) = "    Next"
        scriptLines(22) = "End If"

        'Check for arguments from right-click scripting - default is to check HFViewer.
        '-------------------------------------------------------------------------------
        scriptLines(23) = "Set objArgs = WScript.Arguments"
        scriptLines(24) = "If objArgs.Count > 0 Then"
        ' LCase means "manual" matches in any case. Any other argument is taken as a path under
        ' the drive root.
        scriptLines(25) = "    strFile = LCase(objArgs(0))"
        scriptLines(26) = "    If strFile = ""manual"" Then"

        'Perform checks on Autorun - we need to know whether it's there or not.
        '----------------------------------------------------------------------------
        scriptLines(27) = "        If objFSO.FileExists(AutorunFile) Then"
        scriptLines(28) = "            If objFSO.Size > 0 Then"
        scriptLines(29) = "                Set objReadFile = objFSO.OpenTextFile(AutorunFile, ForReading)"
        scriptLines(30) = "                Do Until objReadFile.AtEndOfStream"
        scriptLines(31) = "                    strLine = objReadFile.ReadLine"
        ' Compare mode 1 is a text comparison, so the match ignores case.
        scriptLines(32) = "                    If StrComp(strLine,""action=Start Hidden Files Viewer"",1) = 0 Then"
        scriptLines(33) = "                        strTag = ""OK"" : Exit Do"
        scriptLines(34) = "                    End If       'Any file not containing the above line will fail."
        scriptLines(35) = "                Loop       'We cant use open=HFViewer\ShowHidden.exe as user may..."
        scriptLines(36) = "                objReadFile.Close()                         'have used a subfolder."
        scriptLines(37) = "            End If"
        scriptLines(38) = "            If strTag = ""FALSE"" Then"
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

        'This encapsulates the Option to Start HFViewer if the file exists. 
        '-------------------------------------------------------------------------------------
        scriptLines(53) = "If strInstalled = ""YES"" Then              'Any argument will default to U3 first."
        scriptLines(54) = "    Set colDrives = objFSO.Drives   'If Autoplay is on (default for CDs) & NET 2..."
        scriptLines(55) = "    For Each objDrive In colDrives  'is not installed then we will get error, as..."
        scriptLines(56) = "        If objDrive.IsReady Then                    'we will not need to come here."
        ' DriveType 4 is a CD-ROM drive, so a U3 virtual CD holding the target is preferred over
        ' the script's own drive.
        scriptLines(57) = "            If objDrive.DriveType = 4 And objDrive.VolumeName = ""U3"" Then"
        scriptLines(58) = "                cdDrive = objDrive.Path"
        scriptLines(59) = "                If objFSO.FileExists(cdDrive & U3) Then"
        scriptLines(60) = "                    strDrive = objDrive.Path : Exit For"
        scriptLines(61) = "                End If"
        scriptLines(62) = "            End If"
        scriptLines(63) = "        End If"
        scriptLines(64) = "    Next"
        ' Clearing Err first means the test below sees only a failure from Run.
        scriptLines(65) = "    Err.Clear"
        scriptLines(66) = "    WshShell.Run Chr(34) & strDrive & U3 & Chr(34), NORMAL_WINDOW"
        scriptLines(67) = "    If Err.Number <> 0 Then"
        scriptLines(68) = "        WshShell.Popup ""No U3 Volume detected."" & vbCRLF & strExtra,TIMEOUT,""Hidden Files Monitor"",64"
        scriptLines(69) = "        Err.Clear"
        scriptLines(70) = "    End If"
        scriptLines(71) = "Else"
        scriptLines(72) = "    WshShell.Popup strExtra & vbCRLF & ""This application cannot be started."",TIMEOUT,""Hidden Files Monitor"",64"
        scriptLines(73) = "End If"

        If Me.Text.Equals("Hidden Files Monitor (U3)") Then
            setU3Devices()
            usbU3 = GetUSB(appDrive)
            If usbU3.Equals("$BLANK$") Then
                'Possible WMI error preventing access to resolve location.
                MessageBox.Show("Possible WMI error: host USB device not detected.", _
                Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                startLocation = "COMPUTER"
            Else
                If Not System.IO.File.Exists(usbU3 & "Start_HFV.lnk") Then
                    ' Pointing appDrive at the host switches to USB mode, so the block below
                    ' creates the shortcuts and script on the host drive.
                    appDrive = usbU3                         'Reset appDrive for COMPUTER usage.
                    startLocation = "USB"
                Else
                    Try
                        WriteLog(usbU3)                'Update the logfile if infected files present.
                    Catch
                    Finally
                        startLocation = "COMPUTER"
                    End Try
                End If
                Try
                    ' 6 is Hidden + System.
                    System.IO.File.SetAttributes(usbU3 & "Autorun.inf", 6)
                Catch myError As Exception
                End Try
            End If
        End If

        If appDrive.Equals("$BLANK$") Then
            startLocation = "COMPUTER"
        End If

        Dim myShell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShellClass()
        If startLocation = "USB" Then
            Try
                WriteLog(appDrive)
                Dim adminFile As String = appDrive & "Start_HFV.adm"
                If Not System.IO.File.Exists(appDrive & "Start_HFV.lnk") Then

                    'Create shortcut for Start_HFV.adm if it does not exist.
                    '-----------------------------------------------------------
                    Dim myShortcut As IWshRuntimeLibrary.WshShortcut = _
                    myShell.CreateShortcut(appDrive & "Start_HFV.lnk")
                    'Values for Start_HFV.lnk.
                    '---------------------------------------------------------
                    myShortcut.TargetPath = "%windir%\System32\wscript.exe"
                    ' The target is written relative to the drive. For example, "E:\HFViewer"
                    ' gives "HFViewer\ShowHidden.exe", which the script prefixes with "\".
                    myShortcut.Arguments = "//E:vbscript Start_HFV.adm """ & _
                        myLocation.Substring(3) & "\ShowHidden.exe"""
                    myShortcut.IconLocation = "%windir%\System32\Shell32.dll,171"
                    myShortcut.Description = "Starts Hidden Files Viewer."
                    myShortcut.Save()

                    'Creates the Adminfile .adm file for use by Start_HFV.lnk.
                    '---------------------------------------------------------
                    DeleteFile(adminFile)
                    ' The DeleteFile above clears the ReadOnly bit left by an earlier run, which
                    ' would otherwise make this write fail.
                    System.IO.File.WriteAllLines(adminFile, scriptLines)
                    ' 7 is ReadOnly + Hidden + System.
                    System.IO.File.SetAttributes(adminFile, 7)

                    If Not System.IO.File.Exists(appDrive & "HFV Quick_Check.lnk") Then

                        'Create shortcut for Start_HFV.adm "manual" check if it does not exist.
                        '-----------------------------------------------------------
                        myShortcut = _
                        myShell.CreateShortcut(appDrive & "HFV Quick_Check.lnk")
                        'Values for HFV Quick_Check.lnk.
                        '---------------------------------------------------------
                        myShortcut.TargetPath = "%windir%\System32\wscript.exe"
                        ' The "manual" argument makes the script report the Autorun.inf state and
                        ' quit without starting anything.
                        myShortcut.Arguments = "//E:vbscript Start_HFV.adm ""manual"""
                        myShortcut.IconLocation = "%windir%\System32\Shell32.dll,171"
                        myShortcut.Description = "Check the validity of any 'Autorun.inf'" & vbCrLf & _
                        "file before removing the USB drive."
                        myShortcut.Save()
                    End If

                End If
            Catch myError As Exception
            End Try
            Try
                System.IO.File.SetAttributes(appDrive & "Autorun.inf", 6)
            Catch myError As Exception
            End Try
        End If

        'Source shortcuts to the ShowHidden.exe program and Microsoft Windows Explorer.
        '------------------------------------------------------------------------------
        Dim explorePath As String = _
        myShell.SpecialFolders.Item("DeskTop") 'DeskTop can be placed in double inverted commas
        If Me.Text.Equals("Hidden Files Monitor (COMPUTER)") Then
            If Not System.IO.File.Exists(explorePath & "\Start_HFV.lnk") Then
                Dim myShortcut As IWshRuntimeLibrary.WshShortcut = _
                myShell.CreateShortcut(explorePath & "\Start_HFV.lnk")
                myShortcut.TargetPath = myLocation & "\ShowHidden.exe"
                myShortcut.IconLocation = myLocation & "\ShowHidden.exe"
                myShortcut.WorkingDirectory = myLocation
                myShortcut.Description = "Start Hidden Files Viewer"
                myShortcut.Save()
            End If
        End If

        If ExplorerBox.Checked _
            AndAlso System.IO.File.Exists(explorePath & "\Windows Explorer.lnk") = False Then
            Dim myShortcut As IWshRuntimeLibrary.WshShortcut = _
            myShell.CreateShortcut(explorePath & "\Windows Explorer.lnk")
            myShortcut.TargetPath = "%windir%\explorer.exe"
            myShortcut.Arguments = " /e, C:"
            myShortcut.IconLocation = "%windir%\explorer.exe,10"
            myShortcut.WorkingDirectory = "%windir%"
            myShortcut.Description = "Start Windows Explorer"
            myShortcut.Save()
        End If

    End Sub

    Private Sub btnDelete_MouseLeave(sender As Object, e As System.EventArgs) _
    Handles btnDelete.MouseLeave, editButton.MouseLeave

        'Return the original text to the Status bar label after delete is canceled.
        '-------------------------------------------------------------------------
        If Not saveText Is Nothing Then
            Label1.Text = saveText
            saveText = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Removes a file or a folder tree, clearing attributes first. The watcher is off meanwhile, so
    ''' this removal is not reported as a new change. The watcher is always re-enabled on exit, even
    ''' if the caller had turned it off before calling.
    ''' </summary>
    Private Sub DeleteFile(ByVal fullPath As String)

        'Deleting readonly files will fail, so check and remove attributes first.
        'This is true for both files & folders as subsequent Folder.Delete commands
        ' will automatically delete files in the process if the folder is read/write.
        '------------------------------------------------------------------------------
        Try
            watcher.EnableRaisingEvents = False                         'Disable watcher as we don't
            If System.IO.File.Exists(fullPath) Then                     '  need to know user action
                System.IO.File.SetAttributes(fullPath, System.IO.FileAttributes.Normal) '  again!
                System.IO.File.Delete(fullPath)
            ElseIf System.IO.Directory.Exists(fullPath) Then
                Dim directoryList As String() = System.IO.Directory.GetDirectories(fullPath)
                Dim cFolder As String
                Dim myFolder As String
                Dim myPath() As String
                Dim currentPath() As String
                Dim newPath As String
                For Each entry As String In directoryList
                    ' Group 1 holds the reserved device name of a subfolder, or "" for an ordinary
                    ' folder.
                    cFolder = System.Text.RegularExpressions.Regex.Match(entry, _
                    "^.+\\(CON|AUX|NUL|PRN|LPT[0-9]|COM[0-9])$", _
                    System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value

                    'Folders with reserved device names (e.g. CON) must be removed with RD first.
                    '------------------------------------------------------------------------------------
                    If Not cFolder.Equals("") Then
                        ' This assumes fullPath is a folder directly under a drive root. With
                        ' fullPath "E:\Autorun.inf" and entry "E:\Autorun.inf\CON", cmd runs
                        ' "RD .\CON\" in "E:\Autorun.inf\".
                        currentPath = Split(fullPath, "\", -1, CompareMethod.Binary)
                        myFolder = currentPath(0) & "\"
                        myPath = Split(entry, "\", -1, CompareMethod.Binary)
                        newPath = myFolder & currentPath(1).Trim
                        WinCommand(newPath.TrimEnd & "\", " /C RD .\" & _
                        myPath(2) & "\", "\system32\cmd.exe")
                    End If
                Next
                ' Clearing the folder's own ReadOnly, Hidden and System bits lets the recursive
                ' Directory.Delete proceed.
                System.IO.File.SetAttributes(fullPath, System.IO.FileAttributes.Normal)
                System.IO.Directory.Delete(fullPath, True)
            End If
        Catch myError As Exception
            Label1.Text = "Subdirectory delete - Error 1082"
        End Try
        watcher.EnableRaisingEvents = True

    End Sub

#Region "ContextMenuStrip1 coding"

    Private Sub CheckBox3_Click(sender As Object, e As System.EventArgs) Handles CheckBox3.Click

        'Change the filter settings when system files clicked.
        '-----------------------------------------------------
        Label4.Text = ""
        Try
            If CheckBox3.Checked Then
                My.Settings.ShowSystem = True
            Else
                My.Settings.ShowSystem = False
            End If
            If rootDir.Equals("") = False Then
                CheckHidden(rootDir)
            End If
        Catch myError As Exception
            Label4.Text = "Error 872 - Current path " & rootDir & " (Retry)."
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds ComboBox1 from ready removable drives. Runs at load, on Refresh and on every Timer1
    ''' tick (30000 ms), so a drive added or removed shows up within 30 seconds.
    ''' </summary>
    Private Sub CheckDrives()

        '===========================================================================
        'Check whether selected drive has been disconnected and create events
        '   with it.
        '===========================================================================

        ComboBox1.Items.Clear()                             'Add new list after clear.
        Dim allDrives As String = ""
        Dim drives As System.IO.DriveInfo() = _
            System.IO.DriveInfo.GetDrives()                 'Query the disks.
        Dim rights As System.IO.FileAccess = System.IO.FileAccess.ReadWrite     'Essential for write protect check.
        For Each drive In drives
            If (drive.DriveType = IO.DriveType.Removable And drive.IsReady) And rights Then
                myVolume = drive.VolumeLabel
                myDrive = drive.RootDirectory.ToString
                ' backupDrive ends up holding the last ready removable drive.
                ' ComboBox1_SelectedIndexChanged falls back to it when nothing is selected.
                backupDrive = myDrive                           'Remember in case of later disconnect.
                ' FindString is a prefix match on "X:\", so each drive letter is listed once.
                If ComboBox1.FindString(myDrive) = -1 Then      'Add the drive letters to the combobox
                    ComboBox1.Items.Add(myDrive & "  " & myVolume)
                End If
            End If
        Next

        If ComboBox1.Items.Count > 0 Then
            ' savedIndex can point past the end after a drive is unplugged, so the selection
            ' restarts at the first drive.
            If ComboBox1.Items.Count <= savedIndex Then 'Prevent crash after disconnect.
                savedIndex = 0                                      'Start with first item.
            End If
            ' Assigning SelectedIndex raises SelectedIndexChanged when the index changes, and that
            ' handler rescans the selected drive.
            ComboBox1.SelectedIndex = savedIndex                    'Preserve current drive selection.
            ExploreDriveToolStripMenuItem.Enabled = True                      'Allow for Explore Drive.
        Else
            ExploreDriveToolStripMenuItem.Enabled = False                      'Disable Explore Drive
        End If

        '=======================================================================
        'See if a removable drive is present and where it started from.
        '=======================================================================
        If addBox = 999 Then
            ' 999 marks the first call. startLocation is fixed here once: "USB" when this
            ' program's drive letter (appDrive) is in the removable list, otherwise "COMPUTER".
            addBox = ComboBox1.Items.Count
            If ComboBox1.FindString(appDrive) = -1 Then
                startLocation = "COMPUTER"
            Else
                startLocation = "USB"
            End If
        End If

        '==========================================================================
        'If COMPUTER then monitor mapped drives for alert box. Allow the addBox
        '   flag to recognise if a box is removed or a new box is added.
        '========================================================================
        If startLocation = "COMPUTER" And ComboBox1.Items.Count > 0 Then
            Dim oldBox As String
            boxCount = ComboBox1.Items.Count
            ' Fewer drives than last time means one was removed. myDict is rebuilt, and boxCleared
            ' suppresses the "new device" alert for this pass.
            If boxCount < addBox Then               'A drive was removed: reset the dictionary.
                boxCleared = True
                myDict.Clear()
            End If

            'Locate boxes that are not already present in dictionary.
            '-----------------------------------------------------------------------------
            For i As Integer = 0 To (ComboBox1.Items.Count - 1)
                oldBox = ComboBox1.Items(i)
                ' myDict is keyed by the full item text, "drive + volume label". allDrives ends up
                ' holding the last newly seen item, padded to 12 characters.
                If Not myDict.ContainsKey(oldBox) Then
                    myDict.Add(oldBox, i)
                    allDrives = oldBox.PadRight(12, " ")    'Give some space to otherwise random-appearing label.

                End If
                '---------------------------------------------------------------------------
            Next
            ' The alert fires only when the count grew since the last call and nothing was removed
            ' in this pass.
            If boxCleared = False And boxCount > addBox Then
                Label4.ForeColor = System.Drawing.Color.Blue
                Label4.Text = "New USB device (" & allDrives & ") detected"
                Beep()
            End If
            addBox = ComboBox1.Items.Count
            boxCleared = False
            If Me.Text.Equals("Hidden Files Monitor (U3)") Then
                'If one or the other has disconnected then re-count everthing, else don't.
                '-------------------------------------------------------------------------
                If Not usbU3.EndsWith(":\") Then
                    ' The U3 host is looked up again only while usbU3 is not yet a drive root, so
                    ' WMI is not queried on every tick once it is known.
                    usbDict.Clear()
                    setU3Devices()
                    usbU3 = GetUSB(appDrive)     'The correct drive letter each disk check (30s max).
                    If Not usbU3.Equals("$BLANK$") Then
                        cMenuHomeDrive = Mid(appDrive, 1, 1) & " ( Hosted by USB device on drive " _
                        & usbU3 & " )"
                    End If
                End If
                If Not usbU3.Equals("$BLANK$") Then
                    'Add the Dates menu item.
                    '----------------------------
                    If datesAdd = False And System.IO.File.Exists(appDrive & "Calculate\DateCalc.exe") Then
                        CheckPath(usbU3)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Looks up a U3 CD-ROM root such as "F:\" and returns the host USB root, or "$BLANK$" when
    ''' setU3Devices found no pairing for it.
    ''' </summary>
    Private Function GetUSB(ByVal cdRoot As String) As String
        'Return the USB drive hosting the virtual U3 drive containing ShowHidden.exe 
        '-------------------------------------------------------------------------------
        GetUSB = "$BLANK$"
        For Each pair As KeyValuePair(Of String, String) In usbDict
            If cdRoot.Equals(pair.Key) Then
                Return pair.Value
            End If
        Next

    End Function

    ''' <summary>
    ''' Pairs each U3 virtual CD-ROM drive letter with the drive letter of the USB disk on the same
    ''' stick. For example, "F:\" maps to "E:\" in usbDict. A stick that reports only a disk, or
    ''' only a CD-ROM, is seen once and never gets an entry.
    ''' </summary>
    Private Sub setU3Devices()

        'Parse virtual U3 drives from CDROM and determine USB key name.
        '--------------------------------------------------------------
        usbDict.Clear()
        Dim myStringArray() As String = New String(0) {""}
        Dim arrayIndex As Integer = 0
        Try
            Dim objSearcher As System.Management.ManagementObjectSearcher = _
            New System.Management.ManagementObjectSearcher _
            ("SELECT Caption,DeviceID,Service From Win32_PNPEntity WHERE  " & _
            "DeviceID LIKE 'USBSTOR\\%' AND (Service = 'cdrom' OR Service = 'disk')")
            For Each objItem As System.Management.ManagementObject In objSearcher.Get
                Dim myID As String = objItem("DeviceID")
                ' LastIndexOf("&") cuts the trailing LUN suffix.
                ' "USBSTOR\DISK&VEN_A&PROD_B&REV_1\123&0" becomes
                ' "USBSTOR\DISK&VEN_A&PROD_B&REV_1\123".
                Dim myEndpoint As Integer = myID.LastIndexOf("&")
                Dim myLUN0 As String = Mid(myID, 1, myEndpoint)
                Dim mySplit() As String = _
                Split(myLUN0, "&VEN_", -1, CompareMethod.Binary)    'Isolate Manufacturer ID.

                ' The text after "&VEN_" is the same for the CD-ROM and disk entries of one stick,
                ' so it serves as the pairing key. An ID without "&VEN_" makes mySplit(1) throw,
                ' and the catch empties usbDict.
                Dim myVendor As String = mySplit(1)
                Dim myCaption As String = objItem("Caption")

                'Should be zero/LUN0 entry first with data aside from the DeviceID key.
                '----------------------------------------------------------------------
                If Not usbDict.ContainsKey(myVendor) Then
                    ' The first ID seen for a key is kept here. A second ID with the same key is
                    ' stored with the first as "secondID*caption *firstID" in myStringArray.
                    usbDict.Add(myVendor, myID)   'First key is always LUN0.
                Else
                    ' myStringArray starts with one empty slot, and arrayIndex counts only the
                    ' filled ones, so the loop below reads indices 0 to arrayIndex - 1.
                    ReDim Preserve myStringArray(arrayIndex)
                    myStringArray(arrayIndex) = myID & "*" & myCaption & " *" _
                    & usbDict(myVendor)         'Preserve original first key.
                    arrayIndex += 1             'Re-use the values later after disk (not CD) 
                End If                          '   device LUNx (x>0) DiskID checked.
            Next

            'Clear dictionary and repopulate without the duplicated arrays.
            '---------------------------------------------------------------
            usbDict.Clear()
            For i As Integer = 0 To (arrayIndex - 1)

                Dim myU3Drive As String = Nothing
                Dim usbDirectory As String = Nothing
                Dim cPiece As String = Nothing
                Dim dPiece As String = Nothing
                Dim linePiece() As String = Split(myStringArray(i), "*", -1, CompareMethod.Binary)
                ' The longer of the two IDs is taken as the CD-ROM one. "USBSTOR\CDROM..." is one
                ' character longer than "USBSTOR\DISK..." when the rest matches.
                If linePiece(0).Length > linePiece(2).Length Then
                    ' Backslashes are doubled because the IDs go inside quoted WQL string
                    ' literals.
                    cPiece = Replace(linePiece(0), "\", "\\", 1, -1, CompareMethod.Binary) 'CD-ROM DeviceID
                    dPiece = Replace(linePiece(2), "\", "\\", 1, -1, CompareMethod.Binary) 'Disk DeviceID
                Else
                    dPiece = Replace(linePiece(0), "\", "\\", 1, -1, CompareMethod.Binary) 'Disk DeviceID
                    cPiece = Replace(linePiece(2), "\", "\\", 1, -1, CompareMethod.Binary) 'CD-ROM DeviceID
                End If
                Dim diskSearcher As System.Management.ManagementObjectSearcher = _
            New System.Management.ManagementObjectSearcher _
            ("SELECT * From Win32_DiskDrive WHERE  PNPDeviceID = '" & dPiece & "'")
                For Each objDisk As System.Management.ManagementObject In diskSearcher.Get 'Collection contains USBStor devices from DiskDrive
                    For Each objPartition As System.Management.ManagementObject In _
                    objDisk.GetRelated("Win32_DiskPartition")
                        For Each objLogicalDisk As System.Management.ManagementObject In _
                        objPartition.GetRelated("Win32_LogicalDisk")
                            ' Name is a bare letter such as "E:". The trailing "\" is added when
                            ' it is stored below.
                            usbDirectory = objLogicalDisk("Name")
                        Next
                    Next
                Next

                Dim cdSearcher As System.Management.ManagementObjectSearcher = _
                New System.Management.ManagementObjectSearcher _
                ("SELECT DeviceID,Drive From Win32_CDRomDrive WHERE  DeviceID = '" & cPiece & "'")
                For Each objCDRom As System.Management.ManagementObject _
                In cdSearcher.Get
                    myU3Drive = objCDRom("Drive")       'myU3Drive used here now.
                Next
                ' Only the first pairing found for a CD-ROM drive letter is kept.
                If Not usbDict.ContainsKey(myU3Drive & "\") Then
                    usbDict.Add(myU3Drive & "\", usbDirectory & "\") 'Write to global dictionary.
                End If
            Next
        Catch
            ' On any WMI or parsing failure usbDict is left empty, so GetUSB then returns
            ' "$BLANK$".
            usbDict.Clear()                    'Blank key if WMI fails.
        End Try

    End Sub

#End Region

    Private Function GetCDKey() As String

        '=================================================================================
        'Retrieve Product CDKey functions similarly to WMIC, but we need to add specific
        ' instructions to the code here.
        '=================================================================================
        Try

            'Skip bytes 0 to 51 and use the 15 bytes constructing
            '  the CDKey string: key = range(52 to 66).
            '----------------------------------------------------------------------------------
            Dim digitalProductID() As Byte = _
                My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\" & _
                                               "Windows NT\CurrentVersion", "digitalProductID", Nothing)
            ' Only bytes 52 to 66 of the registry value are used. A missing value or a shorter
            ' array throws, and the catch below returns "N/A".
            Dim binaryKey(14) As Byte
            For i As Integer = 52 To 66
                binaryKey(i - 52) = digitalProductID(i)
            Next

            'Construct the conversion lookup table corresponding to the binary values. 
            '  The letters "A", "E", "I", "L", "N", "O", "S", "U" and some digits are dropped.
            '-------------------------------------------------------------------------------------------
            Dim lookupTable() As Byte = {66, 67, 68, 70, 71, 72, 74, 75, 77, 80, 81, 82, 84, 86, 87, 88, 89, 50, 51, 52, 54, 55, 56, 57}
            Dim cryptKey As String
            Dim r, k, n As Integer
            cryptKey = String.Empty
            ' The 15 key bytes are read as one little-endian number and divided by 24 on each
            ' pass, working from the most significant byte (index 14) down. Each pass leaves the
            ' quotient in binaryKey and a remainder of 0 to 23 that indexes lookupTable. 25 passes
            ' give 25 characters.
            For n = 24 To 0 Step -1
                r = 0

                'Develop the key using the lookup characters based on the digitalProductID value.
                '--------------------------------------------------------------------------------
                For k = 14 To 0 Step -1
                    ' r is always below 24 here, so r * 256 has a zero low byte and the Xor acts
                    ' as an addition: r = 5 and a byte of 200 give 1480. That is 61 remainder 16,
                    ' so 61 goes back into binaryKey and 16 carries to the next, lower byte.
                    r = (r * 256) Xor binaryKey(k)
                    binaryKey(k) = CByte(Int(r / 24))
                    r = r Mod 24
                Next
                ' Characters are prepended, so the last remainder found ends up first in the
                ' string.
                cryptKey = Chr(lookupTable(r)) & cryptKey

                'Introduce the customary hyphen between each five digits.
                '--------------------------------------------------------
                If n Mod 5 = 0 And Not n = 0 Then
                    ' A hyphen goes in when n is 20, 15, 10 and 5, giving five groups of five and
                    ' a 29-character result.
                    cryptKey = "-" & cryptKey
                End If
            Next

            Return cryptKey
        Catch myError As Exception
            Return "N/A"
        End Try

    End Function

    ''' <summary>
    ''' Writes VirusLog.txt to the root of driveRoot, listing the non-application hidden entries,
    ''' and shows a message box. If there are none, it deletes any old log. driveRoot must match the
    ''' start of a ComboBox1 item such as "E:\"; otherwise nothing happens.
    ''' </summary>
    Private Sub WriteLog(ByVal driveRoot As String)

        Dim appVer As String = My.Application.Info.Version.ToString
        Dim driveIndex As Integer = ComboBox1.FindString(driveRoot)
        If driveIndex = -1 Then
        Else
            If Not ComboBox1.SelectedIndex = driveIndex Then
                ' Changing the selection raises SelectedIndexChanged, which rescans that drive, so
                ' ListBox1 reflects driveRoot before it is read.
                ComboBox1.SelectedIndex = driveIndex       'Returns correct value if array sort.
            End If
            If ListBox1.Items.Count > 0 Then
                ' Items look like "E:\  LABEL", so the text from position 6 is the volume label,
                ' and "" when the drive has none.
                Dim myLabel As String = Mid(ComboBox1.SelectedItem, 6)
                If myLabel.Equals("") Then myLabel = "<BLANK>"
                ' Indices 0 to 4 hold the header, so the first entry goes at index 5.
                Dim nextLine As Integer = 5
                Dim logLines(5) As String
                logLines(0) = "The following HIDDEN files/folders may be infected and should be deleted before"
                logLines(1) = "this device is re-used (See Help for further details)."
                logLines(2) = "-------------------------------------------------------------------------------"
                logLines(3) = ""
                If System.IO.Directory.Exists(driveRoot & "Autorun.inf") Then
                    logLines(4) = ""
                Else
                    logLines(4) = "Autorun.inf (?)"
                End If
                For Each myEntry As String In ListBox1.Items
                    myEntry = Replace(myEntry, "*", "", 1, -1, CompareMethod.Binary)
                    If Not myEntry.Equals("Start_HFV.adm") And Not myEntry.Equals("Settings.ini") And _
                        Not myEntry.Equals("Dates.inf") And Not myEntry.Equals("Start_Dates.adm") Then
                        logLines(nextLine) = myEntry
                        nextLine += 1
                        ' The array always keeps five free slots past nextLine for the footer. With
                        ' one entry, nextLine becomes 6, the array grows to index 10, and the footer
                        ' fills 6 to 10.
                        ReDim Preserve logLines(nextLine + 4)
                    End If
                Next

                'Add a log of files to the logfile.
                '-----------------------------------------------------------------------------
                If nextLine > 5 Then
                    ' nextLine > 5 means at least one entry was logged, and nextLine - 5 is how many.
                    logLines(nextLine) = ""
                    logLines(nextLine + 1) = "-------------------------------------------------------------------------------"
                    logLines(nextLine + 2) = "USB Volume Label is '" & myLabel & "'. This log file has been automatically created on"
                    logLines(nextLine + 3) = DateTime.Now.ToLongDateString & " @ " & DateAndTime.Now.ToShortTimeString & " by " & "Hidden Files Monitor (Version " & appVer & ")."
                    logLines(nextLine + 4) = "Computer: " & My.Computer.Name & vbTab & "[Key: " & myCDKey & "]"
                    System.IO.File.WriteAllLines(driveRoot & "VirusLog.txt", logLines)
                    MessageBox.Show("There are hidden files (" & nextLine - 5 & ") on this device." & vbCrLf & "See file ""VirusLog.txt"" for details.", _
                            "Hidden Files Monitor  (Drive " & driveRoot & ")", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    DeleteFile(driveRoot & "VirusLog.txt")
                End If
            Else
                DeleteFile(driveRoot & "VirusLog.txt")
            End If
        End If

    End Sub

    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening

        '=================================================================================
        'Menu items on display are generated using arrays of initially null values that 
        '   are filled on Form Load (Form1_Load).
        '=================================================================================

        ContextMenuStrip1.Items.Clear()

        Dim myMenuItem As ToolStripMenuItem
        ' myMenuText, myMenuProperty and myMenuImage are matched by index, so all three need 14
        ' entries in the same order for the loop below.
        Dim myMenuText As String() = { _
        "Operating System:", "Install Date:", "Last Boot Time:", "Key No:", _
        "NET Version:", "User:", "Authority:", "Internet:", "Autorun:", _
        "Files (Total):", "Hidden:", "New File:", "Free space:", _
        "Home (Source) Drive:"}

        'Values shown beside each menu text.
        '-----------------------------------------------------------------------------------------------
        Dim myMenuProperty As String() = { _
            cMenuSystem, cMenuInstallDate, cMenuBootTime, cMenuKey, cMenuNetVersion, cMenuUser, _
            cMenuAuthority, cMenuInternet, cMenuAutorun, cMenuFiles, cMenuHidden, cMenuNewFile, _
            cMenuFreeSpace, cMenuHomeDrive}
        Dim myMenuImage As Image() = {My.Resources.Microsoft, Nothing, Nothing, Nothing, Nothing, _
        My.Resources.user, Nothing, My.Resources.internet, My.Resources.autoruns_1, Nothing, Nothing, _
        My.Resources.flag_red, Nothing, My.Resources.home}

        ' The items are rebuilt on every opening, so values changed since the last opening are
        ' shown. The handler added below goes onto a new item each time.
        For i As Integer = 0 To 13
            myMenuItem = New ToolStripMenuItem(myMenuText(i), myMenuImage(i))
            myMenuItem.ShortcutKeyDisplayString = myMenuProperty(i)
            ContextMenuStrip1.Items.Add(myMenuItem)
        Next


        'Add the working event for the Files (Total) item.
        '----------------------------------------------------------------
        For Each item As ToolStripMenuItem In ContextMenuStrip1.Items
            ' ToString of a ToolStripMenuItem returns its Text, so this finds the "Files (Total):"
            ' item.
            If item.ToString = "Files (Total):" Then
                AddHandler item.Click, AddressOf ExploreDriveToolStripMenuItem_Click
                item.ToolTipText = "Click to display drive"
            End If
        Next

        e.Cancel = False                    'Allow the menu to be displayed.

    End Sub

    Private Sub ExploreDriveToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ExploreDriveToolStripMenuItem.Click

        'This is the code to list the regular files on the USB device.
        '------------------------------------------------------------
        Application.DoEvents()
        If ComboBox1.Items.Count > 0 Then
            Try
                ' rootDir is "X:\", so explorer opens that drive in a new window.
                Shell("explorer.exe /n," & rootDir, AppWinStyle.NormalFocus)
            Catch myError As Exception
                Label4.Text = "Error 1362 - " & myError.Message
            End Try
        Else
            Label4.ForeColor = System.Drawing.Color.Blue
            Label4.Text = "No USB drive selected."
            ExploreDriveToolStripMenuItem.ToolTipText = ""
        End If

        'Delete the working event for "Files (Total):" item.
        '---------------------------------------------------------------
        For Each item As ToolStripMenuItem In ContextMenuStrip1.Items
            ' The click handler is taken off after one use and added again the next time the menu
            ' opens.
            If item.ToString = "Files (Total):" Then
                RemoveHandler item.Click, AddressOf ExploreDriveToolStripMenuItem_Click
            End If
        Next

    End Sub

    Private Sub ExplorerBox_Click(sender As Object, e As System.EventArgs) Handles ExplorerBox.Click

        'Create a shortcut on the users desktops to Windows Explorer if requested to.
        '---------------------------------------------------------------------------
        Label4.Text = ""
        ' This only checks and reports. The shortcut itself is made in Form1_FormClosing while the
        ' box is checked.
        If ExplorerBox.Checked Then
            Try
                Dim myShell As IWshRuntimeLibrary.WshShell = New IWshRuntimeLibrary.WshShellClass()
                Dim explorePath As String = _
                myShell.SpecialFolders.Item("DeskTop")
                If System.IO.File.Exists(explorePath & "\Windows Explorer.lnk") Then
                    Label4.Text = "Windows Explorer shortcut already exists."
                    ExplorerBox.Checked = False
                Else
                    Label4.ForeColor = System.Drawing.Color.Blue
                    Label4.Text = "Windows Explorer shortcut will be created."
                End If
            Catch myError As Exception
                Label4.Text = "Error 1181 - " & myError.Message
            End Try
        End If

    End Sub


    ''' <summary>
    ''' A WMI date "yyyymmddHHMMSS..." becomes "dd/mm/yyyy HH:MM:SS". Input shorter than 14
    ''' characters gives empty parts.
    ''' </summary>
    Private Function WMIDate(ByVal value As String) As String

        Return Mid(value, 7, 2) & "/" & Mid(value, 5, 2) & "/" & Mid(value, 1, 4) & _
                " " & Mid(value, 9, 2) & ":" & Mid(value, 11, 2) & ":" & Mid(value, 13, 2)


    End Function

    ''' <summary>
    ''' Runs cmd.exe or taskkill.exe from windir without a window. For taskkill, target is the image
    ''' name and cmdArguments is ignored. Otherwise target is the working directory that a relative
    ''' command in cmdArguments runs in.
    ''' </summary>
    Private Sub WinCommand(ByVal target As String, ByVal cmdArguments As String, ByVal program As String)

        'Run a Windows command (cmd.exe or taskkill.exe) without a window.
        '----------------------------------------------------------------------------------------------
        Application.DoEvents()
        Dim myProcess As New System.Diagnostics.Process()
        Dim argument As String = String.Empty
        Dim directory As String = String.Empty
        If program.EndsWith("taskkill.exe") Then
            ' taskkill /f ends every process with that image name.
            browser = target                'target is the base browser: explorer, Firefox, Chrome.
            argument = "/f /im " & browser
            directory = strWindir & "\system32"
        Else
            argument = cmdArguments
            directory = target              'target is the drive, e.g. "E:\".
        End If

        Try
            Dim startInfo As New System.Diagnostics.ProcessStartInfo(strWindir & program)
            startInfo.Arguments = argument
            startInfo.CreateNoWindow = True
            startInfo.UseShellExecute = False
            startInfo.WorkingDirectory = directory
            startInfo.RedirectStandardOutput = True
            startInfo.RedirectStandardError = True
            myProcess.StartInfo = startInfo
            myProcess.Start()               'Run Taskkill /f /im "iexplore.exe"
            ' Standard error is read to the end before WaitForExit, so a full redirected pipe
            ' cannot stall the wait. The wait is capped at 3 seconds.
            Dim errorReader As System.IO.StreamReader = myProcess.StandardError
            Dim myErrorString As String = errorReader.ReadToEnd

            myProcess.WaitForExit(3000)         '3-second timeout.
            If program.EndsWith("taskkill.exe") Then
                Label4.Text = ""
                ' The error output names the image only when taskkill found no such process.
                If myErrorString.Contains(browser) Then
                    Label1.Text = browserName & " is not active."
                Else
                    Label1.Text = browserName & " successfully terminated."
                End If
            ElseIf myErrorString.Contains("\CON") Or myErrorString.Contains("\NUL") Or _
                myErrorString.Contains("\AUX") Or myErrorString.Contains("\PRN") Or _
                myErrorString.Contains("\LPT") Or myErrorString.Contains("\COM") Then
                Label4.Text = "Error - " & myErrorString
            End If
            ' Exit Sub still runs the Finally, so the process handle is always closed.
            Exit Sub
        Catch winError As Exception

        Finally
            myProcess.Close()
        End Try

    End Sub

End Class
