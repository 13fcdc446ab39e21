Namespace Cylaza.Mediware.CAS.Core

    Public Class PrescriptionBLL

        ''' <summary>
        ''' The frequency lines of the medicines prescribed with several at a visit. Columns by position:
        ''' 0 OpnKey, 1 SlNo, 2 ItemCode, 3 Dose, 4 Period, 5 ExtMedCode, 6 Route, 7 Frequency, 8 PeriodType (Days, Months, Hours or Weeks).
        ''' </summary>
        ''' <param name="unused">Not used here.</param>
        Public Function LoadMultiDosage(ByVal opnKey As String, ByVal ParamArray unused() As String) As DataTable
            Return GetDataTable("SELECT OPN_KEY AS ""OpnKey"", SLNO AS ""SlNo"", ITEM_CODE AS ""ItemCode"", DOSE AS ""Dose"", PERIOD AS ""Period"", " &
                "EXT_MED_CODE AS ""ExtMedCode"", ROUTE AS ""Route"", FREQUENCY AS ""Frequency"", PERIOD_TYPE AS ""PeriodType"" " &
                "FROM OPMULTIDOSAGE WHERE OPN_KEY = @p0 ORDER BY SLNO", opnKey)
        End Function

    End Class

End Namespace
