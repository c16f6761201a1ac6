' Starts the site with ./start on a new database with these tests' users, and ends it after the tests.
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' AppContext.BaseDirectory ends in a separator, so the four .. steps climb from the test build
    ''' folder to the folder holding src and start.
    ''' </summary>
    Private Shared ReadOnly root As String = Path.GetFullPath(AppContext.BaseDirectory & "/../../../..")
    Private ReadOnly start As Process

    Public Sub New()
        File.Delete(root & "/src/App_Data/app.db")
        start = Process.Start("bash", root & "/start")
        ' Polls signin.axd once a second for up to 300 tries; connection errors during startup are
        ' swallowed, and the inserts below run even if the site never answered.
        For waited As Integer = 1 To 300
            Threading.Thread.Sleep(1000)
            Try
                If New HttpClient().GetAsync(MaintenancePageTests.Address & "signin.axd").Result.IsSuccessStatusCode Then Exit For
            Catch
            End Try
        Next
        ' Only admin gets a security administrator role; eve, whom Job2 signs in, is in neither
        ' table.
        Sql("INSERT INTO UserAccounts VALUES ('admin', 'Ada', 'Min', 'ada@example.com'), ('ann', 'Ann', 'Lee', 'ann@example.com'), " &
            "('bob', 'Bob', 'Ray', 'bob@example.com'), ('dan', 'Dan', 'Fox', 'dan@example.com');" &
            "INSERT INTO SecurityAdminRoles VALUES ('admin', 'PS Backups and Upgrades');")
    End Sub

    Public Shared Function Sql(ByVal statements As String) As String
        Dim sqlite As New ProcessStartInfo("sqlite3", {root & "/src/App_Data/app.db", statements}) With {.RedirectStandardOutput = True}
        Return Process.Start(sqlite).StandardOutput.ReadToEnd().Trim()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Kill(True) ends the whole process tree, so the server that start launched stops too, not
        ' only bash.
        start.Kill(True)
    End Sub
End Class

' Runs the tests in the order of their names: Return shows only once job 5 has put the site into maintenance mode.
Public Class ByName
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of T As ITestCase)(ByVal testCases As IEnumerable(Of T)) As IEnumerable(Of T) Implements ITestCaseOrderer.OrderTestCases
        ' Job1 to Job6 run in number order only while every number has one digit, since Job10
        ' would sort before Job2.
        Return testCases.OrderBy(Function(testCase) testCase.TestMethod.Method.Name)
    End Function
End Class

