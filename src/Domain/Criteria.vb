Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>The conditions of a Retrieve, all to be met: a field, a comparison operator and a value each.</summary>
    Public Class Criteria

        Public Class Condition
            Public Property Field As String
            Public Property ComparisonOperator As String
            Public Property Value As Object
        End Class

        Public ReadOnly Property Conditions As New List(Of Condition)

        ''' <param name="unused">Not used here.</param>
        Public Sub Add(ByVal field As String, ByVal comparisonOperator As String, ByVal value As Object, ByVal unused As String)
            Conditions.Add(New Condition With {.Field = field, .ComparisonOperator = comparisonOperator, .Value = value})
        End Sub

    End Class

End Namespace
