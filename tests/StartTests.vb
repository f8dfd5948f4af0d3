Public Class StartTests

    <Fact>
    Public Sub Monitor_starts_in_computer_mode_and_leaves_its_desktop_shortcut_on_close()
        Dim form As New FileExplorer.Form1()
        form.Show()
        Assert.Equal("Hidden Files Monitor (COMPUTER)", form.Text)
        Assert.Equal("No removable drives detected", form.Label1.Text)
        form.Close()

        Dim shortcut As String = Path.Combine(New IWshRuntimeLibrary.WshShellClass().SpecialFolders.Item("DeskTop"), "Start_HFV.lnk")
        Assert.True(File.Exists(shortcut))
        Assert.EndsWith("\ShowHidden.exe", New IWshRuntimeLibrary.WshShellClass().CreateShortcut(shortcut).TargetPath)
    End Sub

    <Fact>
    Public Sub Installer_from_HFViewer_without_flash_drive_asks_for_one()
        Dim form As New WindowsApplication1.Form1()
        form.Show()
        SetField(form, "myLocation", NewFolder("HFViewer"))
        form.Install.PerformClick()
        Assert.Equal("No Flash Drives detected. Please insert" & vbCrLf & "a unit into a USB port and click ""Install"".", form.Label1.Text)
        form.Close()
    End Sub

End Class
