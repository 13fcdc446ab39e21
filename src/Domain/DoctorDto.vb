Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' Filled by DoctorBLL.Retrieve. Qualification, speciality and department name arrive as empty
    ''' text rather than null.
    ''' </summary>
    Public Class DoctorDto
        Public Property DocName As String
        Public Property DocQualification As String
        Public Property Speciality As String
        Public Property DepartmentName As String
    End Class

End Namespace
