''' <summary>
''' Jobs that run on rootDir and the selected entry of the hidden list, here on a temporary folder
''' standing in for a drive root.
''' </summary>
Public Class DriveJobTests

    ''' <summary>
    ''' Gives a monitor whose drive root is drive and whose hidden list holds entries exactly as
    ''' shown, then runs the form's Buttons routine.
    ''' </summary>
    Private Shared Function MonitorOn(ByVal drive As String, ParamArray entries As String()) As FileExplorer.Form1
        Dim form As FileExplorer.Form1 = StartMonitor()
        SetField(form, "rootDir", drive)
        form.ListBox1.Items.AddRange(entries)
        Run(form, "Buttons")
        Return form
    End Function

    <Fact>
    Public Sub Delete_removes_the_file_and_counts_again_but_refuses_own_files()
        Dim drive As String = NewFolder("stick") & "/"
        File.WriteAllText(drive & "x.txt", "")
        ' Only x.txt exists on disk; the four others are the program's own files, which Delete
        ' must refuse.
        Dim form As FileExplorer.Form1 = MonitorOn(drive, "x.txt*", "Start_HFV.adm", "Start_Dates.adm", "Settings.ini", "Dates.inf")
        form.ListBox1.SelectedItem = "x.txt*"
        form.btnDelete.PerformClick()
        ' The entry reads "x.txt*" but x.txt is what gets deleted, so the star marking a new entry
        ' is dropped before the path is built; five entries less one leave 4.
        Assert.False(File.Exists(drive & "x.txt"))
        Assert.Equal("There are 4 hidden files/folders on drive """ & drive & """", form.Label1.Text)

        For Each own As String In New String() {"Start_HFV.adm", "Start_Dates.adm", "Settings.ini", "Dates.inf"}
            ' Cleared before each click so the message checked comes only from that click; the
            ' count below shows that no refusal removed an entry.
            form.Label1.Text = ""
            form.ListBox1.SelectedItem = own
            form.btnDelete.PerformClick()
            Assert.Equal("System file - cannot be edited or deleted.", form.Label1.Text)
        Next
        Assert.Equal(4, form.ListBox1.Items.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub Delete_of_the_last_entry_says_no_hidden_files()
        Dim drive As String = NewFolder("stick") & "/"
        File.WriteAllText(drive & "z.txt", "")
        Dim form As FileExplorer.Form1 = MonitorOn(drive, "z.txt")
        form.ListBox1.SelectedIndex = 0
        form.DeleteToolStripMenuItem.PerformClick()
        Assert.False(File.Exists(drive & "z.txt"))
        ' The Delete menu item acts as the button does, and with the only entry gone the label
        ' says "no" instead of a count of 0.
        Assert.Equal("There are no hidden files/folders on drive """ & drive & """", form.Label1.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub UnHide_lists_the_file_no_more_but_refuses_VIRUS_txt_and_own_files()
        Dim drive As String = NewFolder("stick") & "/"
        File.WriteAllText(drive & "y.txt", "")
        ' The file is read-only as well as hidden, and the unhide below must still take it off the
        ' list.
        File.SetAttributes(drive & "y.txt", FileAttributes.Hidden Or FileAttributes.ReadOnly)
        Dim form As FileExplorer.Form1 = MonitorOn(drive, "y.txt", "VIRUS.txt", "Settings.ini")
        form.ListBox1.SelectedItem = "y.txt"
        form.btnUnhide.PerformClick()
        ' The two that remain are expected in alphabetical order, not in the order the entries
        ' were added.
        Assert.Equal(New Object() {"Settings.ini", "VIRUS.txt"}, form.ListBox1.Items.Cast(Of Object)())
        Assert.Equal("There are 2 hidden files/folders on drive """ & drive & """", form.Label1.Text)

        form.ListBox1.SelectedItem = "VIRUS.txt"
        form.UnHideToolStripMenuItem.PerformClick()
        Assert.Equal("File ""VIRUS.txt"" can only be deleted, not unhidden", form.Label4.Text)
        form.ListBox1.SelectedItem = "Settings.ini"
        form.btnUnhide.PerformClick()
        Assert.Equal("Hidden System file.", form.Label4.Text)
        Assert.Equal(2, form.ListBox1.Items.Count)
        form.Close()
    End Sub

    <Fact>
    Public Sub Edit_refuses_a_folder_and_own_files()
        Dim form As FileExplorer.Form1 = MonitorOn(NewFolder("stick") & "/", "folder (Folder)", "Start_Dates.adm")
        form.ListBox1.SelectedItem = "folder (Folder)"
        form.editButton.PerformClick()
        Assert.Equal("Unable to edit a folder", form.Label4.Text)
        form.ListBox1.SelectedItem = "Start_Dates.adm"
        form.EditToolStripMenuItem.PerformClick()
        ' From Edit, an own file gets the same Label1 message as from Delete, while the folder
        ' refusal above went to Label4.
        Assert.Equal("System file - cannot be edited or deleted.", form.Label1.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub Write_Protect_turns_on_without_the_folder_and_off_with_it()
        Dim drive As String = NewFolder("stick") & "/"
        Dim form As FileExplorer.Form1 = MonitorOn(drive)
        ' With no Autorun.inf folder, the first click turns protection on and offers to disable
        ' it; & marks the menu's access key.
        Run(form, "WriteProtect_Click", form.WriteProtect, EventArgs.Empty)
        Assert.Equal("Disable &Write Protect", form.WriteProtect.Text)
        Assert.Equal("Write Protection now Enabled on this drive", form.Label4.Text)

        Directory.CreateDirectory(drive & "Autorun.inf")
        File.WriteAllText(drive & "Autorun.inf/ReadMe.txt", "")
        Run(form, "WriteProtect_Click", form.WriteProtect, EventArgs.Empty)
        Assert.Equal("Enable &Write Protect", form.WriteProtect.Text)
        Assert.Equal("WARNING - Write Protection DISABLED on this drive", form.Label4.Text)
        ' Turning protection off also takes away the file placed in the Autorun.inf folder.
        Assert.False(File.Exists(drive & "Autorun.inf/ReadMe.txt"))
        form.Close()
    End Sub

    <Fact>
    Public Sub Scan_of_a_path_that_is_no_drive_root_is_an_error()
        Dim form As FileExplorer.Form1 = StartMonitor()
        form.ComboBox1.Items.Add("/tmp")
        form.ComboBox1.SelectedIndex = 0
        ' /tmp/ exists but is not a drive root, so it is reported as an invalid path.
        form.CheckHidden("/tmp/")
        Assert.Equal("Error: invalid path detected /tmp/", form.Label4.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub Autorun_option_writes_the_launch_lines_on_the_programs_drive()
        Dim drive As String = NewFolder("stick") & "/"
        Dim form As FileExplorer.Form1 = StartMonitor()
        form.Text = "Hidden Files Monitor"
        SetField(form, "appDrive", drive)
        Dim lines As String() = {"[autorun]", "open=HFViewer\ShowHidden.exe", "icon=HFViewer\ShowHidden.exe,0", "action=Start Hidden Files viewer"}
        SetField(form, "lines", lines)
        form.CheckBox1.Enabled = True
        ' Enabled and cleared first, so the first tick writes the autorun lines on the program's
        ' drive and the second deletes that file.
        form.CheckBox1.Checked = False
        Tick(form.CheckBox1)
        Assert.Equal(lines, File.ReadAllLines(drive & "Autorun.inf"))
        Tick(form.CheckBox1)
        Assert.False(File.Exists(drive & "Autorun.inf"))
        form.Close()
    End Sub

    <Fact>
    Public Sub New_hidden_file_is_announced_brings_the_window_on_top_and_stays_new()
        ' A folder named "E:\" in a new current folder stands in for the drive root.
        Dim drive As String = "E:\"
        Directory.SetCurrentDirectory(NewFolder("work"))
        ' .old exists before the monitor starts, so it is listed without the new-entry star.
        Directory.CreateDirectory(drive & "/.old")
        Dim form As FileExplorer.Form1 = StartMonitor()
        form.ComboBox1.Items.Add(drive & "  STICK")
        form.ComboBox1.SelectedIndex = 0
        ' The monitor starts on top, so this tick turns Top Window off, and the checks below show
        ' the new file turning it back on.
        Tick(form.onTopCheckBox)
        ' The warning sound has played within these 30 seconds.
        SetField(form, "played", True)
        Directory.CreateDirectory(drive & "/.new")
        ' The watcher event is raised by hand, naming the drive root as the folder and .new as the
        ' changed entry.
        Run(form, "watcher_Changed", form.watcher, New FileSystemEventArgs(WatcherChangeTypes.Changed, drive & "/", ".new"))
        Assert.StartsWith("File "".new"" added to drive """ & drive & """ (", form.Label4.Text)
        Assert.True(form.TopMost And form.onTopCheckBox.Checked)
        Assert.True(FileExplorer.My.MySettings.Default.alwaysOnTop)

        ' Each Timer1 tick lists the drives again and re-selects the same one.
        form.ComboBox1.Items.Clear()
        form.ComboBox1.Items.Add(drive & "  STICK")
        form.ComboBox1.SelectedIndex = 0
        ' With the drive list rebuilt, .new keeps its star and .old has none, and each folder is
        ' shown with " (Folder)" after its name.
        Assert.Equal(New Object() {"/.new (Folder)*", "/.old (Folder)"}, form.ListBox1.Items.Cast(Of Object)())
        form.Close()
    End Sub

End Class
