Imports System.IO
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

    Friend Sub SetField(ByVal obj As Object, ByVal name As String, ByVal value As Object)
        obj.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(obj, value)
    End Sub
End Module
