' Maps file extensions onto the FileTypes enumeration and makes scaled-down copies of images with
' System.Drawing. FileIsImage builds on GetFileType by testing the numeric range of the matched
' member. ResizeImage and ResizeImageBytes share one fit-in sizing rule that never enlarges an
' image. The first returns a Bitmap and the second re-encodes the result as JPEG bytes.
Imports System.Drawing
Imports System.IO
Imports Devart.Data.Universal
Imports Microsoft.VisualBasic
Public Class Imaging

    ''' <summary>
    ''' Keeps only the text after the last dot, so "report.tar.gz" and "gz" both reduce to "gz",
    ''' then compares it case-insensitively with each FileTypes member name. The first match wins,
    ''' and NotSet is returned when none matches. A Nothing argument throws at Contains.
    ''' </summary>
    Public Shared Function GetFileType(extension As String) As Structures.UploadFile.FileTypes
        Dim output As Structures.UploadFile.FileTypes = Structures.UploadFile.FileTypes.NotSet
        If extension.Contains(".") Then
            extension = extension.Substring(extension.LastIndexOf(".") + 1)
        End If
        For Each FT As Structures.UploadFile.FileTypes In [Enum].GetValues(GetType(Structures.UploadFile.FileTypes))
            If [Enum].GetName(GetType(Structures.UploadFile.FileTypes), FT).ToLower = extension.ToLower Then
                output = FT
                Exit For
            End If
        Next
        Return output
    End Function

    ''' <summary>
    ''' True only when the matched member's underlying value is 1 through 20, so the values in
    ''' FileTypes decide which extensions count as images.
    ''' </summary>
    Public Shared Function FileIsImage(extension As String) As Boolean
        Dim fileType As Structures.UploadFile.FileTypes = GetFileType(extension)
        Return (fileType > 0 And fileType < 21)
    End Function

    ''' <summary>
    ''' Returns a new Bitmap the caller must dispose; the stream is left open. Images already within
    ''' the box keep their size. Otherwise the longer side takes the requested value and the shorter
    ''' is scaled by short/long: 800x600 asked for 200x200 gives ratio 0.75 and 200x150, while
    ''' 600x800 gives 150x200.
    ''' </summary>
    Public Shared Function ResizeImage(stream As System.IO.Stream, width As Integer, height As Integer) As System.Drawing.Bitmap
        Dim thumbImage As System.Drawing.Image = System.Drawing.Image.FromStream(stream)

        If thumbImage.Width <= width And thumbImage.Height <= height Then
            width = thumbImage.Width : height = thumbImage.Height
        Else
            Dim aspectRatio As Double = System.Math.Min(thumbImage.Width, thumbImage.Height) / System.Math.Max(thumbImage.Width, thumbImage.Height)
            If thumbImage.Width > thumbImage.Height Then
                ' For landscape images only the requested width counts. Max(1, ...) keeps a very
                ' thin image from giving a zero dimension, which the Bitmap constructor rejects.
                height = System.Math.Max(1, Convert.ToInt32(width * aspectRatio))
            Else
                width = System.Math.Max(1, Convert.ToInt32(height * aspectRatio))
            End If
        End If

        Dim thumb As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(thumb)
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(thumbImage, 0, 0, width, height)
            g.Dispose()
            thumbImage.Dispose()
            Return thumb
        End Using
    End Function

    ''' <summary>
    ''' Uses the same sizing as ResizeImage, but returns Nothing for a null or empty array and
    ''' always encodes as JPEG, whatever the input format.
    ''' </summary>
    Public Shared Function ResizeImageBytes(imageBytes As Byte(), width As Integer, height As Integer) As Byte()
        If imageBytes Is Nothing OrElse imageBytes.Length = 0 Then Return Nothing

        Dim mStream As New System.IO.MemoryStream(imageBytes)
        Dim thumbImage As System.Drawing.Image = System.Drawing.Image.FromStream(mStream)

        If thumbImage.Width <= width And thumbImage.Height <= height Then
            width = thumbImage.Width : height = thumbImage.Height
        Else
            Dim aspectRatio As Double = System.Math.Min(thumbImage.Width, thumbImage.Height) / System.Math.Max(thumbImage.Width, thumbImage.Height)
            If thumbImage.Width > thumbImage.Height Then
                height = System.Math.Max(1, Convert.ToInt32(width * aspectRatio))
            Else
                width = System.Math.Max(1, Convert.ToInt32(height * aspectRatio))
            End If
        End If

        Dim thumb As New Bitmap(width, height)
        Using g As Graphics = Graphics.FromImage(thumb)
            g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            g.DrawImage(thumbImage, 0, 0, width, height)
            thumbImage.Dispose()

            Using mStream2 As New System.IO.MemoryStream()
                thumb.Save(mStream2, System.Drawing.Imaging.ImageFormat.Jpeg)
                thumb.Dispose()
                ' Save leaves the position at the end of the stream, so it is rewound before
                ' reading. The upper bound Length - 1 gives exactly Length bytes.
                mStream2.Position = 0
                Dim thumbBytes(CInt(mStream2.Length - 1)) As Byte
                mStream2.Read(thumbBytes, 0, CInt(mStream2.Length))
                mStream2.Dispose()
                mStream2.Close()
                Return thumbBytes
            End Using
        End Using
    End Function


End Class
