' Stand-in for the Windows Script Host shell (IWshRuntimeLibrary), which is COM and not to be had
' here. Only the members that the two programs call. A shortcut is kept as plain "Field=value"
' lines in its file, written by Save and read back by CreateShortcut.
Imports System.Collections.Generic
Imports System.IO

Public Interface WshShell
    ReadOnly Property SpecialFolders As WshCollection
    Function CreateShortcut(ByVal PathLink As String) As WshShortcut
End Interface

Public Class WshShellClass
    Implements WshShell

    Public ReadOnly Property SpecialFolders As WshCollection Implements WshShell.SpecialFolders
        Get
            Return New WshCollection()
        End Get
    End Property

    Public Function CreateShortcut(ByVal PathLink As String) As WshShortcut Implements WshShell.CreateShortcut
        Return New WshShortcut(PathLink)
    End Function
End Class

Public Class WshCollection
    ''' <summary>
    ''' "DeskTop" (any case) is this user's desktop folder, made when missing as Windows always
    ''' has one; any other name gives "".
    ''' </summary>
    Public Function Item(ByVal Index As String) As String
        If Not String.Equals(Index, "Desktop", StringComparison.OrdinalIgnoreCase) Then Return ""
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        Directory.CreateDirectory(desktop)
        Return desktop
    End Function
End Class

Public Class WshShortcut
    Private ReadOnly fullName As String
    Public Property TargetPath As String = ""
    Public Property Arguments As String = ""
    Public Property IconLocation As String = ""
    Public Property WorkingDirectory As String = ""
    Public Property Description As String = ""

    Friend Sub New(ByVal path As String)
        fullName = path
        If Not File.Exists(path) Then Return
        Dim fields As New Dictionary(Of String, String)
        For Each line As String In File.ReadAllLines(path)
            Dim mark As Integer = line.IndexOf("="c)
            If mark > 0 Then fields(line.Substring(0, mark)) = Unescape(line.Substring(mark + 1))
        Next
        fields.TryGetValue("TargetPath", TargetPath)
        fields.TryGetValue("Arguments", Arguments)
        fields.TryGetValue("IconLocation", IconLocation)
        fields.TryGetValue("WorkingDirectory", WorkingDirectory)
        fields.TryGetValue("Description", Description)
    End Sub

    Public Sub Save()
        File.WriteAllLines(fullName, New String() {
            "TargetPath=" & Escape(TargetPath), "Arguments=" & Escape(Arguments),
            "IconLocation=" & Escape(IconLocation), "WorkingDirectory=" & Escape(WorkingDirectory),
            "Description=" & Escape(Description)})
    End Sub

    ' A description may hold a line break, so it is kept as \n within its line.
    Private Shared Function Escape(ByVal value As String) As String
        Return If(value, "").Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Private Shared Function Unescape(ByVal value As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(value, "\\(.)",
            Function(m) If(m.Groups(1).Value = "r", vbCr, If(m.Groups(1).Value = "n", vbLf, m.Groups(1).Value)))
    End Function
End Class
