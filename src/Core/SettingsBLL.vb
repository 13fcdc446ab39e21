Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core

    Public Class SettingsBLL

        ''' <summary>
        ''' Reads the first row that the query returns. With no row, every property stays Nothing.
        ''' </summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim settings As New HospitalSettingsDto
            Dim table As DataTable = GetDataTable("SELECT HOSPITAL_NAME, ADDRESS, PHONE, EMAIL, WEB_IMAGE_PATH FROM HOSPITAL_SETTINGS LIMIT 1")
            If table.Rows.Count > 0 Then
                Dim row As DataRow = table.Rows(0)
                ' ToString turns a DBNull column into empty text, so a null column never leaves a
                ' property as Nothing.
                settings.HospitalName = row("HOSPITAL_NAME").ToString()
                settings.Address = row("ADDRESS").ToString()
                settings.Phone = row("PHONE").ToString()
                settings.Email = row("EMAIL").ToString()
                settings.WebImagePath = row("WEB_IMAGE_PATH").ToString()
            End If
            Return settings
        End Function

    End Class

End Namespace
