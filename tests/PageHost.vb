Imports System.IO
Imports System.Web
Imports System.Web.Hosting

''' <summary>
''' Runs TestPage in ASP.NET's own host, in-process, and returns the rendered HTML.
''' </summary>
Public Class PageHost
    Inherits MarshalByRefObject

    ''' <summary>
    ''' One host is shared per test process: it is created on the first Render and reused, so the
    ''' directory setup and application domain start happen once.
    ''' </summary>
    Private Shared host As PageHost

    Public Function Process(query As String) As String
        Dim writer As New StringWriter()
        ' SimpleWorkerRequest sends the response body into writer. The query is passed without a
        ' leading "?".
        HttpRuntime.ProcessRequest(New SimpleWorkerRequest("Test.aspx", query, writer))
        Return writer.ToString()
    End Function

    Public Shared Function Render(query As String) As String
        If host Is Nothing Then
            ' The GUID gives each test process its own application root, so earlier runs' files
            ' cannot collide.
            Dim dir = Path.Combine(Path.GetTempPath(), "HelpersBrileVia.Tests." & Guid.NewGuid.ToString("N"))
            Directory.CreateDirectory(Path.Combine(dir, "bin"))
            ' ASP.NET loads application assemblies from bin, so the test and library DLLs must be
            ' there before the host starts for Test.aspx to resolve TestPage.
            For Each dll In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
                File.Copy(dll, Path.Combine(dir, "bin", Path.GetFileName(dll)))
            Next
            ' AutoEventWireup is false, so Page_Load runs only through its Handles clause. The
            ' server-side head is required because Common.AddToHeader adds to page.Header, and the
            ' ".box" div is the target for the infobox2 job.
            File.WriteAllText(Path.Combine(dir, "Test.aspx"), "<%@ Page Inherits=""HelpersBrileVia.Tests.TestPage"" AutoEventWireup=""false"" %>" &
                "<html><head runat=""server""><title>Test</title></head><body><form runat=""server""><div class=""box""></div></form></body></html>")
            ' CreateApplicationHost starts a new application domain rooted at dir and returns a
            ' proxy to a PageHost living there, since PageHost is a MarshalByRefObject.
            host = DirectCast(ApplicationHost.CreateApplicationHost(GetType(PageHost), "/", dir), PageHost)
        End If
        Return host.Process(query)
    End Function
End Class

''' <summary>
''' A page that calls the library as a site would, in the way its query string names.
''' </summary>
Public Class TestPage
    Inherits System.Web.UI.Page

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Select Case Request.QueryString("job")
            Case "dialog"
                ' Init is called twice on purpose: the tests check that the header blocks still
                ' appear only once per request.
                DialogBox.InitDialogBox()
                DialogBox.InitDialogBox()
                DialogBox.ShowDialogBox("No file" & vbLf & "chosen", False, 5)
            Case "infobox"
                InfoBox___OBSOLETE.Init(className_info:="ok", className_error:="bad")
                ' The argument-less second Init must not undo the class names from the first call;
                ' the test expects 'ok' and 'bad' to remain.
                InfoBox___OBSOLETE.Init()
                InfoBox___OBSOLETE.ShowInfobox("Saved" & vbLf & "twice", InfoBox___OBSOLETE.InfoBoxType.Info, 2.5)
            Case "infobox2"
                InfoBox___OBSOLETE.Init()
                ' The message mixes quotes, a newline and a backslash to exercise encoding, and
                ' the timeout is 0.
                InfoBox___OBSOLETE.ShowInfobox2(".box", "It's ""wrong""" & vbLf & "C:\temp", InfoBox___OBSOLETE.InfoBoxType.Error, 0)
        End Select
    End Sub
End Class
