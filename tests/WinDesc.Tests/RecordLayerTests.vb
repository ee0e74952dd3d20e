Imports System.IO
Imports WinDesc
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class RecordLayerTests
    ''' <summary>
    ''' xUnit builds a new instance of this class for every fact, so each test gets its own fresh
    ''' folder from NewDir, and its own job.des file.
    ''' </summary>
    Private ReadOnly Dir As String = NewDir()

    Private Function MakeDes(ParamArray marks() As String) As String
        ' Each mark string is "ssn|pid|designation". An empty middle field gives a mark with no
        ' PID, as the GetAllPids test uses.
        Return TestFiles.MakeDes(Path.Combine(Dir, "job.des"), marks)
    End Function

    <Fact>
    Public Sub MarksWrittenReadBackBySsnPidAndDesignation()
        Dim f As String = MakeDes("7|AB1234|FIRST MARK", "12|CD5678|SECOND MARK")
        Dim st As Short, err As String = ""
        Assert.Equal(3L, FileLen(f) \ Len(Desc))
        Assert.Equal(1, RecordNumber(0))
        Assert.Equal(7S, LowSSN)
        Assert.Equal(12S, HighSSN)

        ReadRecord(f, st, 12)
        Assert.Equal(0S, st)
        Assert.Equal("SECOND MARK", Trim(RemNull(Desc.Designation)))
        ' SSN 8 lies between LowSSN 7 and HighSSN 12 but was never written. The test expects
        ' status 1 for that case, not 0.
        ReadRecord(f, st, 8)
        Assert.Equal(1S, st)
        ReadRecord(f, st, 0)
        Assert.Equal("0000", Desc.SSNum)
        Assert.Equal("PROJECT", Trim(RemNull(Desc.DescriptiveText)))

        ReadRecPID(st, "AB1234")
        Assert.Equal(0S, st)
        Assert.Equal("0007", Desc.SSNum)
        ' An unknown PID gives status 2 from ReadRecPID, while ReadRecDesig reports a miss only
        ' through its error string.
        ReadRecPID(st, "ZZ9999")
        Assert.Equal(2S, st)
        ReadRecDesig("SECOND MARK", err)
        Assert.Equal("", err)
        Assert.Equal("0012", Desc.SSNum)
        ReadRecDesig("NO SUCH MARK", err)
        Assert.Equal("Point Not Found", err)
    End Sub

    <Fact>
    Public Sub RewritingAMarkReplacesItAndAppendingReportsNew()
        Dim f As String = MakeDes("7|AB1234|FIRST MARK")
        Dim st As Short, err As String = "", isNew As Boolean
        ReadRecord(f, st, 7)
        Desc.Designation = "RENAMED"
        ' Rewriting an existing SSN overwrites it in place. isNew stays False and the file still
        ' holds two records: record 0 and the one mark.
        WriteRecord(f, 7, isNew, err)
        Assert.False(isNew)
        Assert.Equal(2L, FileLen(f) \ Len(Desc))
        ' Desc is cleared before SSN 9 is appended, so "RENAMED" is not carried into the new
        ' record. The read of SSN 7 then shows the rename was kept.
        ClearDescVariable()
        WriteRecord(f, 9, isNew, err)
        Assert.True(isNew)
        ReadRecord(f, st, 7)
        Assert.Equal("RENAMED", Trim(RemNull(Desc.Designation)))
    End Sub

    <Fact>
    Public Sub CompressDropsDeletedRecordAndKeepsTheRest()
        Dim f As String = MakeDes("1|AA0001|ONE", "2|AA0002|TWO", "3|AA0003|THREE")
        Dim st As Short, err As String = ""
        ' DeleteRecord alone keeps four records on disk. Compress cuts the file to three: record 0
        ' plus marks 1 and 3. After that, SSN 2 reads as missing (status 1) and SSN 3 as found.
        DeleteRecord(f, 2, err)
        Assert.Equal("", err)
        Compress(f, err)
        Assert.Equal("", err)
        Assert.Equal(3L, FileLen(f) \ Len(Desc))
        ReadRecord(f, st, 2)
        Assert.Equal(1S, st)
        ReadRecord(f, st, 3)
        Assert.Equal(0S, st)
        Assert.Equal(3, RecordNumber(3))
    End Sub

    <Fact>
    Public Sub AllPidsListsMarksInFileOrder()
        MakeDes("5|AA0005|FIVE", "3|AA0003|THREE", "4||NO PID")
        Dim keys() As String = Nothing, pids() As String = Nothing, extra As String = "", err As String = ""
        ' No path is passed here, so GetAllPids reads the file named by the shared DesFile. The
        ' test expects that to be the file MakeDes just wrote.
        GetAllPids(DesFile, keys, pids, extra, err, False)
        Assert.Equal("", err)
        ' Keys are four-digit SSN strings in file order (5 before 3), not sorted. The mark with an
        ' empty PID is left out of both arrays.
        Assert.Equal({"0005", "0003"}, keys)
        Assert.Equal({"AA0005", "AA0003"}, pids)
    End Sub

    <Fact>
    Public Sub RemoveNullsReplacesEveryNullInTheFile()
        Dim f As String = MakeDes("1|AA0001|ONE")
        Dim b() As Byte = File.ReadAllBytes(f)
        Assert.DoesNotContain(CByte(0), b)
        Array.Clear(b, Len(Desc) + 60, 50)
        File.WriteAllBytes(f, b)
        RemNullInDesFile()
        Assert.DoesNotContain(CByte(0), File.ReadAllBytes(f))
        Dim st As Short
        ReadRecord(f, st, 1)
        ' Only Trim is used here, without RemNull, so the field must read cleanly straight from
        ' the rewritten file.
        Assert.Equal("ONE", Trim(Desc.Designation))
    End Sub
End Class
