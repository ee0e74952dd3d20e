Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' The .des record layer: the Desc record (one fixed-length record per mark; record 1 is the
''' project header, SSN 0000), the file names derived from DesFile, the settings globals read by
''' CheckLoadFiles, and the routines that read, write, index and compress the records.
''' </summary>
Public Module modWriteDesc

    ''' <summary>
    ''' Each member is a fixed-width string, so Len(Desc) is the sum of the widths and is the record
    ''' length OpenDes passes to FileOpen. Changing a width or the member order moves every later
    ''' field in existing files. Padded reads the VBFixedString attribute of every public field, so
    ''' a new member without that attribute makes Padded fail.
    ''' </summary>
    Public Structure DescRecord
        <VBFixedString(4)> Public SSNum As String
        <VBFixedString(6)> Public Pid As String
        <VBFixedString(50)> Public Designation As String
        <VBFixedString(50)> Public Alias_Renamed As String
        <VBFixedString(5)> Public Application As String
        <VBFixedString(4)> Public BoxScore As String
        <VBFixedString(1)> Public Condition As String
        <VBFixedString(6)> Public CorrNE As String
        <VBFixedString(6)> Public CorrSn As String
        <VBFixedString(4)> Public CORSID As String
        <VBFixedString(2)> Public Country As String
        <VBFixedString(25)> Public County As String
        ''' <summary>
        ''' DescriptiveText and HistoricalText, at 4900 characters each, take up most of each
        ''' record's length.
        ''' </summary>
        <VBFixedString(4900)> Public DescriptiveText As String
        <VBFixedString(1)> Public Discrepancy As String
        <VBFixedString(1)> Public DiscrepRun As String
        <VBFixedString(1)> Public DRCode As String
        <VBFixedString(8)> Public DynHt As String
        <VBFixedString(8)> Public EAdjDt As String
        <VBFixedString(1)> Public EClass As String
        <VBFixedString(2)> Public EDatum As String
        <VBFixedString(4)> Public EEpoch As String
        <VBFixedString(8)> Public EHt As String
        <VBFixedString(1)> Public EOrder As String
        <VBFixedString(9)> Public Epoch As String
        <VBFixedString(1)> Public ESource As String
        <VBFixedString(1)> Public ETech As String
        <VBFixedString(2)> Public FileRevision As String
        <VBFixedString(5)> Public FileVersion As String
        <VBFixedString(1)> Public FmtFlag As String
        <VBFixedString(10)> Public GHt As String
        <VBFixedString(1)> Public GModel As String
        <VBFixedString(8)> Public GravSigma As String
        <VBFixedString(1)> Public GSource As String
        <VBFixedString(8)> Public HAdjDate As String
        <VBFixedString(1)> Public Hardware As String
        <VBFixedString(1)> Public HClass As String
        <VBFixedString(2)> Public HDat As String
        <VBFixedString(1)> Public Hemi1 As String
        <VBFixedString(1)> Public Hemi2 As String
        <VBFixedString(4900)> Public HistoricalText As String
        <VBFixedString(1)> Public HObsChk As String
        <VBFixedString(1)> Public HOrder As String
        <VBFixedString(1)> Public HSource As String
        <VBFixedString(1)> Public HTech As String
        <VBFixedString(6)> Public Laplace As String
        <VBFixedString(12)> Public Lat27 As String
        <VBFixedString(12)> Public Latitude As String
        <VBFixedString(1)> Public LoadThisDesc As String
        <VBFixedString(6)> Public LogoAgcyCode As String
        <VBFixedString(13)> Public Lon27 As String
        <VBFixedString(13)> Public Longitude As String
        <VBFixedString(6)> Public LRADist As String
        <VBFixedString(6)> Public LRAEast As String
        <VBFixedString(6)> Public LRAEllip As String
        <VBFixedString(6)> Public LRAHorz As String
        <VBFixedString(6)> Public LRANorth As String
        <VBFixedString(8)> Public ModGrav As String
        <VBFixedString(6)> Public MonAgcySymbol As String
        <VBFixedString(3)> Public MonCOP As String
        <VBFixedString(8)> Public MonDate As String
        <VBFixedString(1)> Public NeighborRun As String
        <VBFixedString(6)> Public NRADist As String
        <VBFixedString(6)> Public NRAEast As String
        <VBFixedString(6)> Public NRAEllip As String
        <VBFixedString(6)> Public NRAh As String
        <VBFixedString(6)> Public NRAHorz As String
        <VBFixedString(6)> Public NRANorth As String
        <VBFixedString(1)> Public OHC As String
        <VBFixedString(10)> Public OHt As String
        <VBFixedString(1)> Public OrigBMDest As String
        <VBFixedString(9)> Public OrthoEpoch As String
        <VBFixedString(4)> Public Pack As String
        <VBFixedString(1)> Public Photo As String
        <VBFixedString(35)> Public Quad As String
        <VBFixedString(6)> Public RcvrAgcySymbol As String
        <VBFixedString(3)> Public RcvrCOP As String
        <VBFixedString(8)> Public RcvrDate As String
        <VBFixedString(1)> Public RecCode As String
        <VBFixedString(22)> Public RecFileName As String
        <VBFixedString(360)> Public RecHistory As String
        <VBFixedString(1)> Public Restart As String
        <VBFixedString(1)> Public RFP As String
        <VBFixedString(4)> Public RFPHeight As String
        <VBFixedString(2)> Public RFPUnits As String
        <VBFixedString(4)> Public RPDepth As String
        <VBFixedString(2)> Public RPUnits As String
        <VBFixedString(50)> Public RstDesig As String
        <VBFixedString(6)> Public RstPid As String
        <VBFixedString(1)> Public Satellite As String
        <VBFixedString(8)> Public SatRptDt As String
        <VBFixedString(1)> Public SetCond As String
        <VBFixedString(2)> Public SlDepthUnits As String
        <VBFixedString(4)> Public SleeveDepth As String
        <VBFixedString(1)> Public Software As String
        <VBFixedString(5)> Public SPCSZone1 As String
        <VBFixedString(5)> Public SPCSZone2 As String
        <VBFixedString(5)> Public SPCSZone3 As String
        <VBFixedString(5)> Public SPCSZone4 As String
        <VBFixedString(5)> Public SPCSZone5 As String
        <VBFixedString(5)> Public SpecCS As String
        <VBFixedString(1)> Public SpellCheck As String
        <VBFixedString(1)> Public StabOver As String
        <VBFixedString(50)> Public Stamping As String
        <VBFixedString(2)> Public State As String
        <VBFixedString(40)> Public SubmitEmail As String
        <VBFixedString(30)> Public SubmitName As String
        <VBFixedString(1)> Public SurfCat As String
        <VBFixedString(1)> Public SurfMag As String
        <VBFixedString(2)> Public SurfMkr As String
        <VBFixedString(2)> Public SurfSet As String
        <VBFixedString(32)> Public SurfSetPhrase As String
        <VBFixedString(1)> Public Trans As String
        <VBFixedString(1)> Public UdgCat As String
        <VBFixedString(1)> Public UdgMag As String
        <VBFixedString(2)> Public UdgMkr As String
        <VBFixedString(2)> Public UdgSet As String
        <VBFixedString(8)> Public UdgSetDate As String
        <VBFixedString(1)> Public UdgStab As String
        <VBFixedString(8)> Public UID As String
        <VBFixedString(8)> Public VAdjDt As String
        <VBFixedString(1)> Public VClass As String
        <VBFixedString(2)> Public VDatum As String
        <VBFixedString(6)> Public VMNum As String
        <VBFixedString(6)> Public VMNum2 As String
        <VBFixedString(6)> Public VMNum3 As String
        <VBFixedString(6)> Public VMNum4 As String
        <VBFixedString(1)> Public VObsChk As String
        <VBFixedString(8)> Public VObsDt As String
        <VBFixedString(1)> Public VOrder As String
        <VBFixedString(1)> Public VSource As String
        <VBFixedString(1)> Public VTech As String
        <VBFixedString(1)> Public EndOfRecMkr As String
    End Structure

    ''' <summary>
    ''' Desc is the shared working record. ReadRecord, FindRecord and ReadRecLatLon load into it,
    ''' ClearDescVariable blanks it, and WriteRecord stamps its SSNum and writes it.
    ''' </summary>
    Public Desc As DescRecord
    Public Desc2 As DescRecord

    ''' <summary>Record number in DesFile by SSN (0 = no such SSN); RecordNumber(0) is the header.</summary>
    Public RecordNumber(9999) As Integer
    ''' <summary>
    ''' Only ReIndex sets HighSSN and LowSSN here, and it leaves both 0 when no record after the
    ''' header has a positive SSN.
    ''' </summary>
    Public HighSSN, LowSSN, LastSSN, SSN As Short

    'file names derived from DesFile
    Public DesFile As String = ""
    Public ErrFile, InxFile, BbkFile, GPSFile, DisFile, NbrFile, AscFile, CSVFile, POIFile, HdrFile, CTFile, DtCkFile As String
    Public BbkObsFile, NdxFile, TraFileName As String

    'settings read by CheckLoadFiles (Windesc.ini, Defaults.txt) and the registry
    Public SupportFilePath As String = ""
    Public BaseUrl, BaseFtp, gblPhotoDir, gblRevision As String
    Public gblHorzDatum, gblVertDatum, gblZone1, gblZone2, gblZone3, gblZone4, gblZone5 As String
    Public gblCountry, gblState, gblCounty, gblGroup, gblAgency, gblCOP, gblUnits, gblHemi1, gblHemi2 As String
    Public gblMkCat, gblMkType, gblMkMagCode, gblMkSetCode, gblMkStab As String
    Public gblProjTitle, gblProjStartDt, gblProjCompDt, gblLatShift, gblLonShift As String
    Public gblCurrentLine As Integer

    'flags, counters and lists
    Public blnInHse, blnRestart As Boolean
    Public blnDiscrepFormActive, blnErrFormActive, blnHistTextFormActive, blnWebRecFormActive As Boolean
    Public NumErrs, NumWarn As Integer
    Public dtFirstObs As Date
    Public arrLearn1(), arrLearn2(), arrIgnored() As String

    Public Const sNull As String = ""

    ''' <summary>Left-justified: padded with spaces or cut to exactly n characters.</summary>
    Public Function Fmt3(ByVal s As String, ByVal n As Integer) As String
        ' Nothing is treated as "". The value is followed by n spaces and then cut to n, so it is
        ' always exactly n characters. Fmt3("AB", 4) gives "AB  " and Fmt3("ABCDEF", 4) gives
        ' "ABCD".
        If s Is Nothing Then s = ""
        Return Strings.Left(RemNull(s) & Space(n), n)
    End Function

    Public Enum KeypressOpts
        ''' <summary>
        ''' Same value as mode 1 of CheckKeyPress, which allows digits only.
        ''' </summary>
        KeyPressNumbers = 1
    End Enum

    Public Enum eCheckKeyType
        ''' <summary>
        ''' Same value as mode 3 of CheckKeyPress, which allows upper-case letters, digits and
        ''' blanks.
        ''' </summary>
        cKeyUpper = 3
    End Enum

    Public Enum eFieldType
        FORTRAN_Date = 1
        FORTRAN_AlphaNumeric = 3
        FORTRAN_Alpha = 4
        FORTRAN_Numeric = 9
    End Enum

    Public Enum E_WhereCall
        IDBDataTotal = 3
        VDataTotal = 3
    End Enum

    Public Const enmNGS As Integer = 3

    ''' <summary>Filters a typed key: 1 digits; 2 and 9 digits and "."; 3 upper-case letters,
    ''' digits and blanks; 4 upper-case letters and blanks; 6 Y or N; 7 compass letters; 8 digits, ".", "-"
    ''' and blanks. Enter moves to the next field.</summary>
    Public Sub CheckKeyPress(ByVal e As KeyPressEventArgs, ByVal intMode As Integer)
        Dim c As Char = e.KeyChar
        ' Backspace and an already-cleared key pass through untouched, so editing always works in
        ' every mode.
        If c = vbBack Or c = Chr(0) Then Exit Sub
        If c = vbCr Then
            ' Enter moves the focus by sending a Tab and is then cleared, so it never reaches the
            ' control as a character.
            SendKeys.Send("{TAB}")
            e.KeyChar = Chr(0)
        Else
            ' Upper-casing comes before the test, so in these modes a typed "w" is accepted and
            ' replaced by "W" (mode 7), not rejected.
            If intMode = 3 Or intMode = 4 Or intMode = 6 Or intMode = 7 Then c = Char.ToUpper(c)
            Dim ok As Boolean
            Select Case intMode
                Case 1 : ok = Char.IsDigit(c)
                Case 2, 9 : ok = Char.IsDigit(c) Or c = "."c
                Case 3 : ok = (c >= "A"c And c <= "Z"c) Or Char.IsDigit(c) Or c = " "c
                Case 4 : ok = (c >= "A"c And c <= "Z"c) Or c = " "c
                Case 6 : ok = c = "Y"c Or c = "N"c
                Case 7 : ok = "NSEW".Contains(c)
                Case 8 : ok = Char.IsDigit(c) Or c = "."c Or c = "-"c Or c = " "c
                ' Any mode not listed, such as 5, accepts every key.
                Case Else : ok = True
            End Select
            If ok Then
                e.KeyChar = c
            Else
                Beep()
                e.KeyChar = Chr(0)
            End If
        End If
        ' Every cleared key, whether Enter or a rejected key, is marked handled so the control
        ' ignores it.
        If e.KeyChar = Chr(0) Then e.Handled = True
    End Sub

    ''' <summary>Sets every member of Desc to "".</summary>
    Public Sub ClearDescVariable()
        Desc = BlankRecord()
    End Sub

    Private Function BlankRecord() As DescRecord
        ' The structure is boxed first because FieldInfo.SetValue on an unboxed structure would
        ' change a temporary copy and lose the change. Members end up "" rather than blank-padded;
        ' padding is applied only when writing.
        Dim o As ValueType = New DescRecord
        For Each f As Reflection.FieldInfo In GetType(DescRecord).GetFields()
            f.SetValue(o, "")
        Next
        Return CType(o, DescRecord)
    End Function

    ''' <summary>FilePut of a description record writes it blank-padded: Mono's FilePut writes an empty
    ''' member as NUL bytes where the framework writes blanks (Trim then leaves the NULs). Every other
    ''' FilePut is the Visual Basic runtime's.</summary>
    Public Sub FilePut(ByVal FileNumber As Integer, ByVal Value As DescRecord, Optional ByVal RecordNumber As Long = -1)
        ' The fully qualified call reaches the runtime's FilePut rather than these overloads.
        ' Inside this module a call with a DescRecord binds to this overload, so every record
        ' written here goes through Padded.
        Global.Microsoft.VisualBasic.FileSystem.FilePut(FileNumber, Padded(Value), RecordNumber)
    End Sub

    Public Sub FilePut(ByVal FileNumber As Integer, ByVal Value As String, Optional ByVal RecordNumber As Long = -1, Optional ByVal StringIsFixedLength As Boolean = False)
        Global.Microsoft.VisualBasic.FileSystem.FilePut(FileNumber, Value, RecordNumber, StringIsFixedLength)
    End Sub

    Public Sub FilePut(ByVal FileNumber As Integer, ByVal Value As Array, Optional ByVal RecordNumber As Long = -1)
        Global.Microsoft.VisualBasic.FileSystem.FilePut(FileNumber, Value, RecordNumber)
    End Sub

    ''' <summary>The record with each member blank-padded to its width.</summary>
    Private Function Padded(ByVal d As DescRecord) As DescRecord
        ' The record is boxed so the field updates stick, as in BlankRecord. The caller's copy is
        ' untouched because d is passed by value.
        Dim o As ValueType = d
        For Each f As Reflection.FieldInfo In GetType(DescRecord).GetFields()
            ' Fmt3 also truncates over-long values. A Pid of "AB1234X" is written as "AB1234", and
            ' an empty Condition is written as one space.
            Dim n As Integer = CType(f.GetCustomAttributes(GetType(VBFixedStringAttribute), False)(0), VBFixedStringAttribute).Length
            f.SetValue(o, Fmt3(CStr(f.GetValue(o)), n))
        Next
        Return CType(o, DescRecord)
    End Function

    ''' <summary>Converts a record read from an older file to the current field conventions.</summary>
    Public Function V4Desc(ByVal d As DescRecord) As DescRecord
        Dim o As ValueType = d
        For Each f As Reflection.FieldInfo In GetType(DescRecord).GetFields()
            ' Members left as Nothing become "" so the later comparisons and Trim calls see
            ' strings.
            If f.GetValue(o) Is Nothing Then f.SetValue(o, "")
        Next
        d = CType(o, DescRecord)
        ' For DRCode "D", the receiver fields are blanked, Condition is forced to "S" and the PID
        ' is blanked. For "N", only SurfCat and LogoAgcyCode change. Any other code leaves the
        ' record as read.
        If d.DRCode = "D" Then
            d.RecCode = " " : d.RcvrAgcySymbol = "" : d.RcvrCOP = Space(3) : d.RcvrDate = Space(8)
            d.Condition = "S" : d.Pid = Space(6)
        ElseIf d.DRCode = "N" Then
            d.SurfCat = "" : d.LogoAgcyCode = " "
        End If
        Return d
    End Function

    Private Function OpenDes(ByVal FileName As String) As Integer
        ' FreeFile gives an unused file number. Random mode with record length Len(Desc) lets
        ' FileGet and FilePut address whole records by number. Compress opens its temporary file
        ' through here after deleting it, so the open must also create a missing file.
        OpenDes = FreeFile()
        FileOpen(OpenDes, FileName, OpenMode.Random, OpenAccess.ReadWrite, OpenShare.Shared, Len(Desc))
    End Function

    Private Function RecCount(ByVal fn As Integer) As Integer
        ' Integer division ignores a partial record at the end. A file of three records plus 10
        ' bytes counts as 3.
        Return CInt(LOF(fn) \ Len(Desc))
    End Function

    ''' <summary>The record number that holds SSN in the open file (1 for SSN 0), or 0.</summary>
    Private Function FindSSN(ByVal fn As Integer, ByVal nSSN As Integer) As Integer
        Dim r As DescRecord = Nothing
        Dim n As Integer = RecCount(fn)
        ' The header is always record 1 when the file has any records, and its SSNum is not
        ' checked.
        If nSSN = 0 Then Return If(n >= 1, 1, 0)
        ' RecordNumber is only a hint, because it may be stale after records move. It is trusted
        ' only when the record it names really carries this SSN. An SSN outside 0 to 9999 raises
        ' an exception here, which the callers catch.
        Dim i As Integer = RecordNumber(nSSN)
        If i > 1 AndAlso i <= n Then
            FileGet(fn, r, i)
            If Val(RemNull(r.SSNum)) = nSSN And Trim(RemNull(r.SSNum)) <> "" Then Return i
        End If
        ' Fallback linear scan that skips blanked records and returns the first match. For
        ' example, if the cache says SSN 12 is record 5 but record 5 was blanked, the scan finds
        ' the record whose SSNum reads "0012".
        For i = 2 To n
            FileGet(fn, r, i)
            If Trim(RemNull(r.SSNum)) <> "" AndAlso Val(RemNull(r.SSNum)) = nSSN Then Return i
        Next
        Return 0
    End Function

    ''' <summary>Loads the record of SSN (0 = header) into Desc. Status 0 = loaded, 1 = not found.</summary>
    Public Sub ReadRecord(ByVal FileName As String, ByRef Status As Short, ByVal nSSN As Short)
        Dim fn As Integer = 0
        ' Status starts as "not found", so both a missing SSN and any exception report 1.
        Status = 1
        Try
            fn = OpenDes(FileName)
            Dim i As Integer = FindSSN(fn, nSSN)
            If i > 0 Then
                ClearDescVariable()
                ' Unlike FindRecord and ReadRecLatLon, this puts the record into Desc as read,
                ' without V4Desc.
                FileGet(fn, Desc, i)
                Status = 0
            End If
        Catch ex As Exception
            Status = 1
        Finally
            ' FreeFile never returns 0, so fn = 0 means the open never happened and there is
            ' nothing to close.
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Writes Desc as the record of SSN (0 = header, always record 1): replaced if it
    ''' exists, else appended (NewRec = True). ErrMsg is "" on success.</summary>
    Public Sub WriteRecord(ByVal FileName As String, ByVal nSSN As Short, ByRef NewRec As Boolean, ByRef ErrMsg As String)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            fn = OpenDes(FileName)
            ' SSNum is written into the global Desc itself before the write, so the stored record
            ' can be found by SSN later. The caller's Desc keeps this value afterwards.
            Desc.SSNum = nSSN.ToString("0000")
            Dim i As Integer = FindSSN(fn, nSSN)
            NewRec = (i = 0)
            ' Records blanked by DeleteRecord are not reused; a new mark always goes after the
            ' last record. For example, a new SSN 42 in a 7-record file becomes record 8 and
            ' RecordNumber(42) = 8. In an empty file the header (SSN 0) becomes record 1.
            If i = 0 Then i = RecCount(fn) + 1
            FilePut(fn, Desc, i)
            RecordNumber(nSSN) = i
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Blanks the record of SSN; Compress then removes it.</summary>
    Public Sub DeleteRecord(ByVal FileName As String, ByVal nSSN As Short, ByRef ErrMsg As String)
        Dim fn As Integer = 0
        ErrMsg = ""
        Try
            fn = OpenDes(FileName)
            Dim i As Integer = FindSSN(fn, nSSN)
            ' Requiring more than 1 protects the header: SSN 0 maps to record 1 and so reports
            ' "not found" instead of being blanked.
            If i > 1 Then
                ' The blank record is written padded, so SSNum becomes spaces. FindSSN, ReIndex
                ' and the search routines all skip it, and the record count stays the same until
                ' Compress.
                FilePut(fn, BlankRecord(), i)
                RecordNumber(nSSN) = 0
            Else
                ErrMsg = "SSN " & nSSN.ToString("0000") & " not found."
            End If
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Rewrites the file without its blanked records (a blank SSN), then reindexes.</summary>
    Public Sub Compress(ByVal FileName As String, ByRef ErrMsg As String)
        Dim fIn As Integer = 0, fOut As Integer = 0
        Dim TmpFile As String = FileName & ".tmp"
        Dim r As DescRecord = Nothing
        ErrMsg = ""
        Try
            ' A Random-mode open does not shorten an existing file, so a leftover temporary file
            ' would keep stale records beyond the new end and they would be copied back.
            If File.Exists(TmpFile) Then File.Delete(TmpFile)
            fIn = OpenDes(FileName)
            fOut = OpenDes(TmpFile)
            Dim j As Integer = 0
            For i As Integer = 1 To RecCount(fIn)
                FileGet(fIn, r, i)
                ' Record 1 is kept whatever it holds, and the surviving records are renumbered
                ' without gaps. For example, header, SSN 1, blank, SSN 3 becomes header, SSN 1,
                ' SSN 3, with SSN 3 moving from record 4 to record 3.
                If i = 1 Or Trim(RemNull(r.SSNum)) <> "" Then
                    j += 1
                    FilePut(fOut, r, j)
                End If
            Next
            ' Both files are closed before the copy so the data is complete on disk. The handles
            ' are then set to 0 so Finally does not close them a second time.
            FileClose(fIn, fOut)
            fIn = 0 : fOut = 0
            ' The original file is changed only at this copy, so a failure during the loop leaves
            ' it as it was.
            File.Copy(TmpFile, FileName, True)
            File.Delete(TmpFile)
            ' Record numbers shifted, so RecordNumber must be rebuilt. Any ReIndex error becomes
            ' this routine's ErrMsg.
            ReIndex(FileName, ErrMsg)
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fIn > 0 Then FileClose(fIn)
            If fOut > 0 Then FileClose(fOut)
        End Try
    End Sub

    ''' <summary>Rebuilds RecordNumber() (element 0 = 1, the header), LowSSN and HighSSN.</summary>
    Public Sub ReIndex(ByVal FileName As String, ByRef ErrMsg As String)
        Dim fn As Integer = 0
        Dim r As DescRecord = Nothing
        ErrMsg = ""
        ' The index is cleared before opening, so after a failure RecordNumber holds only what was
        ' rebuilt up to that point.
        Array.Clear(RecordNumber, 0, RecordNumber.Length)
        LowSSN = 0 : HighSSN = 0
        Try
            fn = OpenDes(FileName)
            Dim n As Integer = RecCount(fn)
            If n > 0 Then RecordNumber(0) = 1
            For i As Integer = 2 To n
                FileGet(fn, r, i)
                If Trim(RemNull(r.SSNum)) <> "" Then
                    ' CShort overflows above 32767 and RecordNumber accepts only 0 to 9999. Either
                    ' case ends the rebuild through the Catch.
                    Dim s As Short = CShort(Val(RemNull(r.SSNum)))
                    If s > 0 Then
                        ' When an SSN appears twice, the later record's number wins.
                        RecordNumber(s) = i
                        If s > HighSSN Then HighSSN = s
                        ' LowSSN = 0 means "none yet", so the first positive SSN sets it. For SSNs
                        ' 5, 2 and 9, LowSSN is 2 and HighSSN is 9.
                        If LowSSN = 0 Or s < LowSSN Then LowSSN = s
                    End If
                End If
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Sets HighSSN and LowSSN from DesFile.</summary>
    Public Sub GetHighestSSN(ByRef ErrMsg As String)
        ' This also rebuilds RecordNumber for DesFile as a side effect.
        ReIndex(DesFile, ErrMsg)
    End Sub

    ''' <summary>Loads the mark whose record satisfies Match into Desc; True if found.</summary>
    Private Function FindRecord(ByVal Match As Func(Of DescRecord, Boolean)) As Boolean
        ' The open is outside the Try, so a failure to open reaches the caller. ReadRecPID and
        ' ReadRecDesig catch it.
        Dim fn As Integer = OpenDes(DesFile)
        Dim r As DescRecord = Nothing
        Try
            ' The scan starts at record 2, so the header never matches, and the first match in
            ' file order wins. Return inside the Try still runs Finally, which closes the file.
            ' Desc is unchanged when nothing matches.
            For i As Integer = 2 To RecCount(fn)
                FileGet(fn, r, i)
                If Trim(RemNull(r.SSNum)) <> "" AndAlso Match(r) Then
                    Desc = V4Desc(r)
                    Return True
                End If
            Next
        Finally
            FileClose(fn)
        End Try
        Return False
    End Function

    ''' <summary>Loads the mark with this PID. Status 0 = found, 2 = no such PID, 1 = error.</summary>
    Public Sub ReadRecPID(ByRef Status As Short, ByVal PID As String)
        Try
            ' AndAlso skips the search for a blank PID. The match is trimmed and case-insensitive,
            ' so "ab1234 " finds "AB1234". 0S and 2S are Short literals to match Status.
            Status = If(Trim(PID) <> "" AndAlso FindRecord(Function(r) UCase(Trim(RemNull(r.Pid))) = UCase(Trim(PID))), 0S, 2S)
        Catch ex As Exception
            Status = 1
        End Try
    End Sub

    ''' <summary>Loads the mark with this designation; ErrMsg "Point Not Found" when none.</summary>
    Public Sub ReadRecDesig(ByVal Desig As String, ByRef ErrMsg As String)
        ErrMsg = ""
        Try
            ' OrElse skips the search for a blank designation. A blank designation, like a missing
            ' one, gives "Point Not Found".
            If Trim(Desig) = "" OrElse Not FindRecord(Function(r) UCase(Trim(RemNull(r.Designation))) = UCase(Trim(Desig))) Then ErrMsg = "Point Not Found"
        Catch ex As Exception
            ErrMsg = ex.Message
        End Try
    End Sub

    ''' <summary>Loads the mark nearest to the packed DMS position, within Limit metres; Desc is
    ''' cleared when there is none.</summary>
    Public Sub ReadRecLatLon(ByVal Lat As String, ByVal Lon As String, ByVal Limit As Integer, ByRef ErrMsg As String)
        Dim fn As Integer = 0
        Dim r As DescRecord = Nothing
        Dim best As Double = Limit, d As Double
        ' These conversions run before the Try, so an exception from them reaches the caller
        ' instead of ErrMsg.
        Dim la As Double = DMSToRad(Lat), lo As Double = DMSToRad(Lon)
        ErrMsg = ""
        ' Desc is cleared first, so it stays blank when no mark is within Limit.
        ClearDescVariable()
        Try
            fn = OpenDes(DesFile)
            For i As Integer = 2 To RecCount(fn)
                FileGet(fn, r, i)
                ' A record whose latitude reads as 0, including a blank one, is never a candidate.
                If Trim(RemNull(r.SSNum)) <> "" And Val(RemNull(r.Latitude)) <> 0 Then
                    Dim la2 As Double = DMSToRad(Trim(RemNull(r.Latitude)))
                    Dim lo2 As Double = DMSToRad(Trim(RemNull(r.Longitude)))
                    ' Flat-earth approximation with a 6371000 m radius, where the longitude
                    ' difference is scaled by the cosine of the search latitude. A latitude
                    ' difference of 0.000001 rad comes to about 6.4 m.
                    d = 6371000.0 * Math.Sqrt((la2 - la) ^ 2 + ((lo2 - lo) * Math.Cos(la)) ^ 2)
                    ' best starts at Limit and ties are accepted. With Limit 100, a mark at 80 m
                    ' is taken, one at 120 m is skipped, and a later mark at 80 m replaces the
                    ' first.
                    If d <= best Then
                        best = d
                        Desc = V4Desc(r)
                    End If
                End If
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
    End Sub

    ''' <summary>Keys() = the SSN and PIDs() = the PID of each mark with a PID, in file order
    ''' (0-based). With OnlyNoHistText only marks without historical text.</summary>
    Public Sub GetAllPids(ByVal FileName As String, ByRef Keys() As String, ByRef PIDs() As String, ByRef Extra As String, ByRef ErrMsg As String, ByVal OnlyNoHistText As Boolean)
        Dim fn As Integer = 0
        Dim r As DescRecord = Nothing
        Dim k As New List(Of String), p As New List(Of String)
        ErrMsg = ""
        Try
            fn = OpenDes(FileName)
            For i As Integer = 2 To RecCount(fn)
                FileGet(fn, r, i)
                If Trim(RemNull(r.SSNum)) <> "" And Trim(RemNull(r.Pid)) <> "" Then
                    If Not OnlyNoHistText Or Trim(RemNull(r.HistoricalText)) = "" Then
                        ' Keys keep SSNum as stored (untrimmed, four characters), while PIDs are
                        ' trimmed. Both lists grow together, so the same index pairs a key with
                        ' its PID.
                        k.Add(RemNull(r.SSNum))
                        p.Add(Trim(RemNull(r.Pid)))
                    End If
                End If
            Next
        Catch ex As Exception
            ErrMsg = ex.Message
        Finally
            If fn > 0 Then FileClose(fn)
        End Try
        If k.Count = 0 Then
            ' When nothing qualifies, both arrays still hold one "" element so callers can read
            ' element 0. The message is set only when no earlier error occurred and no filter is
            ' in use.
            Keys = New String(0) {""} : PIDs = New String(0) {""}
            If ErrMsg = "" And Not OnlyNoHistText Then ErrMsg = "No Pids in file."
        Else
            Keys = k.ToArray : PIDs = p.ToArray
        End If
        ' For example, PIDs "AB1234" and "CD5678" give Extra "AB1234,CD5678". With none, Extra is
        ' "".
        Extra = Join(PIDs, ",")
    End Sub

    ''' <summary>Replaces every Chr(0) in DesFile with a space.</summary>
    Public Sub RemNullInDesFile()
        Dim b() As Byte = File.ReadAllBytes(DesFile)
        For i As Integer = 0 To b.Length - 1
            ' Every zero byte in every record, including the header, becomes a space (32). The
            ' length is unchanged, so record offsets stay the same.
            If b(i) = 0 Then b(i) = 32
        Next
        File.WriteAllBytes(DesFile, b)
    End Sub

    ''' <summary>Reads Size characters (fewer at the end of the file) from a Binary file.</summary>
    Public Sub GetFixedString(ByRef Buf As String, ByVal Size As Short, ByVal FileNum As Short)
        ' Seek gives the 1-based position of the next byte, so LOF - Seek + 1 bytes remain. With
        ' LOF 100, Seek 96 and Size 10, n is 5.
        Dim n As Long = Math.Min(CLng(Size), LOF(FileNum) - Seek(FileNum) + 1)
        ' Buf is sized first because FileGet on a string in a Binary file reads as many characters
        ' as the string already holds. At the end of the file, Buf becomes "" and nothing is read.
        Buf = If(n > 0, Space(CInt(n)), "")
        If n > 0 Then FileGet(FileNum, Buf)
    End Sub

    ''' <summary>
    ''' The designation without the trailing words that repeat the setting data: the 4-digit year
    ''' found in strYrSet ("1934" or "19340615"), the agency symbol, the logo agency and the county
    ''' ("X", "X COUNTY", "X CO"), removed from the end one at a time (any case), with a comma or
    ''' dash left before them, until none is left: "K 123 USGS 1934" -> "K 123". The rest is kept
    ''' as written (trimmed); a designation that is only such a word is kept. strStamping and the
    ''' two flags are not used.
    ''' </summary>
    Public Function ShortDesi(ByVal strDesig As String, ByVal strYrSet As String, ByVal strCounty As String, ByVal strAgency As String,
                              ByVal strStamping As String, ByVal strLogo As String, ByVal blnOpt1 As Boolean, ByVal blnOpt2 As Boolean) As String
        Dim d As String = Trim(RemNull(strDesig))
        Dim tails As New List(Of String)
        Dim yr As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(RemNull(strYrSet), "\d{4}")
        If yr.Success Then tails.Add(yr.Value)
        For Each a As String In {strAgency, strLogo}
            If Trim(RemNull(a)) <> "" Then tails.Add(UCase(Trim(RemNull(a))))
        Next
        Dim c As String = UCase(Trim(RemNull(strCounty)))
        ' All three county forms are tried, so "ADAMS COUNTY", "ADAMS CO" and "ADAMS" are each
        ' removed whole.
        If c <> "" Then tails.AddRange({c & " COUNTY", c & " CO", c})
        Dim changed As Boolean = True
        Do While changed
            changed = False
            For Each t As String In tails
                ' Matching is on the upper-cased text, but d keeps its own case. The leading space
                ' means a tail only matches as a separate final word.
                If UCase(d).EndsWith(" " & t) Then
                    ' Separators left before the removed word are trimmed too, so "K 123 - USGS"
                    ' becomes "K 123".
                    d = Strings.Left(d, Len(d) - Len(t) - 1).TrimEnd(" "c, ","c, "-"c)
                    changed = True
                    ' The pass restarts after each removal, so tails in any order come off. "K 123
                    ' 1934 USGS" loses USGS, then 1934. Each removal shortens d, so the loop ends
                    ' on the first pass that removes nothing.
                    Exit For
                End If
            Next
        Loop
        Return d
    End Function

End Module
