Namespace Passwordstate.Saml

    ''' <summary>
    ''' The identity provider's side of the SAML settings, read from the session.
    ''' </summary>
    Public Class AccountSettings

        ''' <summary>
        ''' The identity provider's single sign-on URL, where the request is sent.
        ''' </summary>
        Public idp_sso_target_url As String

        Public Sub New()
            idp_sso_target_url = System.Web.HttpContext.Current.Session("idp_sso_target_url")
        End Sub
    End Class
End Namespace
