Imports System.Reflection

''' <summary>
''' Reads a screen's controls and fields that the tests look at but the screen keeps to itself.
''' </summary>
Friend Module FormMembers

    Public Function Member(ByVal o As Object, ByVal strName As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim p As PropertyInfo = t.GetProperty(strName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If p IsNot Nothing Then Return p.GetValue(o, Nothing)
            Dim f As FieldInfo = t.GetField(strName, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        End While
        Throw New MissingMemberException(o.GetType().Name, strName)
    End Function

    Public Function Member(Of T)(ByVal o As Object, ByVal strName As String) As T
        Return CType(Member(o, strName), T)
    End Function

End Module
