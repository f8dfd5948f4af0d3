Imports Microsoft.Win32

''' <summary>
''' Runs private members of the monitor and installer forms through Reach on prepared registry
''' values, byte arrays, date strings and files, and compares the text they return. Registry changes
''' are undone in Finally blocks, so a failing step still leaves the machine as it was.
''' </summary>
Public Class RuleTests

    <Fact>
    Public Sub Autorun_is_off_only_when_the_removable_bit_is_set()
        Dim policy As String = "Software\Microsoft\Windows\CurrentVersion\Policies\Explorer"
        ' 149 is 128+16+4+1, so the 4 bit is set. It is written before the form starts because the
        ' result is read from a field after startup.
        Registry.CurrentUser.CreateSubKey(policy).SetValue("NoDriveTypeAutorun", 149, RegistryValueKind.DWord)
        Dim form As FileExplorer.Form1
        ' Finally removes the value even if StartMonitor throws.
        Try
            form = StartMonitor()
        Finally
            Registry.CurrentUser.OpenSubKey(policy, True).DeleteValue("NoDriveTypeAutorun")
        End Try
        Assert.Equal("Off (21)", GetField(form, "cMenuAutorun"))
        ' 136 is 128+8, without the 4 bit, so the same check answers On.
        Assert.Equal("On", Run(form, "CheckAutorun", 128 + 8))
        form.Close()
    End Sub

    <Fact>
    Public Sub Product_key_decodes_bytes_52_to_66_or_is_NA()
        Dim form As FileExplorer.Form1 = StartMonitor()
        Assert.Equal("N/A", Run(form, "GetCDKey"))

        ' The topmost key that this test makes is removed again.
        Dim made As String = "SOFTWARE\Microsoft\Windows NT\CurrentVersion"
        Dim path As String = made
        ' Climbs while the parent key is missing. If only "Windows NT" and below are absent, path
        ' stops at "SOFTWARE\Microsoft\Windows NT" and becomes made. If the full key already
        ' exists, made is Nothing, so cleanup deletes only what this test created.
        While path.Contains("\") AndAlso Registry.LocalMachine.OpenSubKey(path.Substring(0, path.LastIndexOf("\"))) Is Nothing
            path = path.Substring(0, path.LastIndexOf("\"))
        End While
        If Registry.LocalMachine.OpenSubKey(path) Is Nothing Then made = path Else made = Nothing
        Dim key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
        Try
            Dim id(66) As Byte
            id(52) = 1
            key.SetValue("digitalProductID", id, RegistryValueKind.Binary)
            Assert.Equal("BBBBB-BBBBB-BBBBB-BBBBB-BBBBC", Run(form, "GetCDKey"))
            ' 60 bytes end at index 59, before the range in the test name, so the answer must be
            ' N/A.
            key.SetValue("digitalProductID", New Byte(59) {}, RegistryValueKind.Binary)
            Assert.Equal("N/A", Run(form, "GetCDKey"))
        Finally
            key.DeleteValue("digitalProductID")
            If made IsNot Nothing Then Registry.LocalMachine.DeleteSubKeyTree(made)
        End Try
        form.Close()
    End Sub

    <Fact>
    Public Sub WMI_dates_read_as_day_month_year_and_time()
        Dim form As FileExplorer.Form1 = StartMonitor()
        ' The digits are read as year, month, day, hour, minute and second, and the +060 offset
        ' does not shift the expected time.
        Assert.Equal("16/12/2026 01:02:03", Run(form, "WMIDate", "20261216010203.000000+060"))
        form.Close()
    End Sub

    <Fact>
    Public Sub U3_lookup_answers_the_paired_drive()
        Dim installer As New WindowsApplication1.Form1()
        CType(GetField(installer, "usbDict"), Dictionary(Of String, String)).Add("H:\", "N:\")
        Assert.Equal("N:\", Run(installer, "GetUSB", "H:\"))
        installer.Dispose()
    End Sub

    <Fact>
    Public Sub DeleteFile_removes_a_read_only_file_and_a_folder_tree()
        Dim drive As String = NewFolder("stick") & "/"
        File.WriteAllText(drive & "locked.txt", "")
        File.SetAttributes(drive & "locked.txt", FileAttributes.ReadOnly Or FileAttributes.Hidden)
        ' The file sits two folders deep, so deleting "tree" must clear its contents too.
        Directory.CreateDirectory(drive & "tree/CON")
        File.WriteAllText(drive & "tree/CON/inside.txt", "")
        Dim form As FileExplorer.Form1 = StartMonitor()
        Run(form, "DeleteFile", drive & "locked.txt")
        Run(form, "DeleteFile", drive & "tree")
        Assert.Empty(Directory.GetFileSystemEntries(drive))
        form.Close()
    End Sub

End Class
