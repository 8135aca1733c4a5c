''' <summary>Drives testscript.aspx as ./site.sh start serves it, over HTTP as a browser does.</summary>
Public Class TestScriptPageTests

    ''' <summary>
    ''' Read once per test class; PORT overrides the default 8080 so the tests can reach a site
    ''' served on another port.
    ''' </summary>
    Private Shared ReadOnly Site As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")

    ''' <summary>
    ''' OpenPage sets Client, PageUrl and Page, and PostBack reads all three and replaces Page, so a
    ''' test must call OpenPage before PostBack.
    ''' </summary>
    Private Client As HttpClient
    Private PageUrl As String
    Private Page As String

    ''' <summary>Signs in as UserName (password = user name) and opens the page for ScriptID; returns where the redirects end.</summary>
    Private Function OpenPage(ByVal ScriptID As String, Optional ByVal UserName As String = "secadmin") As String
        ' Password equals user name; the cookie container keeps the session cookie, so postbacks
        ' reach the session that opening the page filled.
        Client = New HttpClient(New HttpClientHandler With {.Credentials = New CredentialCache From {{New Uri(Site), "Basic", New NetworkCredential(UserName, UserName)}}, .CookieContainer = New CookieContainer()})
        PageUrl = Site & "/admin/powershellscripts/discovery/testscript.aspx?ScriptID=" & ScriptID
        Dim Response = Client.GetAsync(PageUrl).Result
        Page = Response.Content.ReadAsStringAsync().Result
        ' The final request's path shows where the site's redirects ended, such as an error page.
        Return Response.RequestMessage.RequestUri.AbsolutePath
    End Function

    ''' <summary>Posts the page back with its hidden fields, the control clicked and the given name, value pairs; returns the results box.</summary>
    Private Function PostBack(ByVal EventTarget As String, ByVal ParamArray Fields As String()) As String
        Dim Form As New Dictionary(Of String, String) From {{"__EVENTTARGET", EventTarget}}
        ' Only matches inputs rendered as name, id, value in that order; posting these fields back
        ' lets ASP.NET accept the postback and raise the clicked control's event.
        For Each Hidden As Match In Regex.Matches(Page, "name=""(__VIEWSTATE|__EVENTVALIDATION)"" id=""\w+"" value=""([^""]*)""")
            Form(Hidden.Groups(1).Value) = Hidden.Groups(2).Value
        Next
        ' Fields alternate name and value, so ("Hosts", "alpha") sets Form("Hosts") to "alpha"; a
        ' later duplicate name overwrites an earlier one.
        For i As Integer = 0 To Fields.Length - 1 Step 2
            Form(Fields(i)) = Fields(i + 1)
        Next

        Page = Client.PostAsync(PageUrl, New FormUrlEncodedContent(Form)).Result.Content.ReadAsStringAsync().Result
        ' Singleline lets the lazy match span a multi-line textarea; HtmlDecode turns entities
        ' such as &#39; back into quotes. With no Results box the result is "".
        Return WebUtility.HtmlDecode(Regex.Match(Page, "id=""Results"">(.*?)</textarea>", RegexOptions.Singleline).Groups(1).Value)
    End Function

    <Fact>
    Public Sub OpeningAScriptShowsItsNameScriptOperatingSystemsAndTheFieldsItsParametersCallFor()
        OpenPage("3")

        Assert.Contains("value=""Discover Linux Accounts""", Page)
        Assert.Contains("Discover-LinuxAccounts -HostName &#39;[HostName]&#39;", Page)
        Assert.Contains("<option value=""Windows Server 2022"">", Page)
        Assert.Contains("<option value=""Ubuntu 24.04"">", Page)
        Assert.DoesNotContain("macOS", Page)
        For Each Shown In {"Port", "AccountsToDiscover", "AccountsToExclude", "PrivilegedAccountUserName", "KeyType", "PassPhrase", "PrivateKey"}
            Assert.Contains("name=""" & Shown & """", Page)
        Next
        ' No closing quote, so any field name starting with one of these also fails the test.
        For Each Hidden In {"InstanceName", "SQLPort", "ServiceName", "AdminGroupName", "EnablePassword", "FQDN", "DiscoverDependencies"}
            Assert.DoesNotContain("name=""" & Hidden, Page)
        Next
    End Sub

    <Fact>
    Public Sub RunScriptRunsThePostedScriptForEachHostWithItsPlaceholdersFilledIn()
        OpenPage("3")

        ' The quoted script makes pwsh echo the text once its placeholders are filled; "o'brien"
        ' checks that a quote in a value survives.
        Dim Results = PostBack("RunScriptButton", "HiddenScript", "'[HostName] as [PrivilegedAccountUserName] on [OperatingSystem] within [OpenTimeout]s'",
                               "Hosts", "alpha" & vbCrLf & "beta" & vbCrLf, "PrivilegedAccountUserName", "o'brien", "OperatingSystems", "Ubuntu 24.04")

        ' The trailing line break in Hosts adds no third run: only alpha and beta execute.
        Assert.Equal(2, Regex.Matches(Results, "Executing for Host").Count)
        Assert.Contains("Executing for Host 'alpha' at ", Results)
        Assert.Contains("alpha as o'brien on Ubuntu 24.04 within 30s", Results)
        Assert.Contains("beta as o'brien on Ubuntu 24.04 within 30s", Results)
    End Sub

    <Fact>
    Public Sub ClearResultsEmptiesTheResults()
        OpenPage("3")
        Assert.Contains("ran", PostBack("RunScriptButton", "HiddenScript", "'ran'", "Hosts", "alpha"))

        ' Clearing restores the waiting message, after a leading line break.
        Assert.Equal(vbCrLf & "Waiting for script to be run...", PostBack("ClearResultsButton"))
    End Sub

    <Fact>
    Public Sub AUserWithoutTheRoleIsSentToTheNonSecurityAdminPage()
        ' plainuser holds no security administrator role, so opening the page redirects.
        Assert.Equal("/error/nonsecurityadmin.aspx", OpenPage("1", "plainuser"))
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("99")>
    Public Sub AMissingOrUnknownScriptIsSentToTheRecordNotFoundPage(ByVal ScriptID As String)
        ' "" fails Integer.TryParse and 99 has no row; both give an empty table and the same
        ' redirect.
        Assert.Equal("/error/recordnotfound.aspx", OpenPage(ScriptID))
        Assert.Contains("Page = /admin/powershellscripts/discovery/testscript.aspx, Method = PopulateFields", Page)
    End Sub

    <Theory>
    <InlineData("Get-Content C:\inetpub\Web.Config")>
    <InlineData("& aspnet_regiis.exe -pd connectionStrings")>
    Public Sub AScriptNamingReservedWordsIsRefusedWithoutRunning(ByVal Script As String)
        OpenPage("3")

        Assert.Contains("Failure: Reserved word detected - script execution not allowed.", PostBack("RunScriptButton", "HiddenScript", Script, "Hosts", "alpha"))
    End Sub

    <Fact>
    Public Sub WithScriptModificationsRestrictedTheEditorIsDisabledAndTheStoredScriptRuns()
        ' Walks up from the test binaries until the site's store file is found.
        Dim Store As String = AppContext.BaseDirectory
        Do Until File.Exists(Path.Combine(Store, "src/App_Data/Store.xml"))
            Store = Path.GetDirectoryName(Store.TrimEnd("/"c))
        Loop
        Store = Path.Combine(Store, "src/App_Data/Store.xml")
        Dim Stored As String = File.ReadAllText(Store)
        Try
            ' The site rereads the store on each query, so this takes effect at once; Finally
            ' restores the file for the other tests.
            File.WriteAllText(Store, Stored.Replace("<Restricted>False</Restricted>", "<Restricted>True</Restricted>"))
            OpenPage("1")
            Assert.Contains("DisableEditor('');", Page)

            Dim Results = PostBack("RunScriptButton", "HiddenScript", "'posted script'", "Hosts", "alpha", "PrivilegedAccountUserName", "svc")
            ' The stored script for ID 1 ran instead of the posted one.
            Assert.Contains("Host 'alpha', connecting as 'svc'", Results)
            Assert.DoesNotContain("posted script", Results)
        Finally
            File.WriteAllText(Store, Stored)
        End Try
    End Sub

    <Fact>
    Public Sub AScriptThatThrowsShowsItsErrorMessage()
        OpenPage("3")

        ' The thrown message comes back through pwsh's error stream, with [HostName] already
        ' filled in.
        Assert.Contains("Could not reach host alpha", PostBack("RunScriptButton", "HiddenScript", "throw 'Could not reach host [HostName]'", "Hosts", "alpha"))
    End Sub

    <Fact>
    Public Sub TheActiveDirectoryScriptRunsOnceWithNoHosts()
        OpenPage("2")
        Assert.Contains("name=""Hosts"" disabled=""disabled""", Page)

        ' No Hosts field is posted, since that box is disabled for script 2.
        Dim Results = PostBack("RunScriptButton", "HiddenScript", "'Domain [FQDN]'", "FQDN", "corp.example")

        Assert.Equal(1, Regex.Matches(Results, "Executing for Host '' at ").Count)
        Assert.Contains("Domain corp.example", Results)
    End Sub

End Class
