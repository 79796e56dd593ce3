Namespace ASP
    ''' <summary>The application class that the pages name; the host creates it through Global.asax.</summary>
    Public Class global_asax
        Inherits HttpApplication
    End Class
End Namespace
