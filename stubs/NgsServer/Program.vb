Option Strict Off
Option Explicit On
Imports System.IO

''' <summary>
''' Stand-in for the NGS web services (the mark database "IDB", datasheets, PID lists, neighbors,
''' photo lists and NCAT) that WinDesc reaches under Windesc.ini's BASE URL. It is a small HTTP
''' server on 127.0.0.1 that answers the requests the program builds, in the formats its parsers
''' read, computed from its own data files (data/*.txt: marks, heights, recoveries, photos,
''' counties, CORS).
''' Start: mono NgsServer.exe PORT [DATA FOLDER]   (default data folder: ngsdata beside the exe)
''' Endpoints are registered by path in Routes (one Register sub per group of services); a path
''' without a route gets 404, as the real host would give.
''' </summary>
Public Module Program

    Public Function Main(ByVal args() As String) As Integer
        If args.Length < 1 OrElse Val(args(0)) <= 0 Then
            Console.Error.WriteLine("usage: mono NgsServer.exe PORT [DATA FOLDER]")
            Return 2
        End If
        Dim dataDir As String = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ngsdata"))
        Store.Load(dataDir)
        Routes.RegisterAll()
        Dim srv As New HttpServer(CInt(Val(args(0))))
        srv.Start()
        Console.WriteLine("NGS stand-in listening on http://127.0.0.1:" & args(0) & "/ (" & Store.Marks.Count & " marks)")
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
        Return 0
    End Function

End Module
