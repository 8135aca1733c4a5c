Namespace Passwordstate

    Public Class OperatingSystem

        ''' <summary>The stored Windows and Linux operating systems, in column OperatingSystem.</summary>
        Public Shared Function QueryWindowsLinuxOperatingSystems() As DataTable
            Return Common.QueryStore("OperatingSystems", Function(dr) dr("Platform") = "Windows" OrElse dr("Platform") = "Linux")
        End Function

    End Class

End Namespace
