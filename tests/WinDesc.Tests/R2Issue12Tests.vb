Imports System.IO
Imports WinDesc
Imports Xunit

''' <summary>Round 2 of the Tools jobs: the nearest-mark look-ups behind List Rinex Info.</summary>
Public Class R2Issue12Tests
    Implements IClassFixture(Of NgsServerFixture)

    Public Sub New(ByVal srv As NgsServerFixture)
        UseProgramSupportFiles()
        BaseUrl = srv.Url
    End Sub

    <Fact>
    Public Sub RinexNeighborsStayOnTheRowOfTheirFile()
        ' List Rinex Info sends its position list with row 0 (the column header) blank; the
        ' neighbors of the first file came back on row 0 and the report showed them on no file.
        Dim lats() As String = {"", "382215.1200", "", "382301.3300"}
        Dim lons() As String = {"", "0753612.5400", "", "0753501.2000"}
        Dim nbrs() As String = {""}, err As String = ""
        GetNeighborsForAllJSON(lats, lons, nbrs, err, True)
        Assert.Equal("", err)
        Assert.Equal(3, UBound(nbrs))
        Assert.True(String.IsNullOrEmpty(nbrs(0)))
        Assert.StartsWith("|HV0047|", nbrs(1))
        Assert.True(String.IsNullOrEmpty(nbrs(2)))
        Assert.StartsWith("|HV0041|", nbrs(3))
    End Sub
End Class
