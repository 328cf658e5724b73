Option Strict On
Option Explicit On 

Imports System
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.ComponentModel

''' <summary>
''' Sign-in box. It shows the anonymous table or the signed-in table depending on whether the
''' request is authenticated.
''' </summary>
Public Class SignIn
  Inherits IndieValidatedUserControl

#Region " Web Form Designer Generated Code "

  'This call is required by the Web Form Designer.
  Private Sub InitializeComponent()

  End Sub

  Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
    'CODEGEN: This method call is required by the Web Form Designer
    'Do not modify it using the code editor.
    InitializeComponent()
  End Sub

#End Region

  Private Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
    If Request.IsAuthenticated Then
      AnonymousControls.Visible = False
      AuthenticatedControls.Visible = True

      UsernameLabel.Text = Me.Context.User.Identity.Name
    Else
      AnonymousControls.Visible = True
      AuthenticatedControls.Visible = False
    End If
  End Sub

  Private Sub SignInButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SignInButton.Click
    ' IsValid (IndieValidatedUserControl) counts only this control's own validators, so only
    ' they can block sign-in.
    If IsValid Then
      ' Checks the credentials against the accounts in the application's configuration. A failed
      ' check leaves the form shown with no message.
      If FormsAuthentication.Authenticate(UsernameTextBox.Text, _
                                          PasswordTextBox.Text) Then
        ' False gives a cookie that lasts only for the browser session.
        FormsAuthentication.SetAuthCookie(UsernameTextBox.Text, False)
        ' Request.IsAuthenticated stays False for this request, so redirect to the same URL to
        ' show the signed-in view.
        Response.Redirect(Request.Url.PathAndQuery)
      End If
    End If
  End Sub

  Private Sub SignOutButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SignOutButton.Click
    FormsAuthentication.SignOut()
    ' This request still counts as signed in; the redirect shows the anonymous view.
    Response.Redirect(Request.Url.PathAndQuery)
  End Sub


End Class
