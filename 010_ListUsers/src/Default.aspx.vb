''' <summary>
''' Lists the visitors that Global and SignIn keep in application state: the number of anonymous
''' sessions and the names of the signed-in users.
''' </summary>
Public Class _default
    Inherits System.Web.UI.Page

    Protected WithEvents AnonymousUsersLabel As System.Web.UI.WebControls.Label
    Protected WithEvents SignedInUsersList As System.Web.UI.WebControls.BulletedList

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lock keeps sign-ins and sign-outs from changing the table while it is listed.
        Application.Lock()
        AnonymousUsersLabel.Text = CStr(Application("AnonymousUsers"))
        SignedInUsersList.DataSource = CType(Application("SignedInUsers"), System.Collections.Hashtable).Values
        SignedInUsersList.DataBind()
        Application.UnLock()
    End Sub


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

End Class
