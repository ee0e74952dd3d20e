Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports WinDesc
Imports Xunit

''' <summary>The photo jobs: names and EXIF dates for renaming, AutoResize/AutoCrop, photos on the
''' stand-in server and the photo window frmImage, on small JPEGs written here.</summary>
Public Class PhotoTests
    Implements IClassFixture(Of NgsServerFixture)
    Private ReadOnly Dir As String = NewDir()
    Private ReadOnly Fm As WinDesc.My.MyProject.MyForms = WinDesc.My.MyProject.Forms

    Public Sub New(ByVal srv As NgsServerFixture)
        UseProgramSupportFiles()
        BaseUrl = srv.Url
        UseProgramSupportFiles()
        ' The program's own form of the folder: modFU builds it with "\" separators.
        gblAppDataFolder = Dir & "\"
    End Sub

    ''' <summary>A JPEG of two colours (left half red, right half blue); with exifDate
    ''' ("yyyy:MM:dd HH:mm:ss") an EXIF block with that DateTimeOriginal and the GPS position
    ''' N 38 48 37.08, W 76 52 14.52 is put after SOI, big-endian ("MM") with mm.</summary>
    Private Function Jpeg(ByVal name As String, Optional ByVal w As Integer = 64, Optional ByVal h As Integer = 64,
                          Optional ByVal exifDate As String = "", Optional ByVal mm As Boolean = False) As String
        Dim f As String = Path.Combine(Dir, name), ms As New MemoryStream
        Using b As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(Color.Red)
                g.FillRectangle(Brushes.Blue, w \ 2, 0, w - w \ 2, h)
            End Using
            b.Save(ms, ImageFormat.Jpeg)
        End Using
        Dim jpg As New List(Of Byte)(ms.ToArray)
        If exifDate <> "" Then
            ' TIFF (little-endian, with mm big-endian): IFD0 with the Exif (0x8769) and GPS (0x8825)
            ' IFD pointers at 8, the Exif IFD with DateTimeOriginal (0x9003, ASCII 20) at 38, the GPS
            ' IFD (latitude and longitude with their N/W refs) at 56, the latitude and longitude
            ' rationals at 110 and 134, the date text at 158.
            Dim t As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes(If(mm, "MM" & Chr(0) & "*", "II*" & Chr(0))))
            For Each v As Integer() In {({8, 4}), ({2, 2}), ({&H8769, 2}), ({4, 2}), ({1, 4}), ({38, 4}), ({&H8825, 2}), ({4, 2}), ({1, 4}), ({56, 4}), ({0, 4}),
                                        ({1, 2}), ({&H9003, 2}), ({2, 2}), ({20, 4}), ({158, 4}), ({0, 4}),
                                        ({4, 2}), ({1, 2}), ({2, 2}), ({2, 4}), ({78, 1}), ({0, 3}), ({2, 2}), ({5, 2}), ({3, 4}), ({110, 4}),
                                        ({3, 2}), ({2, 2}), ({2, 4}), ({87, 1}), ({0, 3}), ({4, 2}), ({5, 2}), ({3, 4}), ({134, 4}), ({0, 4}),
                                        ({38, 4}), ({1, 4}), ({48, 4}), ({1, 4}), ({3708, 4}), ({100, 4}),
                                        ({76, 4}), ({1, 4}), ({52, 4}), ({1, 4}), ({1452, 4}), ({100, 4})}
                t.AddRange(If(mm, BitConverter.GetBytes(v(0)).Take(v(1)).Reverse, BitConverter.GetBytes(v(0)).Take(v(1))))
            Next
            t.AddRange(System.Text.Encoding.ASCII.GetBytes(exifDate & Chr(0)))
            Dim app1 As New List(Of Byte)({&HFF, &HE1, 0, 0})
            app1.AddRange(System.Text.Encoding.ASCII.GetBytes("Exif" & Chr(0) & Chr(0)))
            app1.AddRange(t)
            app1(2) = CByte((app1.Count - 2) \ 256) : app1(3) = CByte((app1.Count - 2) Mod 256)
            jpg.InsertRange(2, app1)
        End If
        File.WriteAllBytes(f, jpg.ToArray)
        Return f
    End Function

    <Fact>
    Public Sub RenameReadsTheDateFromExifAndTheMarkFromTheName()
        ' RenPhotoWODes builds DESIG-<num><dir>-<date>.jpg from these fields.
        Dim f As String = Jpeg("ALPHA-3NE.jpg", exifDate:="2021:05:06 10:20:30")
        Dim a As String = "", pid As String = "", desig As String = "", num As String = "", pdir As String = "", dt As String = ""
        Dim exif As Boolean, err As String = ""
        GetPhotodataFromFilename(f, pid, desig, num, pdir, dt, a, a, a, a, a, a, a, exif, a, a, a, a, err)
        Assert.Equal({"ALPHA", "3", "NE", "20210506"}, {desig, num, pdir, dt})
        Assert.True(exif)
    End Sub

    <Fact>
    Public Sub RenameUsingDesRenamesThePhotoOfATwoWordDesignation()
        ' Tools > Rename Photos Using .des File once the photo folder is known.
        MakeDes(Path.Combine(Dir, "r.des"), "1|HV0047|TOWER BASE")
        Jpeg("TOWER_BASE-1-20251201.jpg")
        gblPhotoDir = Dir & "\"
        Dim err As String = ""
        RenPhotoDesInFolder(err)
        Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Last(Function(x) x.Name = "frmViewIt").Close()
        Assert.True(File.Exists(Path.Combine(Dir, "HV0047-TOWER_BASE-1-20251201.jpg")))
        Assert.Contains("TOWER_BASE-1-20251201.jpg".PadRight(49) & "HV0047-TOWER_BASE-1-20251201.jpg", File.ReadAllText(Path.Combine(Dir, "Photo_Ren_W_des.txt")))
    End Sub

    <Fact>
    Public Sub AutoCropAndAutoResizeGive1024x768()
        ' Tools > AutoCrop with 1024x768 passes zero margins; AutoResize scales down.
        Dim c As String = Jpeg("crop.jpg", 1200, 900), r As String = Jpeg("resize.jpg", 2048, 1536), done As Boolean
        CropPhoto(c, 0, 0, 0, 0, done)
        Assert.True(done)
        ResizePhoto(r, done)
        Assert.True(done)
        For Each f As String In {c, r}
            Using img As Image = Image.FromFile(f)
                Assert.Equal(New Size(1024, 768), img.Size)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub PhotoButtonShowsTheMarksPhotoInThePhotoWindow()
        ' The photo button's ViewPhoto finds the mark's photo in the .des folder and loads it
        ' through Temp.jpg in the app-data folder (a "\" path, which GDI+ used to refuse).
        MakeDes(Path.Combine(Dir, "p.des"), "1|AB1234|ALPHA")
        Jpeg("AB1234-ALPHA-1-20200101.jpg")
        gblPhotoDir = ""
        ViewPhoto("AB1234", "ALPHA", 1S, "D", "", "")
        Assert.True(Fm.frmImage.Visible)
        Assert.Equal(64, Fm.frmImage.Picture2.Image.Width)
        Assert.Equal("20200101", Fm.frmImage.PicDate)
        Fm.frmImage.Close()
    End Sub

    <Fact>
    Public Sub ServerPhotosAreListedAndShownInThePhotoWindow()
        ' The photo list (JSON) names the stand-in's photos, and ViewIDBPhotos downloads
        ' them and shows the last one.
        Dim lst() As String = {""}, err As String = ""
        GetIntPhotoListForAll({"HW0101"}, lst, 60, err, False, False)
        Assert.Equal("", err)
        Assert.Contains("HW0101-BEACH_1957-1N-19990815.jpg", lst(0))
        Fm.frmImage.ViewIDBPhotos("HW0101", err)
        Assert.Equal("", err)
        Assert.True(File.Exists(Path.Combine(Dir, "HW0101-BEACH_1957-1N-19990815.jpg")))
        Assert.Equal(640, Fm.frmImage.Picture2.Image.Width)
        Fm.frmImage.Close()
    End Sub

    <Fact>
    Public Sub PhotosFromTheIDBDownloadsEachListedPhotoByItsPid()
        ' DevTools > Get > Photos From the IDB downloads each "PID||date||file name" line of
        ' the photo list by its PID (field 0) and file name (field 4).
        Dim lst() As String = {""}, err As String = ""
        GetIntPhotoListForAll({"HV0047", "HW0101"}, lst, 60, err, True, False)
        For Each l As String In lst
            Dim ts() As String = Split(l, "|")
            If UBound(ts) = 4 Then GetIntPhotoFile(ts(0), Dir & "\", Dir & "\", ts(4), err)
        Next
        Assert.Equal("", err)
        Assert.Equal(3, Directory.GetFiles(Dir, "*.jpg").Length)
    End Sub

    <Fact>
    Public Sub APhotoStillDownloadsAfterAFailedFtpDownload()
        ' A failed FTP download (DevTools > Centroid) must leave the shared web client usable.
        Dim err As String = ""
        FtpDnldFile("anonymous", "ftpuser@mail.example", "ftp://127.0.0.1:1/none.txt", "", "none.txt", False, err)
        Assert.Equal("Unable to connect!", err)
        err = ""
        GetIntPhotoFile("HV0047", Dir & "\", Dir & "\", "HV0047-TOWER_BASE-1N-20100612.jpg", err)
        Assert.Equal("", err)
        Assert.True(File.Exists(Path.Combine(Dir, "HV0047-TOWER_BASE-1N-20100612.jpg")))
    End Sub

    <Fact>
    Public Sub AutoLabelWritesTheNameFieldsUnderThePhoto()
        ' Tools > AutoLabel Photos labels each photo with the fields ParsePhotoName reads.
        Dim f As String = Jpeg("HV0047-TOWER_BASE-1N-20100612.jpg", 320, 240)
        Dim a As String = "", b As String = "", c As String = "", d As String = ""
        ParsePhotoName(f, a, b, c, d)
        Assert.True(InsertLabel(f, b & ", " & a & ", " & c & ", " & d))
        Using img As New Bitmap(f)
            Assert.Equal(240, img.Height)
            Assert.True(img.GetPixel(1, 235).G > 200)
            Assert.True(img.GetPixel(1, 10).G < 50)
        End Using
    End Sub

    <Fact>
    Public Sub CheckPhotosForLoadingPassesOnlyALabeledPhoto()
        ' NGS Tools > Check Photos for Loading checks each photo GetFileList finds in the folder.
        InsertLabel(Jpeg("HV0047-TOWER_BASE-1-20100612.jpg", 320, 240), "TOWER BASE, HV0047, 1, 20100612")
        Jpeg("HV0047-TOWER_BASE-2-20100612.jpg", 320, 240)
        Dim lst(0) As String, n As Integer, err As String = "", r1 As String = "", r2 As String = ""
        GetFileList(Dir, "jpg", lst, n, False, err)
        isPhotoReadyToLoad(lst(0), r1)
        isPhotoReadyToLoad(lst(1), r2)
        Assert.Equal({"", "Label ht <> 20 or 40 pixels or photo not labeled!"}, {r1, r2})
    End Sub

    <Fact>
    Public Sub PhotoAttributesReadTheExifPositionAndDate()
        ' View > Photo > Attributes takes latitude, longitude and date taken from these lines.
        Dim s As String = "", err As String = ""
        GetExif(Jpeg("x.jpg", exifDate:="2021:05:06 10:20:30"), s, err)
        Dim l() As String = Split(s, vbCrLf)
        Assert.Equal("", err)
        Assert.Equal({"384837.08000", "0765214.52000", "2021/05/06 10:20:30"}, {Mid(l(2), 31), Mid(l(4), 31), Mid(l(35), 31)})
    End Sub

    <Fact>
    Public Sub PhotoAttributesAreTheSameFromABigEndianExifBlock()
        ' View > Photo > Attributes of the same photo with its EXIF written "MM" and "II".
        Dim mm As String = "", ii As String = "", err As String = ""
        GetExif(Jpeg("mm.jpg", exifDate:="2021:05:06 10:20:30", mm:=True), mm, err)
        GetExif(Jpeg("ii.jpg", exifDate:="2021:05:06 10:20:30"), ii, err)
        Assert.Contains("384837.08000", mm)
        Assert.Equal(ii, mm)
    End Sub

    <Fact>
    Public Sub ListOnHardDriveNamesEachMarksPhotos()
        ' View > Photo > List on Hard Drive lists the photo folder's .jpg files by mark.
        MakeDes(Path.Combine(Dir, "l.des"), "1|AB1234|ALPHA", "2|AB1235|BRAVO")
        Jpeg("AB1234-ALPHA-1N-20200101.jpg")
        Jpeg("stray.jpg")
        gblPhotoDir = ""
        Dim err As String = ""
        ListAllPhotos(True, err)
        Assert.Equal("", err)
        Dim v As Windows.Forms.Form = Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Last(Function(x) x.Name = "frmViewIt")
        Dim t As String = CType(v, frmEdit).txtEdit.Text
        v.Close()
        Assert.Contains("AB1234-ALPHA-1N-20200101.jpg", t)
        Assert.Contains("AB1235 BRAVO", t)
        Assert.Contains("  stray.jpg", t)
    End Sub

    <Fact>
    Public Sub DeletePhotosAlreadyLoadedDeletesOnlyTheServersPhotos()
        ' WebTools > Delete Photos Already Loaded deletes the local photos the server lists.
        Jpeg("HW0101-BEACH_1957-1N-19990815.jpg")
        Jpeg("HW0101-BEACH_1957-3E-19990815.jpg")
        Dim err As String = ""
        DelPhotosAlreadyLoaded(Path.Combine(Dir, "d.rpt"), Dir & "\", err)
        Assert.Equal("", err)
        Assert.False(File.Exists(Path.Combine(Dir, "HW0101-BEACH_1957-1N-19990815.jpg")))
        Assert.True(File.Exists(Path.Combine(Dir, "HW0101-BEACH_1957-3E-19990815.jpg")))
    End Sub

    <Fact>
    Public Sub SelectAllChecksOnlyPhotosOnTheServer()
        ' In the grid of WebTools > List Photos on Server and Hard Drive, rows as
        ' ListPhotosHDIDB adds them (local, server name), Select All ticks the server delete box.
        Dim icon As String = Path.GetFullPath(WinDesc.My.MyProject.Application.Info.DirectoryPath & "\1photo.png")
        Fm.frmDataGridView.DGV.Rows.Clear()
        Fm.frmDataGridView.DGV.Rows.Add(False, Image.FromFile(icon), "HV0047-A-1-20100612.jpg", False, Image.FromFile(icon), "HV0047-A-1-20100612.jpg", "")
        Fm.frmDataGridView.DGV.Rows.Add(False, Image.FromFile(icon), "HV0047-A-2-20100612.jpg", False, Image.FromFile(icon), "", "")
        Run(Fm.frmDataGridView, "btnSelect_Click", Nothing, EventArgs.Empty)
        Assert.Equal({True, False}, {Fm.frmDataGridView.DGV.Rows(0).Cells(3).Value, Fm.frmDataGridView.DGV.Rows(1).Cells(3).Value})
        Fm.frmDataGridView.Close()
    End Sub

    <Fact>
    Public Sub DeleteOnServerIsRefusedToOtherUsers()
        ' frmImage File > Delete From Server / Move Photo: only the named photo loaders
        ' may delete, and the stand-in's photo stays.
        Dim resp As String = "", err As String = "", lst() As String = {""}
        DelPhotoOnServer("HV0047", "HV0047-TOWER_BASE-2H-20100612.jpg", resp, err)
        Assert.Equal("You don't have permission to delete a photo!", err)
        GetIntPhotoListForAll({"HV0047"}, lst, 60, err, False, True)
        Assert.Contains("HV0047-TOWER_BASE-2H-20100612.jpg", lst)
    End Sub

    <Fact>
    Public Sub RenameGivesTheStandardSpellingAndRereadsTheName()
        ' frmImage File > Rename: FixPicName spells the typed name, the file is renamed in its
        ' folder and the photo fields are read again from the new name.
        Dim f As String = Jpeg("AB1234-ALPHA-1-20200101.jpg"), b As Boolean, a As String = ""
        Fm.frmImage.PicFName = f
        Dim n As String = Path.GetDirectoryName(f) & "\" & FixPicName("ab1234-alpha two-3n-20210304.JPG")
        Rename(f, n)
        GetPhotodataFromFilename(n, Fm.frmImage.PicPid, Fm.frmImage.picDesig, Fm.frmImage.PicNumber, Fm.frmImage.PicDirection, Fm.frmImage.PicDate, a, a, a, a, a, a, a, b, a, a, a, a, a)
        Assert.True(File.Exists(Path.Combine(Dir, "AB1234-ALPHA_TWO-3N-20210304.jpg")))
        Assert.Equal({"AB1234", "ALPHA TWO", "3", "N", "20210304"}, {Fm.frmImage.PicPid, Fm.frmImage.picDesig, Fm.frmImage.PicNumber, Fm.frmImage.PicDirection, Fm.frmImage.PicDate})
    End Sub

    <Fact>
    Public Sub PrintScalesThePhotoToThePage()
        ' frmImage File > Print: the page shows the photo scaled to the page width.
        Jpeg("AB1234-ALPHA-1-20200101.jpg", 200, 100)
        Fm.frmImage.PicFName = Path.Combine(Dir, "AB1234-ALPHA-1-20200101.jpg")
        Fm.frmImage.LoadPic()
        Dim pc As New Printing.PreviewPrintController
        Fm.frmImage.prntDoc.PrintController = pc
        Fm.frmImage.prntDoc.Print()
        Using pg As New Bitmap(pc.GetPreviewPageInfo()(0).Image)
            Assert.True(pg.GetPixel(pg.Width \ 4, pg.Width \ 8).R > 200)
            Assert.True(pg.GetPixel(pg.Width * 3 \ 4, pg.Width \ 8).B > 200)
            Assert.True(pg.GetPixel(pg.Width \ 2, pg.Width * 3 \ 4).G > 200)
        End Using
        Fm.frmImage.Close()
    End Sub

    <Fact>
    Public Sub DarkerPhotoStopsAtBlack()
        ' frmImage Edit > Brightness > Decrease: red (255, 0, 0) loses 13 levels of red, green stays 0.
        Jpeg("AB1234-ALPHA-1-20200101.jpg")
        Fm.frmImage.PicFName = Path.Combine(Dir, "AB1234-ALPHA-1-20200101.jpg")
        Fm.frmImage.LoadPic()
        Fm.frmImage.mnuBrightDown_Click(Nothing, EventArgs.Empty)
        Dim c As Color = CType(Fm.frmImage.Picture2.Image, Bitmap).GetPixel(5, 30)
        Assert.True(c.R > 230 And c.R < 250 And c.G < 5, c.ToString)
        Fm.frmImage.Close()
    End Sub

    <Fact>
    Public Sub MoreContrastKeepsThePhotosHalves()
        ' frmImage Edit > Contrast > Increase on the shown photo (red left, blue right half from
        ' column 224): the right half stays blue from its first columns on.
        Jpeg("AB1234-ALPHA-1-20200101.jpg", 448, 470)
        Fm.frmImage.PicFName = Path.Combine(Dir, "AB1234-ALPHA-1-20200101.jpg")
        Fm.frmImage.LoadPic()
        Fm.frmImage.Show()
        Fm.frmImage.mnuIncContrast_Click(Nothing, EventArgs.Empty)
        Dim b As Bitmap = CType(Fm.frmImage.Picture2.Image, Bitmap)
        Dim c() As Color = {b.GetPixel(226, 100), b.GetPixel(400, 100)}
        Fm.frmImage.Close()
        Assert.True(c(0).B > 200 And c(0).R < 60 And c(1).B > 200 And c(1).R < 60, c(0).ToString & c(1).ToString)
    End Sub

    <Fact>
    Public Sub MirrorFramesThePhotoWithItsMirroredEdges()
        ' frmImage Edit > Mirror, 40 pixels on a 64-pixel photo (red left, blue right half): each
        ' band is its edge flipped, so the outer 8 columns of the left band are blue, of the right red.
        Jpeg("AB1234-ALPHA-1-20200101.jpg", 64, 64)
        Fm.frmImage.PicFName = Path.Combine(Dir, "AB1234-ALPHA-1-20200101.jpg")
        Fm.frmImage.LoadPic()
        Fm.frmImage.MirrorEdges(40)
        Dim b As Bitmap = CType(Fm.frmImage.Picture2.Image, Bitmap)
        Assert.Equal(New Size(144, 144), b.Size)
        ' x, y, 1 = red / 0 = blue: left band, right band, top, bottom, top left corner.
        For Each p As Integer() In {({3, 70, 0}), ({30, 70, 1}), ({110, 70, 0}), ({140, 70, 1}), ({50, 5, 1}),
                                    ({100, 5, 0}), ({50, 140, 1}), ({100, 140, 0}), ({3, 3, 0})}
            Dim c As Color = b.GetPixel(p(0), p(1))
            Assert.True(If(p(2) = 1, c.R > 200 And c.B < 60, c.B > 200 And c.R < 60), p(0) & "," & p(1) & ": " & c.ToString)
        Next
        Fm.frmImage.Close()
    End Sub

    <Fact>
    Public Sub PhotoDownloadedOverALongerFileOfTheSameNameIsWrittenWhole()
        ' The saved photo holds the downloaded bytes only, nothing of the older, longer file.
        Dim name As String = "HW0101-BEACH_1957-1N-19990815.jpg", err As String = "", fresh As String = NewDir()
        GetIntPhotoFile("HW0101", "", fresh & "\", name, err)
        File.WriteAllBytes(Path.Combine(Dir, name), New Byte(199999) {})
        GetIntPhotoFile("HW0101", "", Dir & "\", name, err)
        Assert.Equal("", err)
        Assert.Equal(File.ReadAllBytes(Path.Combine(fresh, name)), File.ReadAllBytes(Path.Combine(Dir, name)))
    End Sub

    <Fact>
    Public Sub RenameUsingDesJudgesEachPhotoByItsOwnName()
        ' Of two photos of HV0047, the one already named for ALPHA (with an extra tag) stays and the
        ' one named for another designation is renamed, whichever of them is read last.
        MakeDes(Path.Combine(Dir, "t.des"), "1|HV0047|ALPHA")
        Jpeg("HV0047-ALPHA-2-OLD-20200101.jpg")
        Jpeg("HV0047-BETA-1-20200101.jpg")
        gblPhotoDir = Dir & "\"
        Dim err As String = ""
        RenPhotoDesInFolder(err)
        Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).Last(Function(x) x.Name = "frmViewIt").Close()
        Assert.Equal({"HV0047-ALPHA-1-20200101.jpg", "HV0047-ALPHA-2-OLD-20200101.jpg"},
                     Directory.GetFiles(Dir, "*.jpg").Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray)
    End Sub
End Class
