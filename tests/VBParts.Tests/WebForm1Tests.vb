Imports System.Collections.Specialized
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

' Part 009's page, requested and posted back over HTTP to the host that 009_ASPNETTut1/host.sh
' starts, as a browser would.
Public Class WebForm1Tests
    ''' <summary>
    ''' The ASPNET_URL environment variable, when set, picks the page to test; otherwise the local
    ''' default address is used.
    ''' </summary>
    Shared ReadOnly Url As String = If(Environment.GetEnvironmentVariable("ASPNET_URL"), "http://127.0.0.1:8080/WebForm1.aspx")

    ' One browser session: its cookies and the page it shows now.
    Class Browser
        Inherits WebClient
        ''' <summary>
        ''' Each Browser has its own cookie container, so two instances act as two separate
        ''' sessions.
        ''' </summary>
        ReadOnly cookies As New CookieContainer()
        Public Html As String

        Protected Overrides Function GetWebRequest(address As Uri) As WebRequest
            ' Every request from this client gets the same container, so the cookies from earlier
            ' responses go back with each post.
            Dim request = CType(MyBase.GetWebRequest(address), HttpWebRequest)
            request.CookieContainer = cookies
            Return request
        End Function

        Sub Open()
            Html = DownloadString(Url)
        End Sub

        ' Posts the form back with its hidden fields and the button pressed.
        Sub Press(button As String)
            Dim form As New NameValueCollection()
            ' Copies every hidden input back into the post, with its value HTML-decoded, as a
            ' browser would send it.
            For Each field As Match In Regex.Matches(Html, "<input[^>]*type=""hidden""[^>]*>")
                form(Attribute(field.Value, "name")) = WebUtility.HtmlDecode(Attribute(field.Value, "value"))
            Next
            ' The eight text boxes are posted with the values the current page shows in them.
            For Each name In {"txtCompanyID", "txtCompanyName", "txtStatus", "txtEmployeeID", "txtInvoiceNo", "txtInvoiceDate", "txtDatePaid", "txtAmountPaid"}
                form(name) = Box(name)
            Next
            ' The posted value is the button name without its three-letter prefix, e.g. cmdNext
            ' posts Next.
            form(button) = button.Substring(3)
            Html = Encoding.UTF8.GetString(UploadValues(Url, form))
        End Sub

        Function Box(name As String) As String
            ' Takes the first input tag with that name and returns its decoded value; a missing
            ' tag or value gives an empty string.
            Return WebUtility.HtmlDecode(Attribute(Regex.Match(Html, "<input[^>]*name=""" & name & """[^>]*>").Value, "value"))
        End Function

        Shared Function Attribute(tag As String, name As String) As String
            ' Returns the quoted value of the attribute, or an empty string when it is absent; \b
            ' stops the name from matching the tail of a longer word, e.g. name inside fieldname.
            Return Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value
        End Function

        ' The STYLE column of the item grid, row by row.
        Function Styles() As String
            ' Singleline lets .*? run across line breaks, and being lazy it stops at the first
            ' closing table tag after DataGrid1.
            Dim grid = Regex.Match(Html, "<table[^>]*id=""DataGrid1"".*?</table>", RegexOptions.Singleline).Value
            ' Captures the fourth cell of each row whose first four cells hold plain text; the
            ' first match is taken as the header and dropped below.
            Dim rows = Regex.Matches(grid, "<tr>\s*<td>[^<]*</td><td>[^<]*</td><td>[^<]*</td><td>([^<]*)</td>")
            Return String.Join(",", rows.Cast(Of Match)().Skip(1).Select(Function(row) row.Groups(1).Value))
        End Function
    End Class

    <Fact>
    Public Sub OpeningShowsTheFirstInvoiceAndItsItems()
        Dim page As New Browser()
        page.Open()
        Assert.Equal("1001", page.Box("txtInvoiceNo"))
        Assert.Equal("Atlantic Outfitters", page.Box("txtCompanyName"))
        Assert.Equal("455.00", page.Box("txtAmountPaid"))
        Assert.Equal("Polo Shirt,Rain Jacket", page.Styles())
    End Sub

    <Fact>
    Public Sub NextAndPreviousMoveAndStopAtTheEnds()
        Dim page As New Browser()
        page.Open()
        ' Previous on the first invoice must stay on 1001, and from 1002 three Nexts must stop at
        ' 1004.
        page.Press("cmdPrevious")
        Assert.Equal("1001", page.Box("txtInvoiceNo"))
        page.Press("cmdNext")
        Assert.Equal("1002", page.Box("txtInvoiceNo"))
        Assert.Equal("Fleece,Polo Shirt,Cap", page.Styles())
        page.Press("cmdNext")
        page.Press("cmdNext")
        page.Press("cmdNext")
        Assert.Equal("1004", page.Box("txtInvoiceNo"))
        page.Press("cmdPrevious")
        Assert.Equal("1003", page.Box("txtInvoiceNo"))
        Assert.Equal("Rain Jacket,Cap", page.Styles())
    End Sub

    <Fact>
    Public Sub APostBackAfterTheSessionEndedLoadsTheInvoicesAgain()
        Dim page As New Browser()
        page.Open()
        ' The second browser has no cookies, so its post carries the first page's hidden fields
        ' without the session, as if it had ended; the page must still move on to 1002.
        Dim afterSessionEnded As New Browser() With {.Html = page.Html}
        afterSessionEnded.Press("cmdNext")
        Assert.Equal("1002", afterSessionEnded.Box("txtInvoiceNo"))
        Assert.Equal("Fleece,Polo Shirt,Cap", afterSessionEnded.Styles())
    End Sub

    <Fact>
    Public Sub FirstAndLastJumpToTheEnds()
        Dim page As New Browser()
        page.Open()
        page.Press("cmdLast")
        Assert.Equal("1004", page.Box("txtInvoiceNo"))
        Assert.Equal("Sweater,Fleece", page.Styles())
        page.Press("cmdFirst")
        Assert.Equal("1001", page.Box("txtInvoiceNo"))
        Assert.Equal("Atlantic Outfitters", page.Box("txtCompanyName"))
    End Sub
End Class
