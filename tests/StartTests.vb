''' <summary>
''' Starts each program fresh and checks its startup state: the monitor's title, label and desktop
''' shortcut, and the installer's options for a user without administrator rights.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub Monitor_starts_in_computer_mode_and_leaves_its_desktop_shortcut_on_close()
        Dim form As FileExplorer.Form1 = StartMonitor()
        Assert.Equal("Hidden Files Monitor (COMPUTER)", form.Text)
        Assert.Equal("No removable drives detected", form.Label1.Text)
        ' The form is closed before the check because the shortcut must still exist afterwards.
        form.Close()

        Dim shell As New IWshRuntimeLibrary.WshShellClass()
        Dim shortcut As String = Path.Combine(shell.SpecialFolders.Item("DeskTop"), "Start_HFV.lnk")
        Assert.True(File.Exists(shortcut))
        Assert.EndsWith("\ShowHidden.exe", shell.CreateShortcut(shortcut).TargetPath)
    End Sub

    <Fact>
    Public Sub Installer_starts_without_the_options_for_a_user_who_is_not_administrator()
        Dim form As New WindowsApplication1.Form1()
        form.Show()
        ' With Or, this passes only if the box is both disabled and unchecked.
        Assert.False(form.PF.Enabled Or form.PF.Checked)
        Assert.False(form.SHcheckbox.Enabled Or form.SHcheckbox.Checked)
        form.Close()
    End Sub

End Class
