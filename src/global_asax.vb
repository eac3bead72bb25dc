' The application class that the designer file names; ASP.NET generates it from a Global.asax
' at run time, and the site has none.
Namespace ASP
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
