''' <summary>
''' Drives the installer form with its myLocation field pointed at a new folder, set after Show so
''' that this folder is the one in force when a button is clicked. The folder's name decides the
''' outcome of Install. From a folder named HFViewer with no flash drive present, Install asks for a
''' drive and stays enabled, while any other name is refused with a rename request and Install is
''' disabled. Ticking the desktop shortcut box also ticks Program Files while that box is enabled,
''' and clearing Program Files clears both; once Program Files is disabled, the shortcut box can be
''' ticked on its own. Quit disposes the form.
''' </summary>
Public Class InstallerTests

    Private Shared Function StartInstallerIn(ByVal folderName As String) As WindowsApplication1.Form1
        Dim form As New WindowsApplication1.Form1()
        form.Show()
        SetField(form, "myLocation", NewFolder(folderName))
        Return form
    End Function

    <Fact>
    Public Sub Install_from_HFViewer_without_flash_drive_asks_for_one()
        Dim form As WindowsApplication1.Form1 = StartInstallerIn("HFViewer")
        form.Install.PerformClick()
        Assert.Equal("No Flash Drives detected. Please insert" & vbCrLf & "a unit into a USB port and click ""Install"".", form.Label1.Text)
        Assert.True(form.Install.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub Install_from_a_folder_not_named_HFViewer_is_refused_and_disabled()
        Dim form As WindowsApplication1.Form1 = StartInstallerIn("Downloads")
        form.Install.PerformClick()
        Assert.Equal("Error: source folder name incorrect. Please " & vbCrLf & "rename to ""HFViewer"" and try again.", form.Label1.Text)
        Assert.False(form.Install.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub Desktop_shortcut_needs_Program_Files_and_goes_without_it()
        Dim form As WindowsApplication1.Form1 = StartInstallerIn("HFViewer")
        form.PF.Enabled = True
        form.SHcheckbox.Enabled = True
        Tick(form.SHcheckbox)
        Assert.True(form.SHcheckbox.Checked And form.PF.Checked)
        Tick(form.PF)
        Assert.False(form.SHcheckbox.Checked Or form.PF.Checked)

        ' With Program Files disabled, as for a copy already there, the shortcut stands alone.
        form.PF.Enabled = False
        Tick(form.SHcheckbox)
        Assert.True(form.SHcheckbox.Checked)
        Assert.False(form.PF.Checked)
        form.Close()
    End Sub

    <Fact>
    Public Sub Exit_closes_the_installer()
        Dim form As WindowsApplication1.Form1 = StartInstallerIn("HFViewer")
        form.Quit.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

End Class
