Namespace ASP

    ''' <summary>
    ''' The site's application class, which ASP/App_global.asax.compiled names for /global.asax.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class global_asax
        Inherits System.Web.HttpApplication
    End Class

End Namespace
