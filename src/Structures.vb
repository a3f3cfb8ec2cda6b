Namespace Structures
    Public Class UploadFile
        ''' <summary>
        ''' Member names are file extensions, matched by Imaging.GetFileType. Values 1 to 20 are
        ''' the image types that Imaging.FileIsImage accepts; other uploads start at 21.
        ''' </summary>
        Public Enum FileTypes
            NotSet = 0
            jpg = 1
            jpeg = 2
            png = 3
            gif = 4
            bmp = 5
            tif = 6
            tiff = 7
            ico = 8
            pdf = 21
            doc = 22
            docx = 23
            xls = 24
            xlsx = 25
            txt = 26
            zip = 27
        End Enum
    End Class
End Namespace
