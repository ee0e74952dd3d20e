' modFU declares Public NM As New NativeMethods; the framework's Microsoft.Win32.NativeMethods is Friend.
Friend Class NativeMethods
End Class
