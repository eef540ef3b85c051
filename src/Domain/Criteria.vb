Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The conditions of a Retrieve: field, operator and value, all of them to hold.</summary>
    Public Class Criteria

        Friend ReadOnly Items As New List(Of String())

        Public Sub Clear()
            Items.Clear()
        End Sub

        Public Sub Add(ByVal field As String, ByVal operation As String, ByVal value As String, ByVal joinWith As String)
            Items.Add({field, operation, value})
        End Sub

    End Class
End Namespace
