Imports Microsoft.VisualBasic
Imports System.Web.Security
Imports System.Web
Imports System.Text.RegularExpressions
Imports System.Text
Imports System.IO

Public Class signin
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Protected WithEvents UsernameTextBox As System.Web.UI.WebControls.TextBox
    Protected WithEvents PasswordTextBox As System.Web.UI.WebControls.TextBox
    Protected WithEvents SignInButton As System.Web.UI.WebControls.Button

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Determine the protected login page of the page requested.
        Dim redirectUrl As String = FormsAuthentication.GetRedirectUrl("", True)
        ' Matches the last slash and everything after it, which is the page name.
        Dim regex As Regex = New Regex("/([^/]*)$")

        ' For example, "/app/admin/report.aspx?a=1" becomes "/app/admin"; a bare name with no
        ' slash loses only its query.
        Dim loginUrl As String = regex.Replace(redirectUrl.Split("?"c)(0), "")

        ' Check if the requested page's directory has its own login page
        Dim appPath As String = Server.MapPath(loginUrl + "/signin.aspx")
        ' Without a login page in that directory, or when that page is this one, this page shows
        ' its own form.
        If File.Exists(appPath) AndAlso String.Compare(appPath, Request.PhysicalPath, True) <> 0 Then

            ' Redirect to our protected login page.
            Dim login As StringBuilder = New StringBuilder()
            login.Append(loginUrl)
            login.Append("/signin.aspx?ReturnUrl=")
            ' Encoded so the return address's own query string stays inside the one ReturnUrl
            ' value.
            login.Append(Server.UrlEncode(redirectUrl))
            Response.Redirect(login.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Signs in against the accounts in web.config and returns to the refused page; a wrong name
    ''' or password shows the form again.
    ''' </summary>
    Private Sub SignInButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SignInButton.Click
        If FormsAuthentication.Authenticate(UsernameTextBox.Text, PasswordTextBox.Text) Then
            FormsAuthentication.RedirectFromLoginPage(UsernameTextBox.Text, False)
        End If
    End Sub

End Class
