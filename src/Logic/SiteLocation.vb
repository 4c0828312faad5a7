Namespace Passwordstate

    Public Class SiteLocation

        ' The site locations whose SiteIDs are given; an empty ID asks for all of them.
        Public Shared Function QuerySiteLocations(ByVal siteIDs() As String) As DataTable
            Return Query("SELECT SiteID, SiteLocation FROM SiteLocations WHERE SiteID::text = ANY(@siteIDs) OR '' = ANY(@siteIDs) ORDER BY SiteLocation", "siteIDs", siteIDs)
        End Function

    End Class

End Namespace
