Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Conditions are checked against two fixed lists. Field names and operators enter the SQL text
    ''' only from those lists, and each value goes in as a parameter.
    ''' </summary>
    Public Class DoctorBLL

        ' The fields that a Criteria may name, and their columns.
        Private Shared ReadOnly Columns As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {{"DoCode", "d.DOCODE"}}
        ''' <summary>
        ''' Matching is exact, so an operator written with spaces, such as " = ", or one not listed,
        ''' such as "!=", is rejected.
        ''' </summary>
        Private Shared ReadOnly ComparisonOperators As String() = {"=", "<>", "<", ">", "<=", ">="}

        ''' <summary>The doctors that meet every condition of the criteria.</summary>
        Public Function Retrieve(ByVal criteria As Criteria) As List(Of DoctorDto)
            ' WHERE TRUE lets each condition be appended with AND. With no conditions, every
            ' doctor is returned.
            Dim sql As String = "SELECT d.DOC_NAME, COALESCE(d.QUALIFICATION, '') AS QUALIFICATION, COALESCE(d.SPECIALITY, '') AS SPECIALITY, " &
                "COALESCE(dp.DEPT_NAME, '') AS DEPT_NAME FROM DOCTOR d LEFT JOIN DEPARTMENT dp ON dp.DEPT_CODE = d.DEPT_CODE WHERE TRUE"
            Dim values As New List(Of Object)
            For Each condition As Criteria.Condition In criteria.Conditions
                ' The field is looked up ignoring case. Its column text always comes from the
                ' dictionary, never from the caller.
                If Not Columns.ContainsKey(condition.Field) OrElse Array.IndexOf(ComparisonOperators, condition.ComparisonOperator) < 0 Then
                    Throw New ArgumentException("Unknown criteria: " & condition.Field & " " & condition.ComparisonOperator)
                End If
                ' The parameter number is values.Count before the Add. For example, the conditions
                ' DoCode = 'X' and DoCode <> 'Y' append "AND d.DOCODE = @p0 AND d.DOCODE <> @p1".
                sql &= " AND " & Columns(condition.Field) & " " & condition.ComparisonOperator & " @p" & values.Count
                values.Add(condition.Value)
            Next
            Dim doctors As New List(Of DoctorDto)
            ' Rows come ordered by doctor code, so the list follows that order.
            For Each row As DataRow In GetDataTable(sql & " ORDER BY d.DOCODE", values.ToArray()).Rows
                doctors.Add(New DoctorDto With {.DocName = row("DOC_NAME"), .DocQualification = row("QUALIFICATION"),
                            .Speciality = row("SPECIALITY"), .DepartmentName = row("DEPT_NAME")})
            Next
            Return doctors
        End Function

    End Class

End Namespace
