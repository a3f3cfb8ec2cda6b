<%@ Page Inherits="HelpersBrileVia.Example.DefaultPage" AutoEventWireup="false" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>HelpersBrileVia example</title>
    <script type="text/javascript" src="/jquery.min.js"></script>
</head>
<body>
    <form runat="server">
        <p>Upload an image to get its thumbnail.</p>
        <asp:FileUpload ID="Upload" runat="server" />
        <asp:Button ID="UploadButton" runat="server" Text="Upload" OnClick="UploadButton_Click" />
        <p><asp:Image ID="Thumbnail" runat="server" Visible="false" EnableViewState="false" AlternateText="Thumbnail" /></p>
    </form>
</body>
</html>
