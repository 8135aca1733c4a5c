Imports Microsoft.VisualBasic
Imports System.Web.Configuration
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data
Imports System.Data.SqlClient
Imports System.Management.Automation
Imports System.Management.Automation.Runspaces
Imports System.Text
Imports System.Text.RegularExpressions
Imports Telerik.Web.UI
Imports Passwordstate

Partial Class admin_powershellscripts_discovery_testscript
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Holds the stored script text that PopulateFields loads on the first request, and
    ''' ShowHideFields scans it for parameter names. A new page instance is built for each request,
    ''' so on postbacks this field stays empty because PopulateFields is not called then.
    ''' </summary>
    Dim ScriptContents As String = ""

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As ASP.global_asax
        Get
            Return CType(Me.Context.ApplicationInstance, ASP.global_asax)
        End Get
    End Property

    ''' <summary>
    ''' On the first request only, this checks the session, injects the CSS, enforces the role, and
    ''' then fills the operating system list, the script fields and the panel visibility in that
    ''' order. ShowHideFields depends on PopulateFields having already set ScriptName and
    ''' ScriptContents. Postbacks skip all of this and rely on view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack
            Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = System.Environment.NewLine & Common.ReturnCSSStyling()

            If Not SecurityAdmin.QueryIfSecurityAdminRole("PS PowerShell Scripts") Then
                ' Passing True ends the response, so nothing below runs for a user without the
                ' role.
                Response.Redirect("/error/nonsecurityadmin.aspx", True)
            End If 

            QueryOperatingSystems()

            PopulateFields()

            ShowHideFields()

            ' Disable editor ??
            If RestrictedFeatures.QueryRestrictedFeature("ScriptModifications") = True
                ' When script modifications are restricted, a startup call to the client-side
                ' DisableEditor function is registered so the editor is locked in the browser.
                ' RunScriptButton_Click separately reloads the stored script in that case instead
                ' of using the posted text.
                Dim sb As New StringBuilder()
                sb.Append("DisableEditor('');")
                ScriptManager.RegisterStartupScript(Me, Me.GetType(), "DisableScript", sb.ToString(), True)
            End If

            Hosts.Focus()

        End If
    End Sub

    
    ''' <summary>
    ''' Loads the Windows and Linux operating systems into the OperatingSystems combo box in the
    ''' order the query returns them. x tracks the insert position, so rows A, B, C are inserted at
    ''' 0, 1, 2 and keep their order.
    ''' </summary>
    Public Sub QueryOperatingSystems()
        Dim x As Integer = 0
        Dim dt As DataTable

        dt = Passwordstate.OperatingSystem.QueryWindowsLinuxOperatingSystems()

        If dt.Rows.Count = 0 Then
            ' Records the page and method in session for the error page. The redirect passes
            ' False, so the response is not ended and the rest of this method and Page_Load still
            ' run.
            System.Web.HttpContext.Current.Session("FunctionCall") = "Page = " & Page.Request.Url.AbsolutePath & ", Method = " &  System.Reflection.MethodBase.GetCurrentMethod().Name
            Response.Redirect("/error/recordnotfound.aspx", False) 
        Else
            For Each dr As DataRow in dt.Rows

                Dim item As New RadComboBoxItem()
                item.Text = dr("OperatingSystem").ToString()
                item.Value = dr("OperatingSystem").ToString()

                OperatingSystems.Items.Insert(x, item)
                x += 1

            Next
        End If

        dt.Dispose()
        dt = Nothing

    End Sub

    ''' <summary>
    ''' Reads the script chosen by the ScriptID query string and fills the name, the editor and
    ''' ScriptContents. If more than one row comes back, the last row's values win.
    ''' </summary>
    Public Sub PopulateFields()
        Dim dt As DataTable

        dt = Script.QueryDiscoveryScripts(Request.QueryString("ScriptID"))

        If dt.Rows.Count = 0 Then
            System.Web.HttpContext.Current.Session("FunctionCall") = "Page = " & Page.Request.Url.AbsolutePath & ", Method = " &  System.Reflection.MethodBase.GetCurrentMethod().Name
            Response.Redirect("/error/recordnotfound.aspx", False) 
        Else
            For Each dr As DataRow in dt.Rows

                ScriptName.Text = dr("ScriptName").ToString()
                editor.InnerText = dr("Script").ToString()
                ScriptContents = dr("Script").ToString()

            Next
        End If

        dt.Dispose()
        dt = Nothing

    End Sub

    ''' <summary>
    ''' Decides which input panels are shown, based on the script name and on which parameter names
    ''' appear in the script text. It also counts the shown fields so the Hosts textbox height
    ''' matches them. FieldsToHide starts at 1 and each shown panel adds 1. For example, a script
    ''' that is not the dependencies script and mentions only -port and -servicename gives 1+1+1 =
    ''' 3, so Hosts gets 5 rows.
    ''' </summary>
    Public Sub ShowHideFields()
        Dim FieldsToHide As Integer = 1
      
        ' The dependencies script shows the dependency checkboxes instead of the account panels.
        ' For any other script the two account panels are set visible here, but the
        ' -accountstodiscover and -accountstoexclude checks below decide their final state.
        If ScriptName.Text = "Discover Windows Account Dependencies" Then
            DependenciesDiv.Visible = True
            AccountsToDiscoverDiv.Visible = False
            AccountsToExcludeDiv.Visible = false

            ' need add an extra field here when these extra dependencies checkboxes are shown
            FieldsToHide = FieldsToHide + 1
        Else
            DependenciesDiv.Visible = False
            AccountsToDiscoverDiv.Visible = True
            AccountsToExcludeDiv.Visible = True
        End If
            
        ' Each check is a substring test on the lowercased text, so a name matches wherever it
        ' appears, including inside a comment or a longer word in the script.
        If ScriptContents.ToLower.Contains("-admingroupname")
            LocalAdminGroupNameDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            LocalAdminGroupNameDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-accountstodiscover")
            AccountsToDiscoverDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            AccountsToDiscoverDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-accountstoexclude")
            AccountsToExcludeDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            AccountsToExcludeDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-privilegedaccountusername")
            PrivilegedAccountUserNameDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            PrivilegedAccountUserNameDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-privilegedaccountpassword")
            PrivilegedAccountPasswordDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            PrivilegedAccountPasswordDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-enablepassword")
            EnablePasswordDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            EnablePasswordDiv.Visible = False
        End If        

        If ScriptContents.ToLower.Contains("-instancename")
            InstanceNameDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            InstanceNameDiv.Visible = False
        End If
           
        ' This test is independent of the -sqlport test. A script containing only "-sqlport" does
        ' not match here, because the hyphen must come directly before "port".
        If ScriptContents.ToLower.Contains("-port")
            PortDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            PortDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-sqlport")
            SQLPortDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            SQLPortDiv.Visible = False
        End If
           
        If ScriptContents.ToLower.Contains("-servicename")
            ServiceNameDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            ServiceNameDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-operatingsystem")
            OperatingSystemDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            OperatingSystemDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-keytype")
            KeyTypeDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            KeyTypeDiv.Visible = False
        End If

        If ScriptContents.ToLower.Contains("-privilegedaccountpassphrase")
            PrivilegedAccountPassPhraseDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            PrivilegedAccountPassPhraseDiv.Visible = False
        End If
        
        If ScriptContents.ToLower.Contains("-privilegedaccountprivatekey")
            PrivilegedAccountPrivKeyDiv.Visible = True
            FieldsToHide = FieldsToHide + 1
        Else
            PrivilegedAccountPrivKeyDiv.Visible = False
        End If

        ' The Active Directory script also shows the domain, OU and group panels and disables
        ' Hosts. The run loop lets this script run even for a blank host line.
        If ScriptName.Text = "Discover Active Directory Accounts" Then
            DependenciesDiv.Visible = True
            DependenciesDiv.Visible = False
            DomainFQDNDiv.Visible = True
            OUsDiv.Visible = True
            SecurityGroupDiv.Visible = True


            ' Need to disable the hosts textbox here
            Hosts.Enabled = False

            ' Need to add fields to hide here
            FieldsToHide = FieldsToHide + 1
        End If


        Hosts.Rows = FieldsToHide + 2
    End Sub

    ''' <summary>
    ''' The role is checked again here because postbacks skip the check in Page_Load. The script is
    ''' run once for each qualifying line in Hosts, and a header plus the output is appended to
    ''' Results for each one.
    ''' </summary>
    Protected Sub RunScriptButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RunScriptButton.Click

        Results.Text = ""

        If Not SecurityAdmin.QueryIfSecurityAdminRole("PS PowerShell Scripts") Then
            Response.Redirect("/error/nonsecurityadmin.aspx", True)
        End If 

        ' Carriage returns are stripped so that CRLF input splits on LF alone; for example, "a" CR
        ' LF "b" yields "a" and "b". A trailing newline leaves an empty last entry, which is
        ' skipped for every script except the Active Directory one.
        Dim HostsString As String = Hosts.Text.Replace(vbCr, "")

        ' The script text normally comes from the hidden field the browser posts. When
        ' ScriptModifications is restricted, it is replaced with the copy stored in the database.
        Dim ScriptToTest As String = HiddenScript.InnerText
        If RestrictedFeatures.QueryRestrictedFeature("ScriptModifications") = True
            ScriptToTest = QueryStoredScript()
        End If

        Dim theHostName As String

        For Each theHostName In HostsString.Split(New [Char]() {ControlChars.Lf})
            ' Not binds tighter than Or, so this condition means a non-empty host, or the Active
            ' Directory script regardless of the host.
            If Not theHostName = "" Or ScriptName.Text = "Discover Active Directory Accounts"
                ' Each host starts from the unsubstituted script, so placeholders filled for one
                ' host never carry over to the next.
                Dim PowerShellScriptToRun As String = ScriptToTest
                
                PowerShellScriptToRun = ReplaceScriptVariables(PowerShellScriptToRun, theHostName)

                Results.Text &= "Executing for Host '" & theHostName & "' at " & Common.GetCurrentDateTime().ToString & "." & vbCr

                Results.Text &= RunPowerShellScript(PowerShellScriptToRun)

            End If
        Next theHostName

        Dim sb As New StringBuilder()
        ' Tells the browser to hide the loading image once all hosts have been processed.
        sb.Append("hideLoadingImage();")
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "myJavaScript", sb.ToString(), True)

    End Sub

    ''' <summary>
    ''' Returns the Script column of the last row for the ScriptID, or an empty string when there
    ''' are no rows.
    ''' </summary>
    Private Function QueryStoredScript() As String
        Dim strScript As String = ""
        Dim dt As DataTable = Script.QueryDiscoveryScripts(Request.QueryString("ScriptID"))

        For Each dr As DataRow in dt.Rows
            strScript = dr("Script").ToString()
        Next

        dt.Dispose()
        Return strScript
    End Function

    ''' <summary>
    ''' Scripts containing reserved words are refused with a message. Otherwise the script runs in a
    ''' new local runspace with Out-String appended, so the output arrives as formatted text. Each
    ''' result is appended followed by an extra line break. Any exception returns only its message,
    ''' and partial output is discarded.
    ''' </summary>
    Public Function RunPowerShellScript(ByVal scriptText As String) As String
        Dim sb As New StringBuilder()
        Dim AllOkay As Boolean = CheckForReservedWords(scriptText)

        Try
            If AllOkay Then
                Using psRunspace As Runspace = RunspaceFactory.CreateRunspace()
                    psRunspace.Open()

                    Dim psPipeline As Pipeline = psRunspace.CreatePipeline()
                    psPipeline.Commands.AddScript(scriptText)
                    'Add Out-String to the script
                    psPipeline.Commands.Add("Out-String")

                    ' Execute the script
                    Dim psResults = psPipeline.Invoke()
                    ' Invoke has already returned the filled collection, so the loop below reads
                    ' it after the runspace is closed. The Using block disposes the runspace again
                    ' when it exits.
                    psRunspace.Close()
                    psRunspace.Dispose()

                    ' convert the script result into a single string
                    For Each customObject As PSObject In psResults
                        sb.AppendLine(customObject.BaseObject.ToString() & vbCrLf)
                    Next
                End Using
            Else 
                sb.AppendLine("Failure: Reserved word detected - script execution not allowed." & vbCrLf)
            End If

        Catch ex As Exception
            Return ex.Message
        End Try

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns False if either term appears anywhere in the lowercased text, including inside
    ''' comments or strings. Otherwise it returns True.
    ''' </summary>
    Public Function CheckForReservedWords(ByVal scriptText As String) As Boolean
        Dim AllOkay As Boolean = True

        ' we only add these conditions when only critical scripts where Passwordstate can break or have it's Web.Config modified without knowledge
        If scriptText.ToLower.Contains("web.config")
            AllOkay = False
        End If

        If scriptText.ToLower.Contains("aspnet_regiis.exe")
            AllOkay = False
        End If

        Return AllOkay
    End Function

    ''' <summary>
    ''' Counts LF characters and adds one, so an empty string gives 1 and "a" LF "b" LF gives 3. The
    ''' Multiline option has no effect on a literal LF pattern.
    ''' </summary>
    Private Function LineCount(ByVal strInput As String) As Long
        ' http://www.aspfaq.com/show.asp?id=2094

        Dim LineFeedPattern As New Regex(ControlChars.Lf, RegexOptions.Multiline)
        Dim LineFeeds As MatchCollection = LineFeedPattern.Matches(strInput)
        Return LineFeeds.Count + 1

    End Function

    ''' <summary>
    ''' Substitutes the bracketed placeholders with form values, session values and the bin folder
    ''' path. VB Replace compares case-sensitively by default, so the placeholders must match
    ''' exactly. Most values pass through Common.EscapeSingleQuotes; the bin path and the license
    ''' key text are inserted as they are.
    ''' </summary>
    Public Function ReplaceScriptVariables(ByVal Script As String,  HostName As String) As String
        Dim ScriptText As String = Script
        Dim Dependencies As String = ""
        Dim PasswordstateBinFolderPath As String = Request.PhysicalApplicationPath & "bin"

        ' Joins the three checkbox states with colons, for example "True:False:True". This
        ' requires the list to have at least three items.
        Dependencies = DiscoverDependencies.Items(0).Selected & ":" & DiscoverDependencies.Items(1).Selected & ":" & DiscoverDependencies.Items(2).Selected

        ' Replacements run in sequence, so if an inserted value itself contains a later
        ' placeholder, that placeholder is replaced as well.
        ScriptText = Replace(ScriptText, "[HostName]", Common.EscapeSingleQuotes(HostName) )
        ScriptText = Replace(ScriptText, "[Dependencies]", Common.EscapeSingleQuotes(Dependencies) )
        ScriptText = Replace(ScriptText, "[SQLInstanceName]", Common.EscapeSingleQuotes(InstanceName.Text) )
        ScriptText = Replace(ScriptText, "[ServiceName]", Common.EscapeSingleQuotes(ServiceName.Text) )
        ScriptText = Replace(ScriptText, "[DatabasePort]", Common.EscapeSingleQuotes(SQLPort.Text) )
        ScriptText = Replace(ScriptText, "[RemoteConnectionPort]", Common.EscapeSingleQuotes(Port.Text) )
        ScriptText = Replace(ScriptText, "[PasswordstateBinFolderPath]", PasswordstateBinFolderPath )
        ScriptText = Replace(ScriptText, "[OperatingSystem]", Common.EscapeSingleQuotes(OperatingSystems.SelectedValue) )
        ScriptText = Replace(ScriptText, "[AccountsToDiscover]", Common.EscapeSingleQuotes(AccountsToDiscover.Text) )
        ScriptText = Replace(ScriptText, "[AdminGroupName]", Common.EscapeSingleQuotes(AdminGroupName.Text) )
        ScriptText = Replace(ScriptText, "[AccountsToExclude]", Common.EscapeSingleQuotes(AccountsToExclude.Text) )
        ScriptText = Replace(ScriptText, "[PrivilegedAccountUserName]", Common.EscapeSingleQuotes(PrivilegedAccountUserName.Text) )
        ScriptText = Replace(ScriptText, "[PrivilegedAccountPassword]", Common.EscapeSingleQuotes(PrivilegedAccountPassword.Text) )
        ScriptText = Replace(ScriptText, "[EnablePassword]", Common.EscapeSingleQuotes(EnablePassword.Text) )
        ScriptText = Replace(ScriptText, "[KeyType]", Common.EscapeSingleQuotes(KeyType.SelectedValue) )
        ScriptText = Replace(ScriptText, "[PrivilegedAccountPassPhrase]", Common.EscapeSingleQuotes(PassPhrase.Text) )
        ScriptText = Replace(ScriptText, "[PrivilegedAccountPrivateKey]", Common.EscapeSingleQuotes(PrivateKey.Text) )
        ScriptText = Replace(ScriptText, "[ChilkatLicenseKey]", "YOUR_CHILKAT_LICENSE_KEY" )
        ' The timeouts and the ODP.NET folder come from session state, not from the form.
        ScriptText = Replace(ScriptText, "[OpenTimeout]", Common.EscapeSingleQuotes(System.Web.HttpContext.Current.Session("OpenTimeout")) )
        ScriptText = Replace(ScriptText, "[OperationTimeout]", Common.EscapeSingleQuotes(System.Web.HttpContext.Current.Session("OperationTimeout")) )
        ScriptText = Replace(ScriptText, "[ODPNETFolder]", Common.EscapeSingleQuotes(System.Web.HttpContext.Current.Session("ODPNETFolder")) )
        ScriptText = Replace(ScriptText, "[FQDN]", Common.EscapeSingleQuotes(FQDN.Text) )
        ScriptText = Replace(ScriptText, "[OrganizationalUnit]", Common.EscapeSingleQuotes(OU.Text) )
        ScriptText = Replace(ScriptText, "[SecurityGroup]", Common.EscapeSingleQuotes(SecurityGroup.Text) )

        Return ScriptText
    End Function

    Protected Sub ClearResultsButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ClearResultsButton.Click
        ' Resets Results to the waiting text that is shown before any script runs.
        Results.Text = "Waiting for script to be run..."
    End Sub

End Class
