Imports System.ComponentModel
Imports System.Text.RegularExpressions

''' <summary>
''' Opens the monitor's right-click menu by calling its Opening handler directly, then compares the
''' collected lines with facts read from /etc/os-release and /proc/stat. It also checks the Files
''' (Total) click and the U3 lookup. These tests create Form1 without StartMonitor, so saved
''' settings are not reset first.
''' </summary>
Public Class SystemInformationTests

    ''' <summary>
    ''' Runs the handler, then maps each item's text to its ShortcutKeyDisplayString, where the
    ''' value is shown. A repeated item text would make Add throw.
    ''' </summary>
    Private Shared Function OpenMenu(ByVal form As FileExplorer.Form1) As Dictionary(Of String, String)
        Run(form, "ContextMenuStrip1_Opening", form.ContextMenuStrip1, New CancelEventArgs())
        Dim lines As New Dictionary(Of String, String)
        For Each item As ToolStripMenuItem In form.ContextMenuStrip1.Items
            lines.Add(item.Text, item.ShortcutKeyDisplayString)
        Next
        Return lines
    End Function

    <Fact>
    Public Sub Right_click_shows_this_machines_fourteen_lines()
        Dim form As New FileExplorer.Form1()
        form.Show()
        Dim lines As Dictionary(Of String, String) = OpenMenu(form)
        form.Close()

        ' The lines are compared in menu order, so order matters.
        Assert.Equal(New String() {"Operating System:", "Install Date:", "Last Boot Time:", "Key No:", "NET Version:", "User:",
                                   "Authority:", "Internet:", "Autorun:", "Files (Total):", "Hidden:", "New File:",
                                   "Free space:", "Home (Source) Drive:"}, lines.Keys)
        Assert.Equal("", form.Label4.Text)
        ' Captures PRETTY_NAME after any opening quote, up to a quote or the line end, and expects
        ' it followed by " SP 0".
        Dim osName As String = Regex.Match(File.ReadAllText("/etc/os-release"), "^PRETTY_NAME=""?([^""\n]*)", RegexOptions.Multiline).Groups(1).Value
        Assert.Equal(osName & " SP 0", lines("Operating System:"))
        ' btime is the boot time in Unix seconds. It is converted to local time and formatted as
        ' day/month/year.
        Dim bootSeconds As Long = CLng(Regex.Match(File.ReadAllText("/proc/stat"), "^btime (\d+)", RegexOptions.Multiline).Groups(1).Value)
        Assert.Equal(DateTimeOffset.FromUnixTimeSeconds(bootSeconds).LocalDateTime.ToString("dd/MM/yyyy HH:mm:ss"), lines("Last Boot Time:"))
        Assert.Matches("^\d\d/\d\d/\d{4} \d\d:\d\d:\d\d$", lines("Install Date:"))
        Assert.Equal("Guest", lines("Authority:"))
        Assert.Equal("On", lines("Autorun:"))
        Assert.StartsWith("Online", lines("Internet:"))
        Assert.Equal("N/A", lines("Files (Total):"))
    End Sub

    <Fact>
    Public Sub Files_total_without_a_drive_says_none_is_selected()
        Dim form As New FileExplorer.Form1()
        form.Show()
        ' The Opening handler runs before the click, as it would when the user right-clicks.
        OpenMenu(form)
        For Each item As ToolStripMenuItem In form.ContextMenuStrip1.Items
            If item.Text = "Files (Total):" Then item.PerformClick()
        Next
        Assert.Equal("No USB drive selected.", form.Label4.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub U3_lookup_without_a_U3_stick_is_blank_in_both_programs()
        Dim installer As New WindowsApplication1.Form1()
        installer.Show()
        Assert.Equal("$BLANK$", Run(installer, "GetUSB", "/"))
        installer.Close()

        Dim monitor As New FileExplorer.Form1()
        monitor.Show()
        ' Only the monitor's lookup is preceded by setU3Devices, and both programs must still
        ' answer $BLANK$ for "/".
        Run(monitor, "setU3Devices")
        Assert.Equal("$BLANK$", Run(monitor, "GetUSB", "/"))
        monitor.Close()
    End Sub

End Class
