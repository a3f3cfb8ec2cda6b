Imports System.Web

Public Class Scripts
    ''' <summary>
    ''' Adds the js as a script block to the head of the current page, once per key and request.
    ''' </summary>
    Public Shared Sub RegisterBlockHeader(js As String, key As String)
        Common.AddToHeader("<script type=""text/javascript"">" & js & "</script>", key)
    End Sub

    ''' <summary>
    ''' Registers the js as a startup script of the current page under the page's type and the key,
    ''' as ScriptManager does on a full postback, so the two together emit it once.
    ''' </summary>
    Public Shared Sub RegStartupScript(js As String, key As String)
        Dim page = DirectCast(HttpContext.Current.Handler, System.Web.UI.Page)
        page.ClientScript.RegisterStartupScript(page.GetType(), key, js, True)
    End Sub
End Class
