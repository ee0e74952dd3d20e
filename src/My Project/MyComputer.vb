Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic.FileIO

Namespace My
    ' Mono's My.Computer.FileSystem.DeleteFile fails (it takes the file for a missing folder) when it
    ' is asked to send a file to the recycle bin, as the program does. My.Computer.FileSystem is
    ' therefore this class: it hands every call to the framework's own FileSystem and moves such
    ' files to the desktop's trash folder (~/.local/share/Trash) instead.
    Partial Friend Class MyComputer
        ''' <summary>
        ''' A single wrapper is created per MyComputer, so every FileSystem access returns the same
        ''' object.
        ''' </summary>
        Private ReadOnly fs As New MyFileSystem

        ''' <summary>
        ''' Shadows makes this property, rather than any inherited member of the same name, answer
        ''' My.Computer.FileSystem.
        ''' </summary>
        Public Shadows ReadOnly Property FileSystem As MyFileSystem
            Get
                Return fs
            End Get
        End Property
    End Class

    Friend Class MyFileSystem
        ''' <summary>
        ''' Every member below forwards to this proxy, except a delete that does not delete
        ''' permanently.
        ''' </summary>
        Private ReadOnly proxy As Global.Microsoft.VisualBasic.MyServices.FileSystemProxy = New Global.Microsoft.VisualBasic.Devices.ServerComputer().FileSystem

        Public Property CurrentDirectory As String
            Get
                Return proxy.CurrentDirectory
            End Get
            Set(ByVal value As String)
                proxy.CurrentDirectory = value
            End Set
        End Property

        Public ReadOnly Property SpecialDirectories As Global.Microsoft.VisualBasic.MyServices.SpecialDirectoriesProxy
            Get
                Return proxy.SpecialDirectories
            End Get
        End Property

        Public Sub DeleteFile(ByVal file As String)
            proxy.DeleteFile(file)
        End Sub

        Public Sub DeleteFile(ByVal file As String, ByVal showUI As UIOption, ByVal recycle As RecycleOption)
            ' Only RecycleOption.DeletePermanently reaches the proxy. Any other recycle value
            ' takes the trash path below, where showUI is not used.
            If recycle = RecycleOption.DeletePermanently Then
                proxy.DeleteFile(file, showUI, recycle)
                Exit Sub
            End If
            ' The trash sits under the local application data folder. CreateDirectory leaves
            ' existing folders alone, so files and info are made only when missing.
            Dim trash As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Trash")
            ' A timestamp suffix down to milliseconds keeps names apart. For example, "a.txt"
            ' becomes "a.txt." followed by 17 digits, so deleting two files named a.txt does not
            ' collide.
            Dim name As String = IO.Path.GetFileName(file) & "." & Now.ToString("yyyyMMddHHmmssfff")
            IO.Directory.CreateDirectory(IO.Path.Combine(trash, "files"))
            IO.Directory.CreateDirectory(IO.Path.Combine(trash, "info"))
            ' The file is moved before its info is written, so a failed move leaves no stray
            ' .trashinfo file.
            IO.File.Move(file, IO.Path.Combine(trash, "files", name))
            ' The info file name matches the moved file plus ".trashinfo". It records the original
            ' full path, resolved against the current directory, and the deletion time, with each
            ' line ending in LF.
            IO.File.WriteAllText(IO.Path.Combine(trash, "info", name & ".trashinfo"), "[Trash Info]" & vbLf & "Path=" & IO.Path.GetFullPath(file) & vbLf & "DeletionDate=" & Now.ToString("yyyy-MM-ddTHH:mm:ss") & vbLf)
        End Sub

        Public Function DirectoryExists(ByVal directory As String) As Boolean
            Return proxy.DirectoryExists(directory)
        End Function

        Public Function FileExists(ByVal file As String) As Boolean
            Return proxy.FileExists(file)
        End Function

        Public Function GetDriveInfo(ByVal drive As String) As IO.DriveInfo
            Return proxy.GetDriveInfo(drive)
        End Function

        Public Function GetFileInfo(ByVal file As String) As IO.FileInfo
            Return proxy.GetFileInfo(file)
        End Function

        ''' <summary>
        ''' The wildcards array is passed on as it stands, so with no patterns given, an empty array
        ''' reaches the proxy.
        ''' </summary>
        Public Function GetFiles(ByVal directory As String, ByVal searchType As SearchOption, ByVal ParamArray wildcards() As String) As ObjectModel.ReadOnlyCollection(Of String)
            Return proxy.GetFiles(directory, searchType, wildcards)
        End Function

        Public Function GetName(ByVal path As String) As String
            Return proxy.GetName(path)
        End Function

        Public Function ReadAllText(ByVal file As String) As String
            Return proxy.ReadAllText(file)
        End Function
    End Class
End Namespace
