Option Strict On
Option Explicit On 

Imports System
Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Host page for the sign-in box. Its designer file declares no controls, so this code references
''' none.
''' </summary>
Public Class _default
  Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

  'This call is required by the Web Form Designer.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

  End Sub
  Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
    'CODEGEN: This method call is required by the Web Form Designer
    'Do not modify it using the code editor.
    InitializeComponent()
  End Sub

#End Region

  ''' <summary>
  ''' Empty; SignIn.Page_Load decides which view appears.
  ''' </summary>
  Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
  End Sub

End Class
