''' <summary>
''' These event handlers are bound by name and all left empty. Sign-in and the anonymous identity
''' come only from SignIn and IPAuthenticationModule.
''' </summary>
Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Public Sub Application_Start(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires when the application is started

    End Sub

    Public Sub Session_Start(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires when the session is started

    End Sub

    Public Sub Application_BeginRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires at the beginning of each request

    End Sub

    ''' <summary>
    ''' This runs on the same event IPAuthenticationModule handles. Setting Context.User here
    ''' changes what the pages and SignIn see.
    ''' </summary>
    Public Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires upon attempting to authenticate the use 

    End Sub

    Public Sub Application_Error(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires when an error occurs

    End Sub

    Public Sub Session_End(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires when the session ends

    End Sub

    Public Sub Application_End(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Fires when the application ends

    End Sub

End Class
