' Pairs an access control type with a name that ToString returns.
Imports Elvivex.LIB

Public Class myAccessCtrlCombo
    Public MyType As VITypes.ACCESSCONTROLTYPE
    Public MyName As String
    Public Overrides Function ToString() As String
        ' Returns Nothing while MyName is unset.
        Return MyName
    End Function
End Class
