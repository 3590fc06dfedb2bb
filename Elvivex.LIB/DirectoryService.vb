Imports System.DirectoryServices
Imports System.Runtime.InteropServices

Public Enum DirectoryServiceResultCode
    Undefined = 0
    Success = 1
    InvalidCredentials = 2
    DirectoryUnavailable = 3
End Enum

''' <summary>
''' Checks a user's name and password against the directory of the user's domain (LDAP).
''' </summary>
Public Module DirectoryService

    ''' <summary>
    ''' True when the directory accepts strUser (name, DOMAIN\name or name@domain) with
    ''' strPassword. strDetails tells why not; resultCode tells the outcome.
    ''' </summary>
    Public Function AuthenticateUser(ByVal strUser As String, ByVal strPassword As String, ByRef strDetails As String, ByRef resultCode As DirectoryServiceResultCode) As Boolean
        resultCode = DirectoryServiceResultCode.Undefined
        strDetails = String.Empty
        If String.IsNullOrEmpty(strUser) OrElse String.IsNullOrEmpty(strPassword) Then
            resultCode = DirectoryServiceResultCode.InvalidCredentials
            strDetails = vbCrLf & "User name and password are required."
            Return False
        End If
        Dim strDomain As String = Environment.UserDomainName
        If strUser.Contains("\") Then
            strDomain = strUser.Substring(0, strUser.IndexOf("\"c))
        ElseIf strUser.Contains("@") Then
            strDomain = strUser.Substring(strUser.IndexOf("@"c) + 1)
        End If
        Try
            Using entry As New DirectoryEntry("LDAP://" & strDomain, strUser, strPassword, AuthenticationTypes.Secure)
                ' Reading the native object binds to the directory with the credentials.
                Dim o As Object = entry.NativeObject
                resultCode = DirectoryServiceResultCode.Success
                Return o IsNot Nothing
            End Using
        Catch ex As DirectoryServicesCOMException
            resultCode = DirectoryServiceResultCode.InvalidCredentials
            strDetails = vbCrLf & ex.Message
        Catch ex As COMException
            resultCode = DirectoryServiceResultCode.DirectoryUnavailable
            strDetails = vbCrLf & ex.Message
        End Try
        Return False
    End Function

End Module
