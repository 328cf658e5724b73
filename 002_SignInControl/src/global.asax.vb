Option Strict On
Option Explicit On 

Imports System
Imports System.ComponentModel
Imports System.Web
Imports System.Web.SessionState

Partial Public Class [Global]
  Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

  Public Sub New()
    MyBase.New()

    'This call is required by the Component Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

  End Sub

#End Region

  ''' <summary>
  ''' The handlers below are wired by name and left empty. Sign-in state comes only from the forms
  ''' authentication cookie.
  ''' </summary>
  Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the application is started

  End Sub

  ''' <summary>
  ''' Nothing in the sign-in flow uses session state. Session_End fires only with in-process session
  ''' state.
  ''' </summary>
  Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the session is started

  End Sub

  Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires at the beginning of each request

  End Sub

  Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires upon attempting to authenticate the use

  End Sub

  Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when an error occurs

  End Sub

  Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the session ends

  End Sub

  Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
    ' Fires when the application ends

  End Sub

End Class
