Option Strict On
Option Explicit On 

Public Class BusinessLogic

    ''' <summary>
    ''' Always returns a new array with "members" first; only the exact name "demouser" also gets
    ''' "moderators".
    ''' </summary>
    Public Shared Function GetRoles(Username As String) As String()
        ' Most often, it is expected that role membership would come from 
        ' a database, but we are cheating for this UserControl
        If Username = "demouser" Then
            ' Bound 1 means two elements, indexes 0 and 1.
            Dim rolesArray(1) As String
            rolesArray(0) = "members"
            rolesArray(1) = "moderators"
            Return rolesArray
        Else
            Dim rolesArray(0) As String
            rolesArray(0) = "members"
            Return rolesArray
        End If
    End Function
End Class
