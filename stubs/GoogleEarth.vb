' Stand-in for the Google Earth desktop program, which cannot be had here.
' StartGoogleEarth hands it the KML file to open; this stand-in only records the request
' (OpenedFiles, and one line per request in GoogleEarth.log in the application-data folder)
' so the program's KML jobs run to the end.
Option Strict Off
Option Explicit On

Public Module GoogleEarth

    ''' <summary>The KML files the program asked Google Earth to open, oldest first.</summary>
    Public OpenedFiles As New List(Of String)

    ''' <summary>Records that kmlFile was to be opened; ErrMsg "" = OK.</summary>
    Public Sub OpenKml(ByVal kmlFile As String, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            OpenedFiles.Add(kmlFile)
            IO.File.AppendAllText(IO.Path.Combine(If(gblAppDataFolder, ""), "GoogleEarth.log"), Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & kmlFile & vbCrLf)
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

End Module
