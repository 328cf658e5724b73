Imports System.Web.Security

Public Class _Default
    Inherits System.Web.UI.Page

    Protected WithEvents GenerateHashes As System.Web.UI.WebControls.Button
    Protected WithEvents PasswordTextBox As System.Web.UI.WebControls.TextBox
    Protected WithEvents MD5Label As System.Web.UI.WebControls.Label
    Protected WithEvents SHA1Label As System.Web.UI.WebControls.Label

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

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub GenerateHashes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GenerateHashes.Click
        MD5Label.Text = "MD5: " + FormsAuthentication.HashPasswordForStoringInConfigFile(PasswordTextBox.Text, "MD5")
        SHA1Label.Text = "SHA1: " + FormsAuthentication.HashPasswordForStoringInConfigFile(PasswordTextBox.Text, "SHA1")
    End Sub
End Class
