Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports WinDesc
Imports Xunit

''' <summary>The photo jobs: names and EXIF dates for renaming, AutoResize/AutoCrop, photos on the
''' stand-in server and the photo window frmImage, on small JPEGs written here.</summary>
Public Class Issue10Tests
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
    ''' ("yyyy:MM:dd HH:mm:ss") an EXIF block with that DateTimeOriginal is put after SOI.</summary>
    Private Function Jpeg(ByVal name As String, Optional ByVal w As Integer = 64, Optional ByVal h As Integer = 64,
                          Optional ByVal exifDate As String = "") As String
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
            ' TIFF (little-endian): IFD0 with the Exif IFD pointer (0x8769) at 8, the Exif IFD with
            ' DateTimeOriginal (0x9003, ASCII 20) at 26, the date text at 44.
            Dim t As New List(Of Byte)(System.Text.Encoding.ASCII.GetBytes("II*" & Chr(0)))
            For Each v As Integer() In {({8, 4}), ({1, 2}), ({&H8769, 2}), ({4, 2}), ({1, 4}), ({26, 4}), ({0, 4}),
                                        ({1, 2}), ({&H9003, 2}), ({2, 2}), ({20, 4}), ({44, 4}), ({0, 4})}
                t.AddRange(BitConverter.GetBytes(v(0)).Take(v(1)))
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
        ' J43: RenPhotoWODes builds DESIG-<num><dir>-<date>.jpg from these fields.
        Dim f As String = Jpeg("ALPHA-3NE.jpg", exifDate:="2021:05:06 10:20:30")
        Dim a As String = "", pid As String = "", desig As String = "", num As String = "", pdir As String = "", dt As String = ""
        Dim exif As Boolean, err As String = ""
        GetPhotodataFromFilename(f, pid, desig, num, pdir, dt, a, a, a, a, a, a, a, exif, a, a, a, a, err)
        Assert.Equal({"ALPHA", "3", "NE", "20210506"}, {desig, num, pdir, dt})
        Assert.True(exif)
    End Sub

    <Fact>
    Public Sub AutoCropAndAutoResizeGive1024x768()
        ' J44: Tools > AutoCrop with 1024x768 passes zero margins; AutoResize scales down.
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
        ' W07: the photo button's ViewPhoto finds the mark's photo in the .des folder and loads it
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
        ' J45/W08: the photo list (JSON) names the stand-in's photos, and ViewIDBPhotos downloads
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
End Class
