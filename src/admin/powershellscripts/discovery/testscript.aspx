<%@ Page Language="C#" AutoEventWireup="false" Inherits="admin_powershellscripts_discovery_testscript" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title><asp:Literal ID="Literal1" runat="server" Text="Test Discovery Script" /></title>
    <telerik:RadCodeBlock ID="RadCodeBlock2" runat="server">
        <script type="text/javascript">
            function DisableEditor(message) {
                document.getElementById('editor').contentEditable = 'false';
            }
            function hideLoadingImage() {
                document.getElementById('Image2').style.display = 'none';
            }
        </script>
    </telerik:RadCodeBlock>
    <asp:Literal ID="litHead" runat="server" />
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
        <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" />
        <h2>Test Discovery Script: <asp:TextBox ID="ScriptName" runat="server" ReadOnly="true" Columns="50" /></h2>
        <telerik:RadAjaxPanel ID="MainPanel" runat="server">
            <asp:Image ID="Image2" runat="server" AlternateText="Running script..." style="display: none" />
            <div id="editor" runat="server" contenteditable="true"></div>
            <p><span class="label">Hosts (one a line):</span><asp:TextBox ID="Hosts" runat="server" TextMode="MultiLine" Columns="60" /></p>
            <div id="InstanceNameDiv" runat="server"><span class="label">SQL Instance Name:</span><asp:TextBox ID="InstanceName" runat="server" /></div>
            <div id="PortDiv" runat="server"><span class="label">Remote Connection Port:</span><asp:TextBox ID="Port" runat="server" /></div>
            <div id="SQLPortDiv" runat="server"><span class="label">Database Port:</span><asp:TextBox ID="SQLPort" runat="server" /></div>
            <div id="ServiceNameDiv" runat="server"><span class="label">Service Name:</span><asp:TextBox ID="ServiceName" runat="server" /></div>
            <div id="DomainFQDNDiv" runat="server" visible="false"><span class="label">Domain FQDN:</span><asp:TextBox ID="FQDN" runat="server" /></div>
            <div id="OUsDiv" runat="server" visible="false"><span class="label">Organizational Units:</span><asp:TextBox ID="OU" runat="server" /></div>
            <div id="SecurityGroupDiv" runat="server" visible="false"><span class="label">Security Group:</span><asp:TextBox ID="SecurityGroup" runat="server" /></div>
            <div id="DependenciesDiv" runat="server"><span class="label">Dependencies to Discover:</span>
                <asp:CheckBoxList ID="DiscoverDependencies" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal">
                    <asp:ListItem Text="Windows Services" Selected="True" />
                    <asp:ListItem Text="Scheduled Tasks" Selected="True" />
                    <asp:ListItem Text="IIS Application Pools" Selected="True" />
                </asp:CheckBoxList>
            </div>
            <div id="OperatingSystemDiv" runat="server"><span class="label">Operating System:</span><telerik:RadComboBox ID="OperatingSystems" runat="server" /></div>
            <div id="LocalAdminGroupNameDiv" runat="server"><span class="label">Local Admin Group Name:</span><asp:TextBox ID="AdminGroupName" runat="server" /></div>
            <div id="AccountsToDiscoverDiv" runat="server"><span class="label">Accounts to Discover:</span><asp:TextBox ID="AccountsToDiscover" runat="server" /></div>
            <div id="AccountsToExcludeDiv" runat="server"><span class="label">Accounts to Exclude:</span><asp:TextBox ID="AccountsToExclude" runat="server" /></div>
            <div id="PrivilegedAccountUserNameDiv" runat="server"><span class="label">Privileged Account UserName:</span><asp:TextBox ID="PrivilegedAccountUserName" runat="server" /></div>
            <div id="PrivilegedAccountPasswordDiv" runat="server"><span class="label">Privileged Account Password:</span><asp:TextBox ID="PrivilegedAccountPassword" runat="server" TextMode="Password" /></div>
            <div id="EnablePasswordDiv" runat="server"><span class="label">Enable Password:</span><asp:TextBox ID="EnablePassword" runat="server" TextMode="Password" /></div>
            <div id="KeyTypeDiv" runat="server"><span class="label">Key Type:</span>
                <asp:RadioButtonList ID="KeyType" runat="server" RepeatLayout="Flow" RepeatDirection="Horizontal">
                    <asp:ListItem Text="RSA" Selected="True" />
                    <asp:ListItem Text="DSA" />
                    <asp:ListItem Text="ECDSA" />
                    <asp:ListItem Text="Ed25519" />
                </asp:RadioButtonList>
            </div>
            <div id="PrivilegedAccountPassPhraseDiv" runat="server"><span class="label">Private Key Pass Phrase:</span><asp:TextBox ID="PassPhrase" runat="server" TextMode="Password" /></div>
            <div id="PrivilegedAccountPrivKeyDiv" runat="server"><span class="label">Private Key:</span><asp:TextBox ID="PrivateKey" runat="server" TextMode="MultiLine" Rows="4" Columns="60" /></div>
            <div id="OutputDiv" runat="server">
                <div id="ResultsDiv" runat="server"><span class="label">Results:</span><asp:TextBox ID="Results" runat="server" TextMode="MultiLine" ReadOnly="true" Rows="15" Columns="100" Text="Waiting for script to be run..." /></div>
            </div>
        </telerik:RadAjaxPanel>
        <p><asp:Label ID="PermissionLabel" runat="server" Text="Scripts run through PowerShell on the web server, under the site's account." /></p>
        <asp:LinkButton ID="RunScriptButton" runat="server" Text="Run Script" OnClientClick="RunScript();" />
        <asp:LinkButton ID="ClearResultsButton" runat="server" Text="Clear Results" />
        <asp:LinkButton ID="CancelButton" runat="server" Text="Cancel" OnClientClick="history.back(); return false;" />
        <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
            <script type="text/javascript">
                function RunScript() {
                    document.getElementById('HiddenScript').value = document.getElementById('editor').innerText;
                    document.getElementById('Image2').style.display = '';
                }
            </script>
        </telerik:RadCodeBlock>
        <textarea id="HiddenScript" runat="server" style="display: none"></textarea>
    </form>
</body>
</html>
