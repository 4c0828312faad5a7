' The application class that the page's designer names; no Global.asax goes with it.
Namespace ASP
    Public Class global_asax
        Inherits HttpApplication
    End Class
End Namespace
