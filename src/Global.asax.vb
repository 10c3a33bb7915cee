Namespace ASP
    'The application class that the ASP.NET host creates for the site (~/global.asax).
    Public Class global_asax
        Inherits HttpApplication
    End Class
End Namespace
