Imports System.Text

Public Class Styles
    ''' <summary>
    ''' Adds the css as a style block to the head of the current page, once per key and request.
    ''' </summary>
    Public Shared Sub RegisterStyleBlock(css As StringBuilder, key As String)
        Common.AddToHeader("<style type=""text/css"">" & css.ToString & "</style>", key)
    End Sub
End Class
