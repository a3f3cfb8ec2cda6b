Imports System.Drawing
Imports System.IO
Imports Xunit

Public Class ImagingTests
    ''' <summary>
    ''' Builds a blank in-memory PNG of the given size, so the tests need no image files.
    ''' </summary>
    Private Shared Function Png(width As Integer, height As Integer) As Byte()
        Using bmp As New Bitmap(width, height), stream As New MemoryStream()
            bmp.Save(stream, System.Drawing.Imaging.ImageFormat.Png)
            Return stream.ToArray()
        End Using
    End Function

    <Fact>
    Public Sub GetFileTypeMatchesTheLastExtensionIgnoringCase()
        ' Only the last extension counts and case is ignored. A bare "pdf" with no dot still maps
        ' to pdf, and an unknown extension gives NotSet.
        Assert.Equal(Structures.UploadFile.FileTypes.jpg, Imaging.GetFileType("holiday.backup.JPG"))
        Assert.Equal(Structures.UploadFile.FileTypes.pdf, Imaging.GetFileType("pdf"))
        Assert.Equal(Structures.UploadFile.FileTypes.NotSet, Imaging.GetFileType("notes.xyz"))
    End Sub

    <Fact>
    Public Sub FileIsImageAcceptsOnlyImageTypes()
        Assert.True(Imaging.FileIsImage("photo.png"))
        Assert.False(Imaging.FileIsImage("report.docx"))
        ' An unknown extension maps to NotSet (0), which lies outside the accepted image range.
        Assert.False(Imaging.FileIsImage("notes.xyz"))
    End Sub

    <Fact>
    Public Sub ResizeImageFitsTheLongSideNeverEnlargesAndKeepsOnePixel()
        ' 400 x 200 into 200 x 100 scales both sides by 0.5 for an exact fit.
        Using thumb = Imaging.ResizeImage(New MemoryStream(Png(400, 200)), 200, 100)
            Assert.Equal(New Size(200, 100), thumb.Size)
        End Using
        ' 50 x 20 already fits inside 100 x 100, so it keeps its size instead of being enlarged.
        Using thumb = Imaging.ResizeImage(New MemoryStream(Png(50, 20)), 100, 100)
            Assert.Equal(New Size(50, 20), thumb.Size)
        End Using
        ' Scaling 1000 x 1 by 0.1 gives a height of 0.1, which is kept at 1 pixel rather than 0.
        Using thumb = Imaging.ResizeImage(New MemoryStream(Png(1000, 1)), 100, 100)
            Assert.Equal(New Size(100, 1), thumb.Size)
        End Using
    End Sub

    <Fact>
    Public Sub ResizeImageBytesGivesAJpegThumbnail()
        ' 200 x 400 into 50 x 100 scales by 0.25. The PNG input must come back as JPEG bytes.
        Dim bytes = Imaging.ResizeImageBytes(Png(200, 400), 50, 100)
        Using thumb = Image.FromStream(New MemoryStream(bytes))
            Assert.Equal(System.Drawing.Imaging.ImageFormat.Jpeg, thumb.RawFormat)
            Assert.Equal(New Size(50, 100), thumb.Size)
        End Using
        Using thumb = Image.FromStream(New MemoryStream(Imaging.ResizeImageBytes(Png(1, 1000), 100, 100)))
            Assert.Equal(New Size(1, 100), thumb.Size)
        End Using
        ' Empty input yields Nothing instead of throwing.
        Assert.Null(Imaging.ResizeImageBytes(New Byte() {}, 100, 100))
    End Sub
End Class
