Imports System.IO
Imports System.Web.Security
Imports System.Text.RegularExpressions
Imports System.Text

''' <summary>
''' Signed-in users who were refused a page go to NotAuthorized.aspx. Anyone else is forwarded
''' to the signin.aspx in the refused page's folder when that file exists and is not this page.
''' Otherwise this page renders itself.
''' </summary>
Public Class SignIn
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Request.IsAuthenticated Then
            Response.Redirect("NotAuthorized.aspx")
            Return
        End If

        Dim returnUrl As String = FormsAuthentication.GetRedirectUrl("", True)
        ' Strips the query and the last path segment, for example "/app/admin/page.aspx?a=1"
        ' becomes "/app/admin".
        Dim fixup As New Regex("/([^/]*)$")
        Dim path As String = fixup.Replace(returnUrl.Split("?"c)(0), "")
        Dim signInPath As String = Server.MapPath(path & "/signin.aspx")
        If File.Exists(signInPath) AndAlso String.Compare(signInPath, Request.PhysicalPath, True) <> 0 Then

            Dim appPath As New StringBuilder()
            appPath.Append(path)
            appPath.Append("/signin.aspx?ReturnUrl=")
            ' Encoding keeps any query string of the return address inside the ReturnUrl
            ' value.
            appPath.Append(Server.UrlEncode(returnUrl))

            Response.Redirect(appPath.ToString())

        End If

    End Sub

End Class
