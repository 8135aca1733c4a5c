Namespace Passwordstate

    Public Class Common

        ''' <summary>Starts the signed-in user's session when it has none, with the system settings that the pages read from it.</summary>
        Public Shared Sub QuerySessionStatus(ByVal PagePath As String)
            Dim Session As HttpSessionState = HttpContext.Current.Session

            If Session("OpenTimeout") Is Nothing Then
                For Each SettingName As String In {"OpenTimeout", "OperationTimeout", "ODPNETFolder"}
                    Session(SettingName) = WebConfigurationManager.AppSettings(SettingName)
                Next
            End If
        End Sub

        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" &
                "body { font-family: Segoe UI, Arial, sans-serif; font-size: 13px; } " &
                ".label { display: inline-block; width: 220px; vertical-align: top; } " &
                "#editor { white-space: pre; font-family: Consolas, monospace; border: 1px solid #999; padding: 4px; min-height: 200px; overflow: auto; } " &
                "</style>"
        End Function

        Public Shared Function GetCurrentDateTime() As DateTime
            Return DateTime.Now
        End Function

        ''' <summary>The value with each ' doubled, to stand inside a single-quoted PowerShell string.</summary>
        Public Shared Function EscapeSingleQuotes(ByVal Value As String) As String
            Return If(Value, "").Replace("'", "''")
        End Function

        ''' <summary>The rows of a table of the store (App_Data/Store.xml) that Match accepts.</summary>
        Friend Shared Function QueryStore(ByVal TableName As String, ByVal Match As Func(Of DataRow, Boolean)) As DataTable
            Using Store As New DataSet()
                Store.ReadXml(HttpContext.Current.Server.MapPath("~/App_Data/Store.xml"))
                Dim dt As DataTable = Store.Tables(TableName).Clone()

                For Each dr As DataRow In Store.Tables(TableName).Rows
                    If Match(dr) Then dt.ImportRow(dr)
                Next
                Return dt
            End Using
        End Function

    End Class

End Namespace
