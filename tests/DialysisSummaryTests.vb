Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

''' <summary>
''' Requests the dialysis summary from the site that start.sh brings up, as a browser does, with
''' sessions of the test's own patients put into its database.
''' </summary>
Public Class DialysisSummaryTests

    ''' <summary>
    ''' The base address ends with a slash, so the tests append relative page paths to it directly.
    ''' </summary>
    Private Const Site As String = "http://127.0.0.1:8080/"
    ''' <summary>
    ''' The tests write rows straight into the site's database, and the page then reads them back.
    ''' </summary>
    Private Const Db As String = "Host=127.0.0.1;Database=dialysis;Username=dialysis;Password=dialysis"

    Private Shared Function NewPatient() As String
        ' The result is "T" plus twelve hex digits of a new GUID, so each test's rows are unlikely
        ' to share a patient number with other runs.
        Return "T" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ''' <summary>Adds the sessions and returns their Dv_Slno values in the same order.</summary>
    Private Shared Function AddSessions(PtNo As String, ParamArray Dates() As Date?) As List(Of Integer)
        ' SlNos(i) holds the key generated for Dates(i), which lets the tests rebuild the page's
        ' newest-first order from the insertion order.
        Dim SlNos As New List(Of Integer)
        Using con As New NpgsqlConnection(Db)
            con.Open()
            For Each D In Dates
                Using cmd As New NpgsqlCommand("INSERT INTO Dialysis_Visit (Pt_No, Dvd_Date) VALUES (@p, @d) RETURNING Dv_Slno", con)
                    cmd.Parameters.AddWithValue("p", PtNo)
                    ' A date of Nothing is stored as NULL, and GetPreviousDialysisDetails then
                    ' sorts that row last.
                    cmd.Parameters.AddWithValue("d", If(D.HasValue, CObj(D.Value), DBNull.Value))
                    ' RETURNING hands back the generated Dv_Slno as the single scalar.
                    SlNos.Add(CInt(cmd.ExecuteScalar()))
                End Using
            Next
        End Using
        Return SlNos
    End Function

    ''' <summary>The page for a browser that signs in through the sign-in page on the way.</summary>
    Private Shared Function GetPage(Query As String) As String
        ' A fresh cookie jar per call keeps the session cookie that the sign-in page sets while
        ' the client follows its redirect back, so the summary request arrives signed in.
        Using Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
            Return Client.GetStringAsync(Site & "Dialysis/DialysisSummary.aspx" & Query).Result
        End Using
    End Function

    Private Shared Function HeaderDate(Html As String) As String
        ' A failed match yields an empty Groups(1).Value, so a page without the header gives ""
        ' rather than an error.
        Return Regex.Match(Html, "id=""spnDate""[^>]*>([^<]*)<").Groups(1).Value
    End Function

    Private Shared Function HiddenValue(Html As String, Id As String) As String
        ' The lazy [^>]* keeps the value attribute inside the same tag as the id.
        Return Regex.Match(Html, "id=""" & Id & """[^>]*?value=""([^""]*)""").Groups(1).Value
    End Function

    Private Shared Function ListRows(Html As String) As MatchCollection
        ' Group 1 succeeds only on the selected row, group 2 is the date text before the first
        ' space, and group 3 is the hidden Dv_Slno.
        Return Regex.Matches(Html, "<tr( class='ClsSelectedDate')?><td>([^ <]*) <input type='hidden' id='hdnDialSlNo' value='([^']*)'/>")
    End Function

    <Fact>
    Public Sub ShowsTheSessionsNewestFirst()
        Dim PtNo = NewPatient()
        ' The dates go in out of order, and the second one inserted is the newest.
        Dim SlNos = AddSessions(PtNo, #5/7/2026#, #5/10/2026#, #5/3/2026#)
        Dim Html = GetPage("?Pt_No=" & PtNo & "&DoCode=D1&CModule=OP")

        ' The header shows the newest session, day first.
        Assert.Equal("10/05/2026", HeaderDate(Html))
        Dim Rows = ListRows(Html)
        Assert.Equal({"10/05/2026", "07/05/2026", "03/05/2026"}, Rows.Select(Function(R) R.Groups(2).Value))
        ' The newest session was inserted second, so the expected keys are SlNos(1), SlNos(0),
        ' SlNos(2).
        Assert.Equal({SlNos(1), SlNos(0), SlNos(2)}.Select(Function(N) N.ToString()), Rows.Select(Function(R) R.Groups(3).Value))
        Assert.Equal({True, False, False}, Rows.Select(Function(R) R.Groups(1).Success))
        ' The "to" date is the newest session and the "from" date is the one after it.
        Assert.Equal("10/05/2026", HiddenValue(Html, "hidDialysisTDate"))
        Assert.Equal("07/05/2026", HiddenValue(Html, "hidDialysisFDate"))
    End Sub

    <Fact>
    Public Sub OneSessionFillsBothHiddenDates()
        Dim PtNo = NewPatient()
        AddSessions(PtNo, #5/10/2026#)
        Dim Html = GetPage("?Pt_No=" & PtNo)

        ' With one session, that session fills both hidden dates.
        Assert.Equal("10/05/2026", HiddenValue(Html, "hidDialysisTDate"))
        Assert.Equal("10/05/2026", HiddenValue(Html, "hidDialysisFDate"))
    End Sub

    <Fact>
    Public Sub NoSessionsOrNoPatientLeavesThePageEmpty()
        ' This covers a patient with no sessions and a request with no query string at all.
        For Each Query In {"?Pt_No=" & NewPatient() & "&DoCode=D1&CModule=OP", ""}
            Dim Html = GetPage(Query)

            ' The page still renders through to its closing tag.
            Assert.EndsWith("</html>" & vbLf, Html)
            Assert.Equal("", HeaderDate(Html))
            Assert.DoesNotContain("id='DivCloseDialysisdet'", Html)
            Assert.Equal("", HiddenValue(Html, "hidDialysisTDate"))
            Assert.Equal("", HiddenValue(Html, "hidDialysisFDate"))
        Next
    End Sub

    <Fact>
    Public Sub WithNoUserRedirectsToTheSignInPage()
        Dim PtNo = NewPatient()
        AddSessions(PtNo, #5/10/2026#)
        ' Redirects are not followed, so the test sees the 302 itself, with no cookies.
        Using Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
            Dim Response = Client.GetAsync(Site & "Dialysis/DialysisSummary.aspx?Pt_No=" & PtNo & "&DoCode=D1").Result
            Dim Body = Response.Content.ReadAsStringAsync().Result

            Assert.Equal(HttpStatusCode.Found, Response.StatusCode)
            ' The case is ignored because HttpUtility.UrlEncode writes lowercase hex escapes and
            ' WebUtility.UrlEncode writes uppercase ones.
            Assert.Equal("/Login.aspx?ReturnUrl=" & WebUtility.UrlEncode("/Dialysis/DialysisSummary.aspx?Pt_No=" & PtNo & "&DoCode=D1"),
                         Response.Headers.Location.OriginalString, ignoreCase:=True)
            Assert.DoesNotContain("10/05/2026", Body)
        End Using
    End Sub

    <Fact>
    Public Sub QuotesInTheValuesAreEncodedInTheScript()
        ' Each value carries an apostrophe.
        Dim Html = GetPage("?Pt_No=P'1&DoCode=D'1&CModule=O'P")

        ' Regex.Escape makes the parentheses and plus signs match literally, and all three script
        ' calls must carry the escaped values.
        Assert.Equal(3, Regex.Matches(Html, Regex.Escape("ReloadSummary('Pt_No=P\u00271' + ""&DoCode="" + 'D\u00271');")).Count)
        Assert.Contains("var CModule = 'O\u0027P';", Html)
    End Sub

    <Fact>
    Public Sub AFailureIsLoggedAndThePageKeepsWhatWasSet()
        Dim PtNo = NewPatient()
        ' The NULL-dated session sorts after the dated one, and the test expects the page to stop
        ' on it.
        AddSessions(PtNo, #5/10/2026#, Nothing)
        Dim Html = GetPage("?Pt_No=" & PtNo)

        ' The header was set before the failure, so it survives, while the list and the hidden
        ' dates stay empty.
        Assert.Equal("10/05/2026", HeaderDate(Html))
        Assert.Empty(ListRows(Html))
        Assert.Equal("", HiddenValue(Html, "hidDialysisTDate"))
        ' The path climbs from the test output folder to src/App_Data, where AddToLogFile writes
        ' when the site runs from src.
        Dim Log = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt"))
        Assert.Contains("Method : LoadPreviousDialysis , Exception: ", Log)
        Assert.Contains("Exception Path : /Dialysis/DialysisSummary.aspx?Pt_No=" & PtNo, Log)
    End Sub

End Class
