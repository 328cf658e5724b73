Imports System.Web
Imports System.Web.Security
Imports System.Web.UI.WebControls

Public Class SignIn
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    ''' <summary>
    ''' Page_Load always makes exactly one of these two tables visible, chosen by whether the
    ''' request is authenticated.
    ''' </summary>
    Protected WithEvents AnonymousControls As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents AuthenticatedControls As Global.System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents SignOutButton As Global.System.Web.UI.WebControls.LinkButton

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents UsernameTextBox As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents PasswordTextBox As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents SignInButton As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents UsernameValidator As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents PasswordValidator As Global.System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents UsernameLabel As Global.System.Web.UI.WebControls.Label

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region


#Region "Page Events"
	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' This reflects the cookie sent with this request, so a sign-in or sign-out shows only
		' after the redirect.
		If Request.IsAuthenticated Then
			AnonymousControls.Visible = False
			AuthenticatedControls.Visible = True
			' Display username
			UsernameLabel.Text = Context.User.Identity.Name
		Else
			' User has not been authenticated -- display anonymous controls
			AnonymousControls.Visible = True
			AuthenticatedControls.Visible = False
		End If
    End Sub
#End Region


#Region "SignInButton Events"
    Private Sub SignInButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles SignInButton.Click

        ' Validate form input before authentication begins
        Dim isValid As Boolean = True
        Dim validator As BaseValidator

        ' Page.Validators includes validators from the whole page; the FindControl check validates
        ' only those whose target lies inside this control.
        For Each validator In Page.Validators
            ' Ensure that we aren't validating controls located in ContentTemplates
            ' This is done by verifying that the control exists before calling its Validate() method
            If Not Me.FindControl(validator.ControlToValidate) Is Nothing Then
                validator.Validate()
                If Not validator.IsValid Then isValid = False
            End If
        Next

        ' On failed validation or credentials no cookie is set and the control renders its
        ' anonymous view again.
        If isValid Then
            ' User is already validated by validators on the page, so just authenticate
            If FormsAuthentication.Authenticate(UsernameTextBox.Text, PasswordTextBox.Text) Then
                ' Create a new ticket used for authentication
                Dim ticket As New FormsAuthenticationTicket( _
                  1, _
                  UsernameTextBox.Text, _
                  Date.Now, _
                  Date.Now.AddDays(7), _
                  True, _
                  "")

                ' Encrypt the ticket
                Dim encryptedTicket As String = FormsAuthentication.Encrypt(ticket)

                ' Create a cookie and add the encrypted ticket to the 
                ' cookie as data.
                Dim authCookie As New HttpCookie(FormsAuthentication.FormsCookieName, encryptedTicket)

                ' Kept from page script, and sent only over SSL when the forms settings require it.
                authCookie.HttpOnly = True
                authCookie.Secure = FormsAuthentication.RequireSSL

                ' Set the cookie to expire in 7 days.
                authCookie.Expires = Date.Now.AddDays(7)

                ' Add the cookie to the outgoing cookies collection.
                Response.Cookies.Add(authCookie)

                ' You can redirect now.

                Dim nonAuthCookie As New HttpCookie("test", "test")

                ' Set the cookie to expire in 7 days.
                nonAuthCookie.Expires = Date.Now.AddDays(7)

                ' Add the cookie to the outgoing cookies collection.
                Response.Cookies.Add(nonAuthCookie)

                ' Ticket and cookies all expire in seven days and the ticket is marked persistent,
                ' so the sign-in survives browser restarts. Redirect ends this response, so
                ' nothing after it runs.
                Response.Redirect(Request.Url.PathAndQuery)

            End If
        End If
    End Sub
#End Region


#Region "SignOutButton Events"
    Private Sub SignOutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles SignOutButton.Click

        FormsAuthentication.SignOut()
        ' SignOut leaves the "test" cookie in place; the redirect makes the next request arrive
        ' without the auth cookie.
        Response.Redirect(Request.Url.PathAndQuery)
    End Sub
#End Region

End Class