''' <summary>
''' A single Site serves the whole class, so signed-in users and maintenance mode carry over from
''' each test to the next.
''' </summary>
<TestCaseOrderer("ByName", "Tests")>
Public Class MaintenancePageTests
    Implements IClassFixture(Of Site)

    Public Const Address As String = "http://127.0.0.1:8080/"
    Private Const PageUrl As String = "upgrades/maintenancemode.aspx"

    Private Shared Function Browser() As HttpClient
        ' Redirects are not followed, so tests can read each Location header. Every client gets
        ' its own handler and cookie store, and hence its own session.
        Return New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False}) With {.BaseAddress = New Uri(Address)}
    End Function

    ' Signs in and follows the redirect to the page, as a browser does.
    Private Shared Function SignIn(ByVal userID As String) As HttpClient
        Dim client As HttpClient = Browser()
        ' The inner GET signs in and returns a redirect; the outer GET follows its relative
        ' Location against BaseAddress, so the page is visited under the new session.
        client.GetAsync(client.GetAsync("signin.axd?UserID=" & userID & "&ReturnUrl=/" & PageUrl).Result.Headers.Location).Wait()
        Return client
    End Function

    Private Shared Function PostBack(ByVal client As HttpClient, ByVal url As String, ByVal page As String, ByVal target As String) As HttpResponseMessage
        ' Imitates an ASP.NET postback: __EVENTTARGET names the control whose event fires, and
        ' MaintenanceModeTerminate is posted as 15 on every call.
        Dim fields As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}, {"MaintenanceModeTerminate", "15"}}
        For Each name As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            ' Copied from the page fetched earlier. If a hidden field is missing, or its id does
            ' not come before its value, an empty string is posted.
            fields(name) = Regex.Match(page, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
        Next
        Return client.PostAsync(url, New FormUrlEncodedContent(fields)).Result
    End Function

    Private Shared Function Row(ByVal name As String, ByVal email As String) As String
        ' The time pattern matches DateTime format "u". Name and email go in unescaped, so a dot
        ' in an address matches any character.
        Return "<tr><td>" & name & "</td><td>" & email & "</td><td>\d{4}-\d\d-\d\d \d\d:\d\d:\d\dZ</td></tr>"
    End Function

    <Fact>
    Public Sub Job1_AdministratorSeesActiveUsersNewestFirst()
        SignIn("ann")
        ' More than a second apart, so Bob's time, kept to whole seconds, is later than Ann's and
        ' the newest-first order can be checked.
        Threading.Thread.Sleep(1100)
        SignIn("bob")
        Dim page As String = SignIn("admin").GetStringAsync(PageUrl).Result

        Assert.Matches("<style[^<]*</style>[\s\S]*</head>", page)
        ' .* does not cross line breaks, so both rows must be on one line, with Bob's before
        ' Ann's.
        Assert.Matches(Row("Bob Ray", "bob@example.com") & ".*" & Row("Ann Lee", "ann@example.com"), page)
    End Sub

    <Fact>
    Public Sub Job2_UserWithoutTheRoleIsRedirected()
        Assert.Equal("/error/nonsecurityadmin.aspx", SignIn("eve").GetAsync(PageUrl).Result.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub Job3_VisitorWithNoSessionSignsInAndComesBack()
        Dim client As HttpClient = Browser()
        Dim signIn As String = client.GetAsync(PageUrl).Result.Headers.Location.OriginalString

        Assert.Equal("/signin.axd?ReturnUrl=%2fupgrades%2fmaintenancemode.aspx", signIn)
        Assert.Equal("/" & PageUrl, client.GetAsync(signIn & "&UserID=admin").Result.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub Job4_TimerListsUserWhoBecameActiveLater()
        Dim admin As HttpClient = SignIn("admin")
        Dim page As String = admin.GetStringAsync(PageUrl).Result
        Assert.DoesNotContain("Dan Fox", page)
        SignIn("dan")

        Assert.Matches(Row("Dan Fox", "dan@example.com"), PostBack(admin, PageUrl, page, "Timer1").Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub Job5_EnableMaintenanceMode()
        Dim admin As HttpClient = SignIn("admin")
        Dim page As String = PostBack(admin, PageUrl, admin.GetStringAsync(PageUrl).Result, "MaintenanceButton1").Content.ReadAsStringAsync().Result

        Assert.Contains("enableMainenanceMode();", page)
        Assert.Contains("id=""ReturnButton""", page)
        Assert.DoesNotContain("id=""MaintenanceButton1""", page)
        Assert.Equal("admin", Site.Sql("SELECT MaintenanceModeUserID FROM SystemSettings"))
        ' A new visit also lacks the button, so the mode is kept beyond the postback's own
        ' response.
        Assert.DoesNotContain("id=""MaintenanceButton1""", SignIn("admin").GetStringAsync(PageUrl).Result)
    End Sub

    <Fact>
    Public Sub Job6_ReturnGoesBackWhereThePageWasOpenedFrom()
        Dim admin As HttpClient = SignIn("admin")
        For Each pair As String() In {New String() {PageUrl & "?NavFrom=MainAdminPage", "/admin/default.aspx"}, New String() {PageUrl, "/upgrades/default.aspx"}}
            Dim page As String = admin.GetStringAsync(pair(0)).Result

            Assert.Equal(pair(1), PostBack(admin, pair(0), page, "ReturnButton").Headers.Location.OriginalString)
        Next
    End Sub
End Class
