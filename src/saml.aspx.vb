' Begins SAML sign-in. On the first, non-postback request, the page loads SAML settings and builds
' an authentication request. It then sends the browser to the identity provider's single sign-on
' address.
Imports System.Web.UI

Partial Public Class logins_saml
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then
            Passwordstate.SystemSetting.QuerySAMLSessionVariables()
            Dim accountSettings As Passwordstate.Saml.AccountSettings = New Passwordstate.Saml.AccountSettings()

            Dim request As Passwordstate.Saml.AuthRequest = New Passwordstate.Saml.AuthRequest(New Passwordstate.Saml.AppSettings(), accountSettings)
            ' Base64 text can contain +, / and =, so it is URL-encoded before going into the query
            ' string. Response.Redirect also ends the response here.
            Response.Redirect(accountSettings.idp_sso_target_url + "?SAMLRequest=" + Server.UrlEncode(request.GetRequest(Passwordstate.Saml.AuthRequest.AuthRequestFormat.Base64)))

        End If

    End Sub

End Class
