Namespace Passwordstate

    Public Class SystemSetting

        ''' <summary>
        ''' Puts the system's SAML settings, kept in web.config's appSettings, into the session, each
        ''' under its own name, where the Saml settings classes read them.
        ''' </summary>
        Public Shared Sub QuerySAMLSessionVariables()
            For Each name As String In New String() {"idp_sso_target_url", "assertionConsumerServiceUrl", "issuer"}
                System.Web.HttpContext.Current.Session(name) = System.Web.Configuration.WebConfigurationManager.AppSettings(name)
            Next
        End Sub
    End Class
End Namespace
