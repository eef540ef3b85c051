''' <summary>The data helpers' date functions; they behave as GenFunction's.</summary>
Public Class ClassDbFunctions

    Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
        Return New GenFunction().ConvertToDate(text, value, format)
    End Function

    Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
        Return New GenFunction().GetDateString(value, format)
    End Function

End Class
