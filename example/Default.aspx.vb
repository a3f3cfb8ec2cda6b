Imports System.IO
Imports System.Web

''' <summary>
''' The example page: uploads a file and shows its thumbnail, or says why it can't.
''' </summary>
Public Class DefaultPage
    Inherits System.Web.UI.Page

    Protected Upload As System.Web.UI.WebControls.FileUpload
    Protected Thumbnail As System.Web.UI.WebControls.Image

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        DialogBox.InitDialogBox()
    End Sub

    Protected Sub UploadButton_Click(sender As Object, e As EventArgs)
        ' The file name comes from the client, so it is HTML-encoded once here and that form goes
        ' into both messages below.
        Dim name = HttpUtility.HtmlEncode(Upload.FileName)
        If Not Upload.HasFile Then
            DialogBox.ShowDialogBox("Choose a file to upload.", False)
        ElseIf Not Imaging.FileIsImage(Upload.FileName) Then
            DialogBox.ShowDialogBox(String.Format("{0} is not an image: its type is {1}.", name, Imaging.GetFileType(Upload.FileName)), False)
        Else
            ' The thumbnail fits inside 100 x 100 with its aspect ratio kept, so the data URL
            ' below is declared as JPEG because ResizeImageBytes returns JPEG bytes.
            Dim thumbBytes = Imaging.ResizeImageBytes(Upload.FileBytes, 100, 100)
            Thumbnail.ImageUrl = "data:image/jpeg;base64," & Convert.ToBase64String(thumbBytes)
            Thumbnail.Visible = True
            ' The thumbnail is decoded again to report its real size, which only matches 100 x 100
            ' for square uploads; a 400 x 200 upload gives 100 x 50.
            Using thumb = System.Drawing.Image.FromStream(New MemoryStream(thumbBytes))
                DialogBox.ShowDialogBox(String.Format("The thumbnail of {0} is {1} x {2} pixels.", name, thumb.Width, thumb.Height), True, 5)
            End Using
        End If
    End Sub
End Class
