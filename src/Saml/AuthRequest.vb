Namespace Passwordstate.Saml

    ''' <summary>
    ''' A SAML 2.0 AuthnRequest from this site to the identity provider.
    ''' </summary>
    Public Class AuthRequest

        ''' <summary>
        ''' Only Base64 is defined, so GetRequest returns Nothing for any other value, such as one
        ''' cast from 0.
        ''' </summary>
        Public Enum AuthRequestFormat
            Base64 = 1
        End Enum

        Private ReadOnly appSettings As AppSettings
        Private ReadOnly accountSettings As AccountSettings
        ''' <summary>
        ''' The ID and IssueInstant are fixed when the object is built, so every GetRequest call on
        ''' one instance gives the same ID and time; a new request needs a new instance.
        ''' </summary>
        Private ReadOnly id As String
        Private ReadOnly issueInstant As String

        Public Sub New(ByVal appSettings As AppSettings, ByVal accountSettings As AccountSettings)
            Me.appSettings = appSettings
            Me.accountSettings = accountSettings
            ' An xs:ID may not start with a digit, so the GUID follows an underscore.
            id = "_" & Guid.NewGuid().ToString()
            ' The literal 'T' and 'Z' give the xs:dateTime form in UTC with whole seconds, the
            ' shape the page test checks for.
            issueInstant = DateTime.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss'Z'")
        End Sub

        Public Function GetRequest(ByVal format As AuthRequestFormat) As String
            Dim settings As New System.Xml.XmlWriterSettings()
            ' The text is sent as UTF-8, so a declaration saying UTF-16 would be wrong.
            settings.OmitXmlDeclaration = True
            Using text As New System.IO.StringWriter()
                Using writer As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(text, settings)
                    ' The samlp prefix is bound to the protocol namespace here on the root, while
                    ' the Issuer element below declares its own saml prefix for the assertion
                    ' namespace.
                    writer.WriteStartElement("samlp", "AuthnRequest", "urn:oasis:names:tc:SAML:2.0:protocol")
                    writer.WriteAttributeString("ID", id)
                    writer.WriteAttributeString("Version", "2.0")
                    writer.WriteAttributeString("IssueInstant", issueInstant)
                    writer.WriteAttributeString("Destination", accountSettings.idp_sso_target_url)
                    writer.WriteAttributeString("ProtocolBinding", "urn:oasis:names:tc:SAML:2.0:bindings:HTTP-POST")
                    writer.WriteAttributeString("AssertionConsumerServiceURL", appSettings.assertionConsumerServiceUrl)
                    writer.WriteElementString("saml", "Issuer", "urn:oasis:names:tc:SAML:2.0:assertion", appSettings.issuer)
                    writer.WriteEndElement()
                End Using
                ' The text is read only after the inner Using has disposed the writer, which
                ' flushes it; reading it earlier could give an unfinished document.
                If format = AuthRequestFormat.Base64 Then
                    Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(text.ToString()))
                End If
                Return Nothing
            End Using
        End Function
    End Class
End Namespace
