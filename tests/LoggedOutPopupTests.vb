Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

' Runs against the site that test.sh serves on 127.0.0.1:$PORT.
Public Class LoggedOutPopupTests
    ''' <summary>
    ''' The PORT environment variable picks the port, and 8080 is used when it is unset.
    ''' </summary>
    Private ReadOnly PageUrl As New Uri("http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/loggedoutpopup.aspx")
    Private ReadOnly Client As New WebClient()

    <Fact>
    Public Sub PageShowsBrandNameThreeTimesAndLoadsWhatItLinks()
        Dim html As String = Client.DownloadString(PageUrl)
        For Each label In {"BrandingLabel1", "BrandingLabel2", "BrandingLabel3"}
            ' Each label must render as a span holding Portal, so the served site needs
            ' BrandingName set to that value.
            Assert.Contains("<span id=""" & label & """>Portal</span>", html)
        Next
        Assert.Contains(">Log Back In</a>", html)
        ' Stylesheet, jQuery, logo and the script manager's scripts: a 404 throws.
        For Each link As Match In Regex.Matches(html, "(?:href|src)=""(?!javascript:)([^""]+)""")
            ' Each link is HTML-decoded and then resolved against the page URL. Decoding turns
            ' entities such as &amp; in query strings back into plain characters. DownloadData
            ' throws on an error status, which fails the test.
            Client.DownloadData(New Uri(PageUrl, WebUtility.HtmlDecode(link.Groups(1).Value)))
        Next
    End Sub

    <Fact>
    Public Sub MarkupInQueryStringIsRefusedByRequestValidation()
        ' Request validation rejects the angle-bracketed value with a 500 response whose body
        ' names the exception type.
        Dim refused = Assert.Throws(Of WebException)(Function() Client.DownloadString(PageUrl.AbsoluteUri & "?q=<script>"))
        Dim response = DirectCast(refused.Response, HttpWebResponse)
        Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
        Using reader As New IO.StreamReader(response.GetResponseStream())
            Assert.Contains("HttpRequestValidationException", reader.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub LogBackInPostBackRunsLogBackInScript()
        Dim html As String = Client.DownloadString(PageUrl)
        Dim runsLogBackIn As New Regex("<script[^>]*>\s*(//<!\[CDATA\[\s*)?LogBackIn\(\);")
        ' Checked on a plain GET first, so a later match proves the postback added the script. The
        ' optional group allows for a CDATA wrapper before the call.
        Assert.DoesNotMatch(runsLogBackIn, html)
        ' Posted as the link's __doPostBack does, with the page's own (encrypted) view state.
        Dim form As New Specialized.NameValueCollection From {{"__EVENTTARGET", "LoginButton"}, {"__EVENTARGUMENT", ""}}
        For Each field In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' Copies each hidden field's value from the GET response, as a browser resubmits it. A
            ' field that is not found gives an empty string.
            form(field) = Regex.Match(html, "id=""" & field & """ value=""([^""]*)""").Groups(1).Value
        Next
        Dim answer As String = Text.Encoding.UTF8.GetString(Client.UploadValues(PageUrl, form))
        Assert.Matches(runsLogBackIn, answer)
    End Sub
End Class
