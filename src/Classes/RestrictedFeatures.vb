Namespace Passwordstate

    Public Class RestrictedFeatures

        ''' <summary>True when that feature is restricted.</summary>
        Public Shared Function QueryRestrictedFeature(ByVal FeatureName As String) As Boolean
            ' The store file is read again on every call; a feature with no row, or with
            ' Restricted false, counts as unrestricted.
            Return Common.QueryStore("RestrictedFeatures", Function(dr) dr("FeatureName") = FeatureName AndAlso CBool(dr("Restricted"))).Rows.Count > 0
        End Function

    End Class

End Namespace
