Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>A patient's prescriptions and advice, and the saving of tele advice (OPMEDICINE_ENTRY, ADV_TYPE 'T').</summary>
    Public Class TeleAdviceNotesBLL

        ' The doctor of a row, joined on the DOCODE of the table aliased {0}; {1} names the doctor code's column.
        Private Const DoctorColumns As String = "COALESCE(d.SALUT_ALIAS, '') AS ""DocSalutAlias"", d.DOC_NAME AS ""DocName"", d.DOCODE AS ""{1}"", d.DEPT_CODE AS ""DeptCode"", dp.DEPT_NAME AS ""DeptName"""
        ''' <summary>
        ''' The JOIN to DOCTOR drops rows whose DOCODE matches no doctor. The LEFT JOIN keeps
        ''' doctors without a department, with DeptName null. Every query using these constants
        ''' passes through String.Format, so any literal brace in its SQL would have to be doubled.
        ''' </summary>
        Private Const DoctorJoin As String = " JOIN DOCTOR d ON d.DOCODE = {0}.DOCODE LEFT JOIN DEPARTMENT dp ON dp.DEPT_CODE = d.DEPT_CODE "
        ''' <summary>
        ''' The quotes are part of the constant, so it drops straight into to_char as a SQL literal,
        ''' giving a 12-hour time with AM or PM.
        ''' </summary>
        Private Const DateTimeFormat As String = "'DD/MM/YYYY HH12:MI:SS AM'"

        ''' <summary>
        ''' Returns every prescription line of every visit of the patient: newest visit first, then
        ''' by SLNO within a visit. MultipleFreq comes back as the text 'true' or 'false'. The
        ''' doctor code column is named DocCode here, but DoCode in the other queries.
        ''' </summary>
        Public Function GetAllPtPrescribedMedicineDt(ByVal ptNo As String) As DataTable
            Return GetDataTable(String.Format("SELECT to_char(v.VISIT_DATE, 'DD/MM/YYYY') AS ""VisitDate"", " &
                "CASE WHEN p.MULTIPLE_FREQ THEN 'true' ELSE 'false' END AS ""MultipleFreq"", v.OPN_KEY AS ""OpnKey"", " &
                "p.DOSAGE AS ""Dosage"", p.EXTERNAL_MEDICINE AS ""ExternalMedicine"", p.EXT_MED_CODE AS ""ExternalMedicineCode"", " &
                "p.ITEM_CODE AS ""ItemCode"", p.GENERIC_NAME AS ""GenericName"", p.MEDICINE_NAME AS ""MedicineName"", p.UOM AS ""UOM"", " &
                "p.FREQUENCY AS ""Frequency"", p.ROUTE AS ""Route"", p.PERIOD AS ""Period"", p.PERIOD_TYPE AS ""PeriodTypeDesc"", " &
                "p.REMARKS AS ""Remarks"", " & DoctorColumns &
                " FROM OPVISIT v JOIN OPPRESCRIPTION p ON p.OPN_KEY = v.OPN_KEY" & DoctorJoin &
                "WHERE v.PT_NO = @p0 ORDER BY v.VISIT_DATE DESC, p.SLNO", "v", "DocCode"), ptNo)
        End Function

        ''' <summary>The patient's tele advice, newest first; DateTime.MinValue leaves a bound of the entry date open.</summary>
        Public Function GetPtTeleAdviceDt(ByVal ptNo As String, ByVal fromDate As DateTime, ByVal toDate As DateTime) As DataTable
            ' OpenBound turns DateTime.MinValue into Nothing, which DataAccess sends as NULL, so
            ' "@pN::date IS NULL" holds and that bound drops out. The upper test adds one day to
            ' the date, so any toDate admits entries up to the midnight that ends its day.
            ' ENTRY_ID breaks ties between entries with equal ENT_DATE.
            Return GetDataTable(String.Format("SELECT to_char(e.CALL_DATE, " & DateTimeFormat & ") AS ""CallDate"", " &
                "to_char(e.ENT_DATE, " & DateTimeFormat & ") AS ""EntDate"", e.MED_DESC AS ""MedDesc"", " & DoctorColumns &
                " FROM OPMEDICINE_ENTRY e" & DoctorJoin &
                "WHERE e.PT_NO = @p0 AND e.ADV_TYPE = 'T' AND (@p1::date IS NULL OR e.ENT_DATE >= @p1::date) " &
                "AND (@p2::date IS NULL OR e.ENT_DATE < @p2::date + 1) ORDER BY e.ENT_DATE DESC, e.ENTRY_ID DESC", "e", "DoCode"),
                ptNo, OpenBound(fromDate), OpenBound(toDate))
        End Function

        ''' <summary>
        ''' Visits with a NULL OTHER_ADVICE are left out as well as empty ones, since NULL &lt;&gt;
        ''' '' is not true.
        ''' </summary>
        Public Function GetOtherAdvice(ByVal ptNo As String) As DataTable
            Return GetDataTable(String.Format("SELECT to_char(v.VISIT_DATE, 'DD/MM/YYYY') AS ""VisitDate"", v.OTHER_ADVICE AS ""otheradv"", " &
                DoctorColumns & " FROM OPVISIT v" & DoctorJoin &
                "WHERE v.PT_NO = @p0 AND v.OTHER_ADVICE <> '' ORDER BY v.VISIT_DATE DESC", "v", "DoCode"), ptNo)
        End Function

        ''' <summary>
        ''' No join here. An unknown doctor code gives an empty table.
        ''' </summary>
        Public Function GetDoctorDepartment(ByVal doCode As String) As DataTable
            Return GetDataTable("SELECT DEPT_CODE AS ""DeptCode"", DOC_NAME AS ""DocName"", SALUT_ALIAS AS ""DocAlias"", " &
                "QUALIFICATION AS ""DocQual"", SPECIALITY AS ""SpcDesc"" FROM DOCTOR WHERE DOCODE = @p0", doCode)
        End Function

        ''' <summary>Stores the advice as a new OPMEDICINE_ENTRY row entered now.</summary>
        Public Function Save(ByVal advice As TeleAdviceNotesDto) As Boolean
            ' Returns True only when exactly one row was inserted. ENT_DATE takes the web server's
            ' clock, not the database's. A property left as Nothing is stored as NULL.
            Return ExecuteNonQuery("INSERT INTO OPMEDICINE_ENTRY (PT_NO, DOCODE, USER_CODE, HO_CODE, ADV_TYPE, MED_DESC, PRES_DATE, CALL_DATE, ENT_DATE) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)", advice.PtNo, advice.DocCode, advice.UserCode,
                advice.MultiHospitalCode, advice.AdvType, advice.StrAdvice, advice.PresDate, advice.CallDate, DateTime.Now) = 1
        End Function

        ''' <summary>
        ''' The cast to Object is needed. Without it, If would type its result as DateTime, Nothing
        ''' would become DateTime.MinValue again, and the bound would not turn into NULL.
        ''' </summary>
        Private Shared Function OpenBound(ByVal bound As DateTime) As Object
            Return If(bound = DateTime.MinValue, Nothing, CType(bound, Object))
        End Function

    End Class

End Namespace
