Namespace ASP
    ' The class that ASP.NET makes of a Global.asax, which the designer file's ApplicationInstance names.
    Public Class global_asax
        Inherits HttpApplication
    End Class
End Namespace
