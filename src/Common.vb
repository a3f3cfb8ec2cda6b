Imports System.Web

Public Class Common
    ''' <summary>
    ''' The first length characters of a new GUID without dashes, for unique script keys.
    ''' </summary>
    Public Shared Function NewGUID(length As Integer) As String
        Return Guid.NewGuid.ToString("N").Substring(0, length)
    End Function

    ''' <summary>
    ''' Adds the markup to the head of the current page, once per key and request.
    ''' </summary>
    Friend Shared Sub AddToHeader(markup As String, key As String)
        If HttpContext.Current.Items(key) IsNot Nothing Then Return
        HttpContext.Current.Items(key) = True
        Dim page = DirectCast(HttpContext.Current.Handler, System.Web.UI.Page)
        page.Header.Controls.Add(New System.Web.UI.LiteralControl(markup))
    End Sub
End Class
