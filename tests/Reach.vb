Imports System.Reflection

''' <summary>
''' Reaches the private fields and methods of a program's form, as its own handlers use them.
''' </summary>
Public Module Reach

    Private Const Inside As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, Inside).GetValue(target)
    End Function

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Inside).SetValue(target, value)
    End Sub

    Public Function Run(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Try
            Return target.GetType().GetMethod(name, Inside).Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    ''' <summary>The monitor, started with its default settings.</summary>
    Public Function StartMonitor() As FileExplorer.Form1
        FileExplorer.My.MySettings.Default.Reset()
        Dim form As New FileExplorer.Form1()
        form.Show()
        Return form
    End Function

    ''' <summary>A click on a check box or radio button, which toggles it and raises Click.</summary>
    Public Sub Tick(ByVal box As ButtonBase)
        Run(box, "OnClick", EventArgs.Empty)
    End Sub

    ''' <summary>A new empty folder named name inside a new temporary folder.</summary>
    Public Function NewFolder(ByVal name As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), name)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

End Module
