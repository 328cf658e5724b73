Imports System.Web.UI.WebControls
Imports System.Web.Security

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

    ''' <summary>
    ''' The Forms check keeps the signed-in view for forms logins only. A visitor the IP module
    ''' names is never counted as authenticated, so they get the sign-in table.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' check if current user is authenticated using Forms Authentication
        If Request.IsAuthenticated AndAlso Context.User.Identity.AuthenticationType = "Forms" Then
            ' authenticated user then show AuthenticatedControls table
            AnonymousControls.Visible = False
            AuthenticatedControls.Visible = True

            ' display the username in the UsernameLabel
            UsernameLabel.Text = Context.User.Identity.Name

        Else
            ' anonymous user then show AnonymousControls table
            AnonymousControls.Visible = True
            AuthenticatedControls.Visible = False

        End If

    End Sub

#Region "Sign In and Sign Out Event Handlers"
    ''' <summary>
    ''' Pressing sign-in with wrong credentials or failed validation does nothing visible, and the
    ''' form stays.
    ''' </summary>
    Private Sub SignInButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignInButton.Click
        Dim validationSucceeded As Boolean = True
        Dim validator As BaseValidator
        ' ***
        ' * Need to explicitly validate since EnableClientScript can be disabled 
        ' * (turned off by the SmartNavigation) feature
        ' * so you need to make sure all validators are executed on the server-side as well
        ' ***
        For Each validator In Page.Validators
            ' Only validate validators that are for this control
            If Not (FindControl(validator.ControlToValidate) Is Nothing) Then
                validator.Validate()
                If Not validator.IsValid Then
                    validationSucceeded = False
                End If
            End If
        Next validator

        If validationSucceeded Then
            If FormsAuthentication.Authenticate _
                (UsernameTextBox.Text, PasswordTextBox.Text) Then
                ' user has been authenticated
                FormsAuthentication.SetAuthCookie(UsernameTextBox.Text, False)
                ' The new cookie only applies from the next request. Redirecting to the same URL
                ' makes Page_Load show the signed-in table at once.
                Response.Redirect(Request.Url.PathAndQuery)
            End If
        End If
    End Sub

    Private Sub SignOutButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignOutButton.Click
        FormsAuthentication.SignOut()
        ' Redirect so the next request runs without the forms ticket and the visitor gets an
        ' address-based identity again.
        Response.Redirect(Request.Url.PathAndQuery)
    End Sub
#End Region


End Class
