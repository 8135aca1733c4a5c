Namespace Passwordstate

    Public Class Script

        ''' <summary>ScriptName and Script of the discovery script with that ID; no rows when none has it.</summary>
        Public Shared Function QueryDiscoveryScripts(ByVal ScriptID As String) As DataTable
            Dim ID As Integer
            Dim IsNumber As Boolean = Integer.TryParse(ScriptID, ID)

            Return Common.QueryStore("DiscoveryScripts", Function(dr) IsNumber AndAlso CInt(dr("ScriptID")) = ID)
        End Function

    End Class

End Namespace
