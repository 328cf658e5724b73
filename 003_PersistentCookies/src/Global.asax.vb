Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.SessionState

Partial Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " Component Designer Generated Code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Component Designer.
		InitializeComponent()

	End Sub

#End Region

	''' <summary>
	''' ASP.NET binds these handlers by name, so renaming one stops it from running without any
	''' error.
	''' </summary>
	Public Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application is started

    End Sub

    Public Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session is started

    End Sub

    Public Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Public Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Session_End fires only with in-process session state; other session modes never call it.
    ''' </summary>
    Public Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the session ends

    End Sub

    Public Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' Fires when the application ends

    End Sub

End Class
