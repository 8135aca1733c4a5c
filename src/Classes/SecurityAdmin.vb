Namespace Passwordstate

    Public Class SecurityAdmin

        ''' <summary>True when the user that the web server signed in holds that security administrator role.</summary>
        Public Shared Function QueryIfSecurityAdminRole(ByVal RoleName As String) As Boolean
            Dim UserName As String = HttpContext.Current.Request.ServerVariables("REMOTE_USER")

            Return Common.QueryStore("SecurityAdminRoles", Function(dr) dr("UserName") = UserName AndAlso dr("RoleName") = RoleName).Rows.Count > 0
        End Function

    End Class

End Namespace
