' Handles each request's authentication stage: a request with no user, or an unauthenticated one,
' gets a GenericPrincipal built on an IPIdentity of the client address, with an empty role list.
Imports System.Web
Imports System.Security.Principal

Public Class IPAuthenticationModule
    Implements IHttpModule

    Sub Dispose() Implements IHttpModule.Dispose
    End Sub

    Sub Init(ByVal context As HttpApplication) Implements IHttpModule.Init
        AddHandler context.AuthenticateRequest, AddressOf Authenticate
    End Sub

    Public Sub Authenticate(ByVal sender As Object, ByVal e As EventArgs)
        Dim app As HttpApplication = CType(sender, HttpApplication)

        ' check if user is already authenticated
        If (app.Context.User Is Nothing) OrElse Not app.Context.User.Identity.IsAuthenticated Then
            ' A principal that is already authenticated is kept as it is; only missing or
            ' anonymous users get the IP identity.
            Dim id As New IPIdentity(app.Request.UserHostAddress)
            app.Context.User = New GenericPrincipal(id, New String() {})  ' if user deals with roles
        End If
    End Sub
End Class
