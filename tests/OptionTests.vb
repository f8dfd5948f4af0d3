''' <summary>
''' Checks that monitor options are saved in My.Settings and read back by a later form, since every
''' form shares MySettings.Default. The monitor starts on top, and ticking Top Window clears both
''' TopMost and alwaysOnTop. Ticking Hide System Files twice, starting from clear, leaves ShowSystem
''' off. Choosing the second browser button stores firefox.exe and renames the End Process tips to
''' Mozilla Firefox, and a new form opens with that button checked. Ticking ExplorerBox announces a
''' desktop shortcut that is written, with %windir%\explorer.exe as its target, when the form
''' closes. A later form finds that shortcut, reports it and leaves the box clear.
''' </summary>
Public Class OptionTests

    <Fact>
    Public Sub Top_Window_and_Hide_System_Files_are_kept_in_the_settings()
        Dim form As FileExplorer.Form1 = StartMonitor()
        Assert.True(form.TopMost)
        Tick(form.onTopCheckBox)
        Assert.False(form.TopMost)
        Assert.False(FileExplorer.My.MySettings.Default.alwaysOnTop)

        ' COMPUTER mode leaves the box clear and ShowSystem on.
        Assert.False(form.CheckBox3.Checked)
        Tick(form.CheckBox3)
        Tick(form.CheckBox3)
        Assert.False(FileExplorer.My.MySettings.Default.ShowSystem)
        form.Close()
    End Sub

    <Fact>
    Public Sub Browser_choice_is_kept_and_named_in_the_End_Process_tips()
        Dim form As FileExplorer.Form1 = StartMonitor()
        Assert.Equal("Terminate Internet Explorer", form.EndTaskMenuItem.ToolTipText)
        Tick(form.RadioButton2)
        Assert.Equal("firefox.exe", FileExplorer.My.MySettings.Default.myBrowser)
        Assert.Equal("Terminate Mozilla Firefox", form.EndTaskMenuItem.ToolTipText)
        Assert.Equal("Double-click form here to" & vbCrLf & "terminate Mozilla Firefox", form.ToolTip1.GetToolTip(form.GroupBox1))
        form.Close()

        Dim again As New FileExplorer.Form1()
        again.Show()
        Assert.True(again.RadioButton2.Checked)
        again.Close()
    End Sub

    <Fact>
    Public Sub Explorer_Shortcut_is_written_on_close_then_found_next_time()
        Dim shortcut As String = Path.Combine(New IWshRuntimeLibrary.WshShellClass().SpecialFolders.Item("DeskTop"), "Windows Explorer.lnk")
        File.Delete(shortcut)
        Dim form As FileExplorer.Form1 = StartMonitor()
        Tick(form.ExplorerBox)
        Assert.Equal("Windows Explorer shortcut will be created.", form.Label4.Text)
        form.Close()
        Assert.Equal("%windir%\explorer.exe", New IWshRuntimeLibrary.WshShellClass().CreateShortcut(shortcut).TargetPath)

        Dim again As FileExplorer.Form1 = StartMonitor()
        Tick(again.ExplorerBox)
        Assert.Equal("Windows Explorer shortcut already exists.", again.Label4.Text)
        Assert.False(again.ExplorerBox.Checked)
        again.Close()
    End Sub

End Class
