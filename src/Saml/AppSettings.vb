Namespace Passwordstate.Saml

    ''' <summary>
    ''' This site's side of the SAML settings, read from the session.
    ''' </summary>
    Public Class AppSettings

        ''' <summary>
        ''' Where the identity provider posts its answer back to this site.
        ''' </summary>
        Public assertionConsumerServiceUrl As String

        ''' <summary>
        ''' This site's entity ID.
        ''' </summary>
        Public issuer As String

        Public Sub New()
            Dim session As System.Web.SessionState.HttpSessionState = System.Web.HttpContext.Current.Session
            assertionConsumerServiceUrl = session("assertionConsumerServiceUrl")
            issuer = session("issuer")
        End Sub
    End Class
End Namespace
