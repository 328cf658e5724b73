Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Security
Imports System.Collections

''' <summary>
''' Shows a sign-in form to anonymous visitors and the signed-in name otherwise. Every session is
''' counted either in AnonymousUsers or as an entry in SignedInUsers, so signing in or out moves it
''' between the two.
''' </summary>
Public Class SignIn
    Inherits System.Web.UI.UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents AnonymousControls As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents AuthenticatedControls As System.Web.UI.HtmlControls.HtmlTable
    Protected WithEvents SignOutButton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents UsernameTextBox As System.Web.UI.WebControls.TextBox
    Protected WithEvents PasswordTextBox As System.Web.UI.WebControls.TextBox
    Protected WithEvents SignInButton As System.Web.UI.WebControls.LinkButton
    Protected WithEvents UsernameValidator As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents PasswordValidator As System.Web.UI.WebControls.RegularExpressionValidator
    Protected WithEvents UsernameLabel As System.Web.UI.WebControls.Label

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' On this request IsAuthenticated reflects the cookie sent with it, not one set during
        ' this request.
        If Request.IsAuthenticated Then
            AnonymousControls.Visible = False
            AuthenticatedControls.Visible = True
            UsernameLabel.Text = Me.Context.User.Identity.Name
        Else
            AnonymousControls.Visible = True
            AuthenticatedControls.Visible = False
        End If
    End Sub


    Private Sub SignInButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignInButton.Click

        Dim IsValid As Boolean = True

        Dim Validator As Web.UI.WebControls.BaseValidator
        For Each Validator In Page.Validators
            ' Runs only validators whose target is inside this control, so other validators on the
            ' page cannot block sign-in.
            If Not Me.FindControl(Validator.ControlToValidate) Is Nothing Then
                Validator.Validate()
                If Not Validator.IsValid Then
                    IsValid = False
                End If
            End If
        Next

        If IsValid Then
            If FormsAuthentication.Authenticate(UsernameTextBox.Text, PasswordTextBox.Text) Then

                Application.Lock()
                Dim SignedInUsers As Hashtable = CType(Application("SignedInUsers"), Hashtable)

                ' Moves this session between counts. With 3 anonymous sessions and an empty table,
                ' signing in leaves 2 anonymous and 1 entry. A session that signs in again (from a
                ' second window) is already an entry: only its name changes.
                If Not SignedInUsers.Contains(Session.SessionID) Then
                    Application("AnonymousUsers") = CType(Application("AnonymousUsers"), Integer) - 1
                End If
                SignedInUsers(Session.SessionID) = UsernameTextBox.Text
                Application.UnLock()

                FormsAuthentication.SetAuthCookie(UsernameTextBox.Text, False)
                ' The redirect makes the next request carry the new cookie, so Page_Load shows the
                ' signed-in view.
                Response.Redirect(Request.Url.PathAndQuery)
            End If
        End If
    End Sub

    Private Sub SignOutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SignOutButton.Click
        Application.Lock()
        Dim SignedInUsers As Hashtable = CType(Application("SignedInUsers"), Hashtable)
        ' Only sessions recorded as signed in give their count back to AnonymousUsers.
        If SignedInUsers.Contains(Session.SessionID) Then
            SignedInUsers.Remove(Session.SessionID)
            Application("AnonymousUsers") = CType(Application("AnonymousUsers"), Integer) + 1
        End If
        Application.UnLock()
        FormsAuthentication.SignOut()
        Response.Redirect(Request.Url.PathAndQuery)
    End Sub

End Class
