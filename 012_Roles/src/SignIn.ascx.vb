Option Strict On
Option Explicit On 

Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Security

Partial Public Class SignIn
    Inherits UserControl

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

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
    ''' Exactly one of the two tables is shown at a time.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Have anonymous and authenticated sections been prepared
        If Request.IsAuthenticated Then
            ' Authenticated section
            AnonymousControls.Visible = False
            AuthenticatedControls.Visible = True

            ' Show username
            UsernameLabel.Text = Context.User.Identity.Name
        Else
            ' Anonymous section
            AnonymousControls.Visible = True
            AuthenticatedControls.Visible = False
        End If
    End Sub

    Private Sub SignInButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignInButton.Click
        ' Go through each validator on the page and perform server-side validation
        Dim validator As BaseValidator
        Dim isValid As Boolean = True
        Dim iterator As IEnumerator = Page.Validators.GetEnumerator

        While iterator.MoveNext()
            ' Page.Validators holds IValidator, so any validator not deriving from BaseValidator
            ' makes this cast throw.
            validator = DirectCast(iterator.Current, BaseValidator)

            ' Only validate those controls that are on the page
            If Not (FindControl(validator.ControlToValidate) Is Nothing) Then
                validator.Validate()
                If Not (validator.IsValid) Then isValid = False
            End If
        End While

        ' Go fields validate, now authenticate the user
        If isValid Then
            ' A wrong name or password does nothing here, so the anonymous section is shown again
            ' with no message.
            If FormsAuthentication.Authenticate(UsernameTextBox.Text, PasswordTextBox.Text) Then
                ' Username and password are correct
                FormsAuthentication.SetAuthCookie(UsernameTextBox.Text, False)

                ' Redirect back to the current page
                Response.Redirect(Request.Url.PathAndQuery)
            End If
        End If
    End Sub

    Private Sub SignOutButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignOutButton.Click
        ' The redirect below is needed for the same reason: the current request still counts as
        ' signed in.
        FormsAuthentication.SignOut()

        ' Redirect back to the current page
        Response.Redirect(Request.Url.PathAndQuery)

    End Sub

End Class
