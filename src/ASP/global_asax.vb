Namespace ASP
    ''' <summary>The application class the page's ApplicationInstance property names; no Global.asax file.</summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
