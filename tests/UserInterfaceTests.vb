Imports Xunit

''' <summary>
''' Each test renders TestPage in ASP.NET, as a site would call the library, and reads the HTML.
''' </summary>
Public Class UserInterfaceTests
    Private Shared Function Count(html As String, text As String) As Integer
        ' n non-overlapping matches split the text into n + 1 parts; "a,b,a" split on "a" gives 3
        ' parts, so the count is 2.
        Return html.Split({text}, StringSplitOptions.None).Length - 1
    End Function

    <Fact>
    Public Sub DialogBoxRegistersItsScriptOnceAndShowsTheMessage()
        Dim html = PageHost.Render("job=dialog")
        ' Only the head is searched, because the header blocks and this call are expected there.
        Dim head = html.Substring(0, html.IndexOf("</head>"))
        Assert.Equal(1, Count(head, "<style type=""text/css"">.akoverlay"))
        Assert.Equal(1, Count(head, "function akDialogShow(message, true_false, hide_after_seconds)"))
        ' The newline in the message must arrive as a \n escape inside the JavaScript string.
        Assert.Contains("akDialogShow('No file\nchosen', false, 5>0 ? 5 : null);", head)
    End Sub

    <Fact>
    Public Sub ShowInfoboxDefinesItsBarWithInitsClassesAndEmitsItsCallOnce()
        Dim html = PageHost.Render("job=infobox")
        Dim head = html.Substring(0, html.IndexOf("</head>"))
        Assert.Equal(1, Count(head, "<style type=""text/css"">.infobox {"))
        Assert.Contains("function showInfobox(html, type, timeout) { showInfobox2(null, html, type, timeout, 'infobox'); }", head)
        Assert.Contains(".addClass(type==0?'ok':'bad')", head)
        ' The whole page is searched because the startup call is not in the head. 2.5 seconds
        ' appears as 2500.
        Assert.Equal(1, Count(html, "$(function(){showInfobox('Saved\ntwice', 0, 2500);});"))
    End Sub

    <Fact>
    Public Sub ShowInfobox2EncodesTheMessageAndFallsBackWhenNothingMatches()
        Dim html = PageHost.Render("job=infobox2")
        Assert.Contains("if (!container.length) container = $('form');", html)
        ' The apostrophe and quotes are HTML-encoded, the backslash is doubled and the newline
        ' becomes \n. InfoBoxType.Error is sent as 1.
        Assert.Equal(1, Count(html, "$(function(){showInfobox2('.box', 'It&#39;s &quot;wrong&quot;\nC:\\temp', 1, 0);});"))
    End Sub
End Class
