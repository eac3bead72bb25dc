' Drives the served page over HTTP; tests/testsession.aspx, put beside the site, sets session values.
Public Class PageTests

    ''' <summary>
    ''' The shared cookie container carries the session cookie that testsession.aspx sets on to the
    ''' page request, so both requests fall in one session.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri("http://127.0.0.1:8080/")}

    ''' <summary>
    ''' Session values are set before the page is fetched, because the page reads them on that
    ''' request. A non-empty Query must begin with "?", since it is appended as is.
    ''' </summary>
    Private Function Visit(ByVal Session As String, Optional ByVal Query As String = "") As HttpResponseMessage
        Client.GetStringAsync("testsession.aspx?" & Session).Wait()
        Return Client.GetAsync("custom_error_pages/dataintegrityerror.aspx" & Query).Result
    End Function

    Private Function Page(ByVal Session As String, Optional ByVal Query As String = "") As String
        Dim Response = Visit(Session, Query)
        Assert.Equal(HttpStatusCode.OK, Response.StatusCode)
        Return Response.Content.ReadAsStringAsync().Result
    End Function

    <Fact> Public Sub MethodErrorNamesTheMethodEncoded()
        ' The query value "a%26b" arrives as "a&b" and must come back HTML-encoded as "a&amp;b".
        Assert.Contains("executing the method <strong>'a&amp;b'</strong>", Page("iTable=Users", "?Method=a%26b"))
    End Sub

    <Fact> Public Sub TableErrorNamesTheSessionTable()
        Assert.Contains("for the database table <strong>'Users'</strong>", Page("iTable=Users"))
    End Sub

    <Fact> Public Sub DebugDetailsShowTheSessionValues()
        ' Field and FieldID show iWhereFieldName and iWhereFieldValue. The iDecryptionField value
        ' is not among the expected text.
        Assert.Contains("Method = Save<br />Table = Secrets<br />Field = Id<br />FieldID = 1<br />", Page("iMethod=Save&iTable=Secrets&iWhereFieldName=Id&iWhereFieldValue=1&iDecryptionField=Password"))
    End Sub

    <Fact> Public Sub DecryptionReadsTheTableOnlyWithAFieldAndNotForLicenses()
        ' The table Missing does not exist, so the page fails only where it reads it.
        Assert.Equal(HttpStatusCode.InternalServerError, Visit("iTable=Missing&iWhereFieldName=Id&iWhereFieldValue=1&iDecryptionField=Password").StatusCode)
        ' With an empty iWhereFieldName the missing table is never read, so the page still returns
        ' 200.
        Page("iTable=Missing&iWhereFieldName=&iWhereFieldValue=1")
        ' A Licenses table is not read, so the same page returns 200 even with a decryption field.
        Page("iTable=Licenses&iWhereFieldName=Id&iWhereFieldValue=1&iDecryptionField=Password")
    End Sub

    <Fact> Public Sub SessionValuesAreClearedAfterOneDisplay()
        Page("iMethod=Save&iTable=Secrets&iWhereFieldName=Id&iWhereFieldValue=1&iDecryptionField=Password")
        ' A second request with no new session values shows empty fields, which shows the first
        ' display cleared them.
        Assert.Contains("Method = <br />Table = <br />Field = <br />FieldID = <br />", Client.GetStringAsync("custom_error_pages/dataintegrityerror.aspx").Result)
    End Sub

    <Fact> Public Sub HeadHoldsTheStylingAndTheEncodedUserAndLinkedFilesAreServed()
        Dim Html = Page("UserID=a%26b")
        ' The styling is matched only before "</head>", so it must sit in the head and not the
        ' body.
        Assert.Contains(Passwordstate.Common.ReturnCSSStyling(), Html.Substring(0, Html.IndexOf("</head>")))
        Assert.Contains("PasswordStateSessionId = 'a&amp;b';", Html)
        For Each Path In {"App_Themes/stylesheet-8000.css", "images/black-error-16.png", "App_JScript/jquery-1.12.4.min.js"}
            Assert.Equal(HttpStatusCode.OK, Client.GetAsync(Path).Result.StatusCode)
        Next
    End Sub

    <Theory>
    <InlineData("Secrets|Id|1|Password, Notes", "Password & more|Notes & more")>
    <InlineData("Secrets|Id|9|Password", "Nothing")>
    <InlineData("Secrets|Id|2|Password, Notes", "Nothing|Nothing")>
    Public Sub GetDecryptedConstructDecryptsTheRowOrGivesNothing(ByVal CallArgs As String, ByVal Expected As String)
        ' CallArgs is escaped so its "|", commas and spaces survive the query, and the trimmed
        ' response must equal Expected.
        Assert.Equal(Expected, Client.GetStringAsync("testsession.aspx?call=" & Uri.EscapeDataString(CallArgs)).Result.Trim())
    End Sub

End Class
