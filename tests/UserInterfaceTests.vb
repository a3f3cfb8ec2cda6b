Imports Xunit

''' <summary>
''' Each test renders TestPage in ASP.NET, as a site would call the library, and reads the HTML.
''' </summary>
Public Class UserInterfaceTests
    Private Shared Function Count(html As String, text As String) As Integer
        Return html.Split({text}, StringSplitOptions.None).Length - 1
    End Function

    <Fact>
    Public Sub DialogBoxRegistersItsScriptOnceAndShowsTheMessage()
        Dim html = PageHost.Render("job=dialog")
        Dim head = html.Substring(0, html.IndexOf("</head>"))
        Assert.Equal(1, Count(head, "<style type=""text/css"">.akoverlay"))
        Assert.Equal(1, Count(head, "function akDialogShow(message, true_false, hide_after_seconds)"))
        Assert.Contains("akDialogShow('No file\nchosen', false, 5>0 ? 5 : null);", head)
    End Sub

    <Fact>
    Public Sub ShowInfoboxEmitsItsCallOnce()
        Dim html = PageHost.Render("job=infobox")
        Dim head = html.Substring(0, html.IndexOf("</head>"))
        Assert.Equal(1, Count(head, "<style type=""text/css"">.infobox {"))
        Assert.Equal(1, Count(head, "function showInfobox2(containerSelector, html, type, timeout)"))
        Assert.Equal(1, Count(html, "$(function(){showInfobox('Saved', 0, 2500);});"))
    End Sub

    <Fact>
    Public Sub ShowInfobox2EmitsItsCallWithTheQuotesAsEntities()
        Dim html = PageHost.Render("job=infobox2")
        Assert.Equal(1, Count(html, "$(function(){showInfobox2('.box', 'It&#39;s &quot;wrong&quot;', 1, 0);});"))
    End Sub
End Class
