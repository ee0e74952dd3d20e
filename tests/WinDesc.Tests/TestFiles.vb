Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports WinDesc

Friend Module TestFiles
    ''' <summary>A new, empty temporary folder.</summary>
    Friend Function NewDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "windesc-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>A .des with its header and the given marks ("SSN|PID|designation"); it becomes DesFile.</summary>
    Friend Function MakeDes(ByVal f As String, ParamArray marks() As String) As String
        Dim err As String = "", isNew As Boolean
        DesFile = f
        ClearDescVariable()
        Desc.DescriptiveText = "PROJECT"
        WriteRecord(f, 0, isNew, err)
        For Each m As String In marks
            Dim p() As String = m.Split("|"c)
            ClearDescVariable()
            Desc.Pid = p(1)
            Desc.Designation = p(2)
            WriteRecord(f, CShort(p(0)), isNew, err)
        Next
        ReIndex(f, err)
        Return f
    End Function

    ''' <summary>Calls a method of the program's own forms, private ones included, as its menu does.</summary>
    Friend Function Run(ByVal obj As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return obj.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(obj, args)
    End Function

    ''' <summary>The program's folder as its support-file path, as CheckLoadFiles leaves it.</summary>
    Friend Sub UseProgramSupportFiles()
        SupportFilePath = WinDesc.My.MyProject.Application.Info.DirectoryPath & "/"
    End Sub

    Friend Sub SetField(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        obj.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(obj, value)
    End Sub
End Module

''' <summary>Starts the NGS stand-in (stubs/NgsServer, built beside the tests) under Mono on a free
''' port for the tests of one class, and stops it afterwards.</summary>
Public Class NgsServerFixture
    Implements IDisposable
    Public ReadOnly Url As String
    Private ReadOnly Proc As Process

    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NgsServer.exe")
        Proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Proc.BeginOutputReadLine()
        Url = "HTTP://127.0.0.1:" & port
        For i As Integer = 1 To 100
            Try
                Using wc As New WebClient
                    wc.DownloadString(Url & "/")
                End Using
                Exit For
            Catch ex As WebException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Proc.HasExited Then Proc.Kill()
    End Sub
End Class
