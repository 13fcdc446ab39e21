Namespace Cylaza.Mediware.CAS.Core

    Public Class PatientBLL

        ''' <summary>The patient's registration details, with the age in years as PtAge; no row for an unknown ID.</summary>
        ''' <param name="unused">Not used here.</param>
        Public Function GetPatientById(ByVal ptNo As String, ByVal ParamArray unused() As String) As DataTable
            Return GetDataTable("SELECT PT_NO, PTC_TITLE, PTC_PTNAME, PTC_SEX, date_part('year', age(PTD_DOB)) || ' Y' AS ""PtAge"", " &
                "PTC_EMAIL, PTC_MOBILE, PATIENTPHOTO, PTC_LOADD1, PTC_LOADD2, PTC_LOADD3, PTC_LOADD4, PTD_DOB, PTD_DATE, PTC_LOPHONE, " &
                "OCCUPATION AS ""Occupation"", MARITAL_STATUS AS ""MarritalStatus"", RELIGION AS ""Religion"", PTC_NATIONALITY, " &
                "NEXT_OF_KIN AS ""NextOfKin"", KIN_RELATION AS ""KinRelation"", SOURCE_OF_INFORMATION AS ""SourceOfInformation"" " &
                "FROM PATIENT WHERE PT_NO = @p0", ptNo)
        End Function

    End Class

End Namespace
