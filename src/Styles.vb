Imports System.Text
Imports System.Web

Public Class Styles
    ''' <summary>
    ''' Adds the css as a style block to the head of the current page, once per key and request.
    ''' </summary>
    Public Shared Sub RegisterStyleBlock(css As StringBuilder, key As String)
        If HttpContext.Current.Items(key) IsNot Nothing Then Return
        HttpContext.Current.Items(key) = True
        Dim page = DirectCast(HttpContext.Current.Handler, System.Web.UI.Page)
        page.Header.Controls.Add(New System.Web.UI.LiteralControl("<style type=""text/css"">" & css.ToString & "</style>"))
    End Sub
End Class
