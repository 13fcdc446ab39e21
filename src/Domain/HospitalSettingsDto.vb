Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>The hospital's own settings: its name and address for printouts, and where its images are served.</summary>
    Public Class HospitalSettingsDto
        Public Property HospitalName As String
        Public Property Address As String
        Public Property Phone As String
        Public Property Email As String
        Public Property WebImagePath As String
    End Class

End Namespace
