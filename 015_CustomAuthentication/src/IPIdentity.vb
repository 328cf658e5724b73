' Identifies a client by the IP address given when it is built, with the authentication type "IP".
Imports System.Security.Principal

Public Class IPIdentity
    Implements IIdentity
    Private _IP As String = Nothing

    Public Sub New(ByVal ip As String)
        Me._IP = ip
    End Sub

    Private Sub New()
        Me._IP = Nothing
    End Sub

    Public ReadOnly Property AuthenticationType() As String Implements IIdentity.AuthenticationType
        Get
            Return "IP"
        End Get
    End Property


    Public ReadOnly Property IsAuthenticated() As Boolean Implements IIdentity.IsAuthenticated
        Get
            ' Always False, so IPAuthenticationModule replaces this identity on every request and
            ' Request.IsAuthenticated stays false for IP-only users.
            Return False
        End Get
    End Property
    Public ReadOnly Property Name() As String Implements IIdentity.Name
        Get
            Return Me._IP
        End Get
    End Property
End Class
