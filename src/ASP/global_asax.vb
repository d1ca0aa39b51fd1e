Namespace ASP

    ''' <summary>
    ''' The application class that the page's ApplicationInstance property names. The site has no
    ''' Global.asax, so this class holds no events of its own.
    ''' </summary>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class
End Namespace
