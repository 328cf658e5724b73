Imports System.Web
Imports System.Web.Security
Imports System.Collections
Imports System.ComponentModel

''' <summary>
''' Keeps the application-wide visitor counts. AnonymousUsers plus SignedInUsers.Count equals the
''' live sessions that these handlers have seen.
''' </summary>
Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Required by the Component Designer
    Private components As IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ' This method is executed when the application is first loaded
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)

        ' initialize the application-scoped counter and hashtable
        Application("SignedInUsers") = New Hashtable
        ' Each Session_Start adds 1 and each anonymous Session_End subtracts 1, so the count
        ' starts from zero.
        Application("AnonymousUsers") = 0

    End Sub

    ' This method is executed whenever a new user comes to the site
    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)

        ' 1. we know that there's exactly 1 new user that hit the site
        ' 2. they are NOT authenticated, so we increment our AnonymousUsers counter by 1
        Application.Lock()
        Application("AnonymousUsers") = CType(Application("AnonymousUsers"), Integer) + 1
        Application.UnLock()

    End Sub


    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ' This method is executed whenever the user's session ends (user goes away or times out)
    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)

        ' when a user's session ends we need to see if this user is either logged in (Authenticated)
        ' or Anonymous.  If they are logged in, we just discard the session.  They will either have
        ' their authentication cookie expire, or they will logout themselves which means we will
        ' handle the logout elsewhere.  If the user is anonymous, then this user's session just expired
        ' and we need to decrement our AnonymousUsers counter by 1

        Application.Lock()
        Dim SignedInUsers As Hashtable = CType(Application("SignedInUsers"), Hashtable)

        ' first check to see if it's a logged in user...if it is, then we just return. If not,
        ' we decrement our counter

        If SignedInUsers.Contains(Session.SessionID) Then
            ' Removing the entry ends the signed-in count for this session without touching
            ' AnonymousUsers. That count was already lowered at sign-in.
            SignedInUsers.Remove(Session.SessionID)
            Application.UnLock()
            Return
        End If

        ' it's not a signed in user, so it must be an anonymous user...decrement the counter
        Application("AnonymousUsers") = CType(Application("AnonymousUsers"), Integer) - 1
        Application.UnLock()

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

End Class
