''' <summary>
''' Checks the monitor's menu items through clicks on a started form. Remove with no removable drive
''' present writes that in Label1, which is cleared first so the text can only come from the click.
''' About shows the project's AboutBox2 default instance with the assembly's title and version, and
''' its OK button hides the box again. The help check looks for ShowHidden.exe and HFVHelp.chm in
''' the HFViewer folder two levels above the test assembly. A Start_Dates.lnk whose arguments hold
''' no quoted path adds a single menu item even when CheckPath scans it twice, and clicking that
''' item reports error 745 in Label4. Exit disposes the form.
''' </summary>
Public Class MonitorMenuTests

    <Fact>
    Public Sub Remove_without_drives_says_there_are_none()
        Dim form As FileExplorer.Form1 = StartMonitor()
        form.Label1.Text = ""
        form.RemoveToolStripMenuItem.PerformClick()
        Assert.Equal("No removable drives detected", form.Label1.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub About_shows_the_programs_title_and_version()
        Dim form As FileExplorer.Form1 = StartMonitor()
        form.AboutToolStripMenuItem.PerformClick()
        Dim about As FileExplorer.AboutBox2 = FileExplorer.My.MyProject.Forms.AboutBox2
        Assert.True(about.Visible)
        Assert.Equal("Hidden Files Monitor", about.LabelProductName.Text)
        Assert.Equal("Version 1.0.0.0", about.LabelVersion.Text)
        about.OKButton.PerformClick()
        Assert.False(about.Visible)
        form.Close()
    End Sub

    <Fact>
    Public Sub Help_file_is_built_beside_ShowHidden()
        Dim output As String = Path.Combine(Path.GetDirectoryName(GetType(MonitorMenuTests).Assembly.Location), "..", "..", "HFViewer")
        Assert.True(File.Exists(Path.Combine(output, "ShowHidden.exe")))
        Assert.True(File.Exists(Path.Combine(output, "HFVHelp.chm")))
    End Sub

    <Fact>
    Public Sub Dates_item_appears_once_for_a_Start_Dates_shortcut_and_needs_its_quoted_path()
        Dim form As FileExplorer.Form1 = StartMonitor()
        Dim drive As String = NewFolder("stick") & "/"
        Dim shortcut As IWshRuntimeLibrary.WshShortcut = New IWshRuntimeLibrary.WshShellClass().CreateShortcut(drive & "Start_Dates.lnk")
        shortcut.Arguments = "//E:vbscript Start_Dates.adm"
        shortcut.Save()
        Dim items As Integer = form.MenuStrip1.Items.Count

        Run(form, "CheckPath", drive)
        Run(form, "CheckPath", drive)
        Assert.Equal(items + 1, form.MenuStrip1.Items.Count)
        form.MenuStrip1.Items(items).PerformClick()
        Assert.Equal("Error 745 - (Start_Dates) Shortcut argument missing.", form.Label4.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub Exit_closes_the_monitor()
        Dim form As FileExplorer.Form1 = StartMonitor()
        form.ExitToolStripMenuItem.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

End Class
