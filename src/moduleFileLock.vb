''' <summary>
''' An empty class with no members or behavior.
''' </summary>
Public Class moduleFileLock

End Class
