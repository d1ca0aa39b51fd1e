' Renders the fixed markup of the ~/logins/saml.aspx page on top of the logins_saml class, which
' holds the page's behaviour. The constructor builds the page's dependency list once and keeps it
' in shared fields. FrameworkInitialize then assembles the control tree and attaches those
' dependencies. Each builder method creates one control, passes it to an optional tracing helper
' and returns it to its caller. That helper is looked up by reflection once per type, and tracing
' is skipped whenever it cannot be found.
Imports System.Reflection
Imports System.Web.UI

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class logins_saml_aspx
        Inherits Global.logins_saml

        ''' <summary>
        ''' Shared across all instances, so only the first constructed page fills __fileDependencies
        ''' and later pages reuse that result.
        ''' </summary>
        Private Shared __initialized As Boolean

        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Resolved once when the type is first initialised and stays Nothing if the tracing
        ''' assembly cannot be loaded, which turns every __PageInspector_SetTraceData call into a
        ''' no-op.
        ''' </summary>
        Private Shared __PageInspector_SetTraceDataMethod As MethodInfo = __PageInspector_LoadHelper("SetTraceData")

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/logins/saml.aspx"
            If Not __initialized Then
                ' An upper bound of 1 gives two slots: the markup file and its code-behind file.
                Dim dependencies(1) As String
                dependencies(0) = "~/logins/saml.aspx"
                dependencies(1) = "~/logins/saml.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            ' ScriptTimeout is measured in seconds and is reassigned on every instance, not just
            ' the first.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False stops name-based wiring of page events, so Page_Load runs only because
        ''' of its Handles Me.Load clause.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 96, 68, True})
            Return literal
        End Function

        Private Shared Function __PageInspector_LoadHelper(ByVal helperName As String) As MethodInfo
            ' With throwOnError set to False, a missing assembly or type yields Nothing instead of
            ' an exception, so the page still works when the tracing component is absent.
            Dim helperType As Type = Type.GetType("Microsoft.VisualStudio.Web.PageInspector.Runtime.WebForms.TraceHelpers, Microsoft.VisualStudio.Web.PageInspector.Tracing, Version=14.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", False, False)
            If helperType IsNot Nothing Then
                Return helperType.GetMethod(helperName)
            Else
                Return Nothing
            End If
        End Function

        Private Sub __PageInspector_SetTraceData(ByVal parameters As Object())
            If __PageInspector_SetTraceDataMethod IsNot Nothing Then
                ' The helper is invoked as a static method, hence the Nothing target, and the
                ' array elements become its arguments.
                __PageInspector_SetTraceDataMethod.Invoke(Nothing, parameters)
            End If
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As System.Web.UI.HtmlControls.HtmlTitle
            Dim title As System.Web.UI.HtmlControls.HtmlTitle = New System.Web.UI.HtmlControls.HtmlTitle()
            Me.__PageInspector_SetTraceData(New Object() {title, Nothing, 191, 15, False})
            Return title
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As System.Web.UI.HtmlControls.HtmlHead
            Dim head As System.Web.UI.HtmlControls.HtmlHead = New System.Web.UI.HtmlControls.HtmlHead("head")
            ' The title is created and added as a child of the head before the head itself is
            ' handed back to the tree.
            Dim title As System.Web.UI.HtmlControls.HtmlTitle = Me.__BuildControl__control4()
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(title)
            Me.__PageInspector_SetTraceData(New Object() {head, Nothing, 164, 51, False})
            Return head
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 215, 14, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "    <div>" & vbCrLf & "    " & vbCrLf & "    </div>" & vbCrLf & "    ")
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 261, 35, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As System.Web.UI.HtmlControls.HtmlForm
            Dim form As System.Web.UI.HtmlControls.HtmlForm = New System.Web.UI.HtmlControls.HtmlForm()
            ' The form is published through form1 as soon as it exists, before its inner literal
            ' is attached.
            Me.form1 = form
            form.ID = "form1"
            Dim literal As LiteralControl = Me.__BuildControl__control6()
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(literal)
            Me.__PageInspector_SetTraceData(New Object() {form, Nothing, 229, 74, False})
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As LiteralControl
            Dim literal As LiteralControl = New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
            Me.__PageInspector_SetTraceData(New Object() {literal, Nothing, 303, 20, True})
            Return literal
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As logins_saml_aspx)
            ' Forces view state to be encrypted for this page, and the setting is applied before
            ' any child control is added.
            __ctrl.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Culture is set up before any literal or control is created, so these controls are
            ' built under the request's culture.
            Me.InitializeCulture()
            Dim doctypeLiteral As LiteralControl = Me.__BuildControl__control2()
            Dim head As System.Web.UI.HtmlControls.HtmlHead
            Dim bodyLiteral As LiteralControl
            Dim form As System.Web.UI.HtmlControls.HtmlForm
            Dim closingLiteral As LiteralControl
            Dim parser As IParserAccessor = __ctrl
            ' The order of these AddParsedSubObject calls decides the order of the rendered
            ' output: opening tags, head, body start, form, then closing tags. Swapping calls
            ' would produce malformed HTML.
            parser.AddParsedSubObject(doctypeLiteral)
            head = Me.__BuildControl__control3()
            parser.AddParsedSubObject(head)
            bodyLiteral = Me.__BuildControl__control5()
            parser.AddParsedSubObject(bodyLiteral)
            form = Me.__BuildControlform1()
            parser.AddParsedSubObject(form)
            closingLiteral = Me.__BuildControl__control7()
            parser.AddParsedSubObject(closingLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' The tree is built only after base initialisation, and the dependencies are attached
            ' afterwards.
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation, so later reads of form fields, query strings or cookies
            ' are checked for potentially dangerous input.
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1616687229
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            ' Passes straight to the standard page pipeline, which calls FrameworkInitialize and
            ' later raises Load.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
