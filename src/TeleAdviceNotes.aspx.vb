Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Globalization
Imports System.Web
Imports System.Reflection
Imports System.Text
Imports System.IO

Partial Class EMR_TeleAdviceNotes
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Shared helper used across the page for logging errors, registering client script, parsing
    ''' dates and checking the session. CheckForLastSavedAdvice declares its own local instance, and
    ''' the error handler of PrintPatientDetails creates another, so those two paths do not use this
    ''' field.
    ''' </summary>
    Dim _genFun As New GenFunction

#Region "Loading PatientInfo"

    ''' <summary>
    ''' Puts the patient number into hdnPtNo and builds the header. Then it runs LoadPageInfo,
    ''' LoadPatientPrescAndPreviousAdvice and CheckForLastSavedAdvice in that order. When the
    ''' request carries no "Pt_No", it relies on whatever hdnPtNo already holds from the posted
    ''' form, which is how btnFillPtDetl reloads a patient picked on the page. Any exception,
    ''' including the one thrown for an unknown patient, is only logged, and the three follow-up
    ''' loads are then skipped.
    ''' </summary>
    Private Sub LoadPatientInfo()
        Dim objPatient As New PatientBLL
        Dim dtPatient As New DataTable
        Dim hosValues As New HospitalSettingsDto
        Dim objSettings As New SettingsBLL

        Try

            ' A patient number supplied in the request locks the number box and styles it as plain
            ' text, and the photo area is hidden. Without one, the border of the patient-id area
            ' is removed and the photo area is shown so a patient can be chosen.
            If IsNothing(Request("Pt_No")) = False Then
                hdnPtNo.Value = Request("Pt_No")
                txtPtNo.Value = Request("Pt_No")
                txtPtNo.Disabled = True
                txtPtNo.Style.Add("background-color", "white")
                txtPtNo.Style.Add("color", "black")
                txtPtNo.Style.Add("border-style", "none")
                divImg.Visible = False
            Else
                divpatientId.Style.Add("border-style", "none")
                divImg.Visible = True
            End If
            ' Settings are fetched up front because WebImagePath is needed further down to build
            ' the photo URL.
            hosValues = objSettings.GetHospitalSettings
            Dim pId As String
            pId = hdnPtNo.Value

            ' hdnPtNo is the number every later lookup and the save use; the remaining lookup
            ' arguments are passed as empty strings.
            dtPatient = objPatient.GetPatientById(pId, "", "", "", "")


            If dtPatient.Rows.Count > 0 Then
                Dim patientName As String

                ' The title is optional but a space is always added before the name, so a missing
                ' title gives a name with a leading space.
                patientName = ""
                If IsDBNull(dtPatient.Rows(0)("PTC_TITLE")) = False Then
                    patientName = CStr(dtPatient.Rows(0)("PTC_TITLE"))
                End If
                patientName = patientName + " " & dtPatient.Rows(0)("PTC_PTNAME")

                ' The name is HTML-encoded both for the tooltip attribute and for the visible
                ' text. The box clips long names at 200px with an ellipsis, and the tooltip shows
                ' the full name.
                divLbl_PatientName.InnerHtml = "<div style='max-width: 200px;white-space: nowrap;overflow: hidden;text-overflow: ellipsis;' title='" + HttpUtility.HtmlEncode(patientName) + "'>" + HttpUtility.HtmlEncode(patientName) + "</div>"

                ' The coloured span is added only when sex or age is present, giving for example "
                ' Female / 34". Here any sex code other than F, O or T is shown as Male, while
                ' GetGender, used for the printout, maps unknown codes to Other.
                If IsDBNull(dtPatient.Rows(0)("PTC_SEX")) = False Or IsDBNull(dtPatient.Rows(0)("PtAge")) = False Then
                    divLbl_PatientName.InnerHtml = divLbl_PatientName.InnerHtml + "<span style='color: #3949AB;'>"
                    If IsDBNull(dtPatient.Rows(0)("PTC_SEX")) = False Then
                        divLbl_PatientName.InnerHtml = divLbl_PatientName.InnerHtml + " " & IIf(dtPatient.Rows(0)("PTC_SEX") = "F", "Female", IIf(dtPatient.Rows(0)("PTC_SEX") = "O", "Other", IIf(dtPatient.Rows(0)("PTC_SEX") = "T", "Transgender", "Male")))
                    End If
                    If IsDBNull(dtPatient.Rows(0)("PtAge")) = False Then
                        divLbl_PatientName.InnerHtml = divLbl_PatientName.InnerHtml + " / " & dtPatient.Rows(0)("PtAge")
                    End If
                    divLbl_PatientName.InnerHtml = divLbl_PatientName.InnerHtml + "</span>"
                End If

                If IsDBNull(dtPatient.Rows(0)("PTC_EMAIL")) = False Then
                    divLbl_Email.InnerHtml = dtPatient.Rows(0)("PTC_EMAIL")
                End If
                If IsDBNull(dtPatient.Rows(0)("PTC_MOBILE")) = False Then
                    divLbl_Mobile.InnerHtml = dtPatient.Rows(0)("PTC_MOBILE")
                End If

                'Load Patient Photo

                If IsDBNull(dtPatient.Rows(0)("PATIENTPHOTO")) Then
                    ' A placeholder image is shown when no photo file name is stored for the
                    ' patient.
                    divImg.InnerHtml = "<img src='../img/nophoto.png' style='  width: 100%;height: inherit;' id='imgPatient'/>"
                Else
                    ' The photo URL is the hospital WebImagePath followed by "/PatientPhoto/" and
                    ' the stored file name.
                    divImg.InnerHtml = "<img src='" & hosValues.WebImagePath & "/PatientPhoto/" & dtPatient.Rows(0)("PATIENTPHOTO") & "' style='  width: 100%;height: inherit;vertical-align: bottom;' id='imgPatient'/>"
                End If

                ' The photo visibility decided at the top is applied again here, after the image
                ' markup has been set; request keys are looked up without regard to case, so
                ' "Pt_no" finds "Pt_No".
                If IsNothing(Request("Pt_no")) = False Then
                    divImg.Visible = False
                Else
                    divImg.Visible = True
                End If
            Else
                ' This throw goes to the catch below, which only logs it, so the header stays
                ' empty and the history and last-advice loads do not run.
                Throw New Exception("No Patient Found with this Patient ID")
            End If

            ' The order matters: LoadPageInfo first sets the call date to now, and
            ' CheckForLastSavedAdvice may then overwrite the call date and advice text with an
            ' entry saved earlier today.
            LoadPageInfo()
            LoadPatientPrescAndPreviousAdvice()
            CheckForLastSavedAdvice()

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                   ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Shows today's date and sets the call date box to the current server time. It uses the
    ''' pattern "dd/MM/yyyy hh:mm tt", a 12-hour time with AM or PM, which is the same pattern
    ''' ValidatePage and SaveTeleAdvice parse back.
    ''' </summary>
    Private Sub LoadPageInfo()
        Try
            divPresentDate.InnerHtml = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
            txtCallDate.Value = DateTime.Now.ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                   ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds the history panel from three sources. Prescription lines are grouped into one HTML
    ''' table per visit date (type "P"), saved tele-advice entries become type "T", and other advice
    ''' becomes type "A". Each becomes a TeleAdviceNotesDto; all are merged, sorted newest first by
    ''' CallDate, filtered to the current doctor's department unless chkDeptWise is ticked, and
    ''' rendered as cards into divPreviousAdviceList.
    ''' </summary>
    Private Sub LoadPatientPrescAndPreviousAdvice()
        Try
            Dim objTeleAdvice As New TeleAdviceNotesBLL

            Dim dtAllPrescription As New DataTable
            Dim objPrescriptionBLL As New PrescriptionBLL
            Dim dtAdditionalAdv, dtVisitDates As New DataTable
            Dim _PrevAdviceList As New List(Of TeleAdviceNotesDto)
            Dim dtTeleAdvice, dtOtherAdvice, dtSelectedVisitPrescItems As New DataTable
            Dim sb As New StringBuilder
            Dim _PIDCode As String = ""
            Dim _DeptCode As String = ""

            ' All prescribed medicine lines for the patient arrive in one table, and each row
            ' carries the VisitDate it belongs to.
            dtAllPrescription = objTeleAdvice.GetAllPtPrescribedMedicineDt(hdnPtNo.Value)
            If dtAllPrescription.Rows.Count > 0 Then
                Dim dt As New DataView(dtAllPrescription)
                dtVisitDates = New DataTable
                ' ToTable with the distinct flag set to True yields each VisitDate once, so one
                ' card is built per visit.
                dtVisitDates = dt.ToTable(True, {"VisitDate"})
                If dtVisitDates.Rows.Count > 0 Then

                    For Each dr As DataRow In dtVisitDates.Rows
                        dtSelectedVisitPrescItems = New DataTable
                        ' Collects only the medicine lines of the current visit; the rows keep the
                        ' order they have in the source table.
                        dtSelectedVisitPrescItems = dtAllPrescription.Select("VisitDate='" & dr("VisitDate") & "'", "").CopyToDataTable
                        sb = New StringBuilder
                        sb.AppendLine("<table class='TableData FS11 TableDataHover' style='width:100%; ' >")
                        sb.AppendLine("<tr>")
                        sb.AppendLine("<td class='TableHead'>Sl#</td>")
                        sb.AppendLine("<td class='TableHead'>Medicine</td>")
                        sb.AppendLine("<td class='TableHead'>Dosage</td>")
                        sb.AppendLine("<td class='TableHead'>Frequency</td>")
                        sb.AppendLine("<td class='TableHead'>Route</td>")
                        sb.AppendLine("<td class='TableHead'>Period</td>")
                        sb.AppendLine("<td class='TableHead'>Remarks</td>")
                        sb.AppendLine("</tr>")
                        ' Serial numbers restart at 1 for each visit's table.
                        Dim slNO As Integer = 1

                        ' One DTO is used per visit. Its doctor and department fields are
                        ' overwritten by every medicine row, so the values from the visit's last
                        ' row are the ones kept.
                        Dim objTele As New TeleAdviceNotesDto
                        For Each drMed As DataRow In dtSelectedVisitPrescItems.Rows
                            sb.AppendLine("<tr>")
                            ' CallDate comes from the visit date with the day-only pattern; it is
                            ' set again for every row with the same value.
                            _genFun.ConvertToDate(dr("VisitDate"), objTele.CallDate, "dd/MM/yyyy")

                            ' For a multi-frequency line, the per-line breakdown is loaded by
                            ' OpnKey and used further down in the same iteration to fill the
                            ' dosage and frequency cells.
                            If IsDBNull(drMed("MultipleFreq")) = False AndAlso drMed("MultipleFreq") = "true" Then
                                dtAdditionalAdv = objPrescriptionBLL.LoadMultiDosage(drMed("OpnKey"), "", "N", "")
                            End If
                            ' Val reads the leading number and skips spaces, so "2.5 ml" gives 2.5
                            ' and non-numeric text gives 0; a DBNull dosage is also treated as 0.
                            Dim Dosage As Double
                            If IsDBNull(drMed("Dosage")) = False Then
                                Dosage = Val(drMed("Dosage"))
                            Else
                                Dosage = 0
                            End If
                            ' An external medicine gets a bold red "E" after its serial number.
                            sb.AppendLine("<td class='TableData'>" + CStr(slNO) &
                                             IIf(IsDBNull(drMed("ExternalMedicine")) = False AndAlso drMed("ExternalMedicine") = "Y", "<span style='color:red;text-align:right;font-weight:bold;'> E </span>", "") & "</td>")
                            ' Generic and brand names are shown in proper case, for example
                            ' "PARACETAMOL" becomes "Paracetamol", with the brand name in
                            ' parentheses.
                            sb.AppendLine("<td class='TableData'>" + StrConv(drMed("GenericName"), vbProperCase) + " (" + StrConv(drMed("MedicineName"), vbProperCase) + ")</td>")
                            If IsDBNull(drMed("MultipleFreq")) = False AndAlso drMed("MultipleFreq") = "true" Then
                                Dim colDrTeleList() As DataRow
                                ' External medicines are matched to breakdown rows by ExtMedCode,
                                ' and all others by ItemCode.
                                If IsDBNull(drMed("ExternalMedicine")) = False AndAlso drMed("ExternalMedicine") = "Y" Then
                                    colDrTeleList = dtAdditionalAdv.Select("ExtMedCode='" & drMed("ExternalMedicineCode") & "'", "")
                                Else
                                    colDrTeleList = dtAdditionalAdv.Select("ItemCode='" & drMed("ItemCode") & "'", "")
                                End If

                                Dim _AllFreq As String = ""
                                Dim _AllDosage As String = ""
                                ' The flag stays True only if every matched breakdown row has a
                                ' positive value in column 3. A single zero or non-numeric value
                                ' switches the dosage cell back to the single Dosage value. If no
                                ' rows match, the flag stays True and the dosage cell is empty.
                                Dim _ChkMultiFreqDosage As Boolean = True
                                If colDrTeleList Is Nothing = False Then
                                    Dim idx As Integer = 0
                                    Dim _multiFreq As String
                                    For Each dAdd As DataRow In colDrTeleList
                                        _multiFreq = ""

                                        ' The unit text in column 8 is shortened to one letter
                                        ' (Days to D, Months to M, Hours to H, Weeks to W); any
                                        ' other text leaves the suffix blank.
                                        If dAdd(8) = "Days" Then
                                            _multiFreq = "D"
                                        ElseIf dAdd(8) = "Months" Then
                                            _multiFreq = "M"
                                        ElseIf dAdd(8) = "Hours" Then
                                            _multiFreq = "H"
                                        ElseIf dAdd(8) = "Weeks" Then
                                            _multiFreq = "W"
                                        End If
                                        ' Each breakdown row adds one line made of columns 7 and 4
                                        ' and the unit letter, ended by a break. The first line
                                        ' has a single space between the first two parts and later
                                        ' lines have two, so two rows give two stacked lines in
                                        ' the frequency cell.
                                        If idx = 0 Then
                                            _AllFreq = dAdd(7) & " " & dAdd(4) & "  " & _multiFreq & "</br>"
                                        Else
                                            _AllFreq = _AllFreq & dAdd(7) & "  " & dAdd(4) & "  " & _multiFreq & "</br>"
                                        End If
                                        idx = idx + 1

                                        ' Each positive column-3 value adds a line with that
                                        ' amount and the UOM in proper case, for example "1 Tab".
                                        If Val(dAdd(3)) > 0 Then
                                            _AllDosage = _AllDosage & dAdd(3) & " " & StrConv(IIf(IsDBNull(drMed("UOM")), "", drMed("UOM")), vbProperCase) & "</br>"
                                        Else
                                            _ChkMultiFreqDosage = False
                                        End If
                                    Next
                                End If

                                If _ChkMultiFreqDosage = True Then
                                    sb.AppendLine("<td class='TableData'>" + _AllDosage + "</td>")
                                Else
                                    ' This is the fallback when some breakdown row had no positive
                                    ' amount; the frequency cell below still lists every breakdown
                                    ' line.
                                    sb.AppendLine("<td class='TableData'>" + CStr(Dosage) + " " + StrConv(IIf(IsDBNull(drMed("UOM")), "", drMed("UOM")), vbProperCase) + "</td>")
                                End If
                                sb.AppendLine("<td class='TableData'>" + _AllFreq + "</td>")
                            Else
                                ' For single-frequency lines, the cell shows the one Dosage value
                                ' with its UOM next to the plain Frequency column; DBNull values
                                ' render as empty text.
                                sb.AppendLine("<td class='TableData'>" + CStr(Dosage) + " " + StrConv(IIf(IsDBNull(drMed("UOM")), "", drMed("UOM")), vbProperCase) + "</td>")
                                sb.AppendLine("<td class='TableData'>" & IIf(IsDBNull(drMed("Frequency")), "", drMed("Frequency")) & "</td>")
                            End If
                            sb.AppendLine("<td class='TableData'>" & IIf(IsDBNull(drMed("Route")), "", drMed("Route")) & "</td>")
                            ' Period and its type description are joined with a space, for example
                            ' "5 Days".
                            sb.AppendLine("<td class='TableData'>" & IIf(IsDBNull(drMed("Period")), "", drMed("Period")) & " " & IIf(IsDBNull(drMed("PeriodTypeDesc")), "", drMed("PeriodTypeDesc")) & "</td>")
                            sb.AppendLine("<td class='TableData'>" & IIf(IsDBNull(drMed("Remarks")), "", drMed("Remarks")) & "</td>")
                            sb.AppendLine("</tr>")
                            ' StrAdvice is written after each row but is replaced once the table
                            ' is closed, so only the final full table is kept.
                            objTele.StrAdvice = sb.ToString
                            slNO = slNO + 1
                            objTele.DocName = drMed("DocSalutAlias") & " " & drMed("DocName")
                            objTele.DocCode = drMed("DocCode")
                            If IsDBNull(drMed("DeptCode")) = False Then
                                objTele.DeptName = drMed("DeptName")
                                objTele.DeptCode = drMed("DeptCode")
                            End If

                        Next

                        sb.AppendLine("</table>")
                        objTele.StrAdvice = sb.ToString
                        ' The "P" type makes the render loop below label the card
                        ' "(Prescription)".
                        objTele.AdvType = "P"
                        _PrevAdviceList.Add(objTele)

                    Next

                End If

            End If

            ' The same query that CheckForLastSavedAdvice uses is run here, with MinValue for both
            ' date arguments.
            dtTeleAdvice = objTeleAdvice.GetPtTeleAdviceDt(hdnPtNo.Value, DateTime.MinValue, DateTime.MinValue)
            Dim idx4 As Integer = 1
            If dtTeleAdvice.Rows.Count > 0 Then
                For Each dr As DataRow In dtTeleAdvice.Rows
                    Dim objTelePresc As New TeleAdviceNotesDto
                    ' CallDate falls back to EntDate when no call date was stored; both are parsed
                    ' with the pattern that includes seconds.
                    If IsDBNull(dr("CallDate")) = False Then
                        _genFun.ConvertToDate(dr("CallDate"), objTelePresc.CallDate, "dd/MM/yyyy hh:mm:ss tt")
                    Else
                        _genFun.ConvertToDate(dr("EntDate"), objTelePresc.CallDate, "dd/MM/yyyy hh:mm:ss tt")
                    End If
                    objTelePresc.DocName = dr("DocSalutAlias") & " " & dr("DocName")
                    ' This source reads the doctor code from the DoCode column, while the
                    ' prescription rows use DocCode.
                    objTelePresc.DocCode = dr("DoCode")
                    If IsDBNull(dr("DeptCode")) = False Then
                        objTelePresc.DeptName = dr("DeptName")
                        objTelePresc.DeptCode = dr("DeptCode")
                    End If
                    ' The advice is free text, so it is HTML-encoded before it is placed into the
                    ' card markup; the card's pre-wrap style keeps its line breaks visible.
                    objTelePresc.StrAdvice = HttpUtility.HtmlEncode(CStr(dr("MedDesc")))
                    objTelePresc.AdvType = "T"
                    idx4 = idx4 + 1
                    _PrevAdviceList.Add(objTelePresc)
                Next
            End If

            dtOtherAdvice = objTeleAdvice.GetOtherAdvice(hdnPtNo.Value)
            If dtOtherAdvice.Rows.Count > 0 Then
                For Each dr As DataRow In dtOtherAdvice.Rows
                    Dim objOtherAdv As New TeleAdviceNotesDto
                    ' Other advice without a VisitDate keeps whatever CallDate the new DTO starts
                    ' with.
                    If IsDBNull(dr("VisitDate")) = False Then
                        _genFun.ConvertToDate(dr("VisitDate"), objOtherAdv.CallDate, "dd/MM/yyyy")
                    End If
                    objOtherAdv.DocName = dr("DocSalutAlias") & " " & dr("DocName")
                    objOtherAdv.DocCode = dr("DoCode")
                    If IsDBNull(dr("DeptCode")) = False Then
                        objOtherAdv.DeptName = dr("DeptName")
                        objOtherAdv.DeptCode = dr("DeptCode")
                    End If
                    objOtherAdv.StrAdvice = HttpUtility.HtmlEncode(CStr(dr("otheradv")))
                    objOtherAdv.AdvType = "A"
                    idx4 = idx4 + 1
                    _PrevAdviceList.Add(objOtherAdv)
                Next
            End If

            ' OrderByDescending is a stable sort, so entries with the same CallDate keep their
            ' insertion order: prescriptions, then tele advice, then other advice.
            _PrevAdviceList = _PrevAdviceList.OrderByDescending(Function(xObj) xObj.CallDate).ToList

            ' When chkDeptWise is unticked, the department of the current doctor is looked up,
            ' using "DoCode" from the request or else from the session. If the lookup returns no
            ' department, _DeptCode stays empty for the filter below.
            If chkDeptWise.Checked = False Then

                If IsNothing(Request("DoCode")) = False Then
                    _PIDCode = Request("DoCode")
                Else
                    _PIDCode = Session("DoCode")
                End If

                Dim dtDocDept As New DataTable
                dtDocDept = objTeleAdvice.GetDoctorDepartment(_PIDCode)

                If dtDocDept.Rows.Count > 0 Then
                    If IsDBNull(dtDocDept.Rows(0)("DeptCode")) = False Then
                        _DeptCode = dtDocDept.Rows(0)("DeptCode")
                    End If
                End If
            End If

            sb = New StringBuilder

            For Each _tPres As TeleAdviceNotesDto In _PrevAdviceList
                ' When chkDeptWise is unticked, entries from other departments are skipped; the
                ' doctor and department label is shown only when it is ticked, because only then
                ' can cards from several departments appear.
                If (chkDeptWise.Checked = False) AndAlso (_tPres.DeptCode <> _DeptCode) Then
                    Continue For
                End If
                sb.AppendLine("<div class='LGBorder LGShadow' style='  margin: 5px;  color: black;  background-color: white;  box-shadow: 1px 1px 10px -4px #767676;border: 1px solid  rgb(206, 206, 206); '>")
                sb.AppendLine("<table width='100%' border='0' cellspacing='0' cellpadding='5' style='  background-color: rgb(206, 206, 206);'>")
                sb.AppendLine("<tr style='box-shadow: 0px 0px 0px 1px rgba(155,155,155,0.3),  1px 0px 0px 0px rgba(255,255,255,0.9) inset,  0px 2px 2px rgba(0,0,0,0.1);'>")
                sb.AppendLine("<td width='25%'>")
                sb.AppendLine("<div class='SelectAll AdvPresclbl' style='float: left; padding: 6px; background-color: rgb(92, 97, 99); cursor: pointer;'>")
                ' The type code picks the card label. Tele advice also carries its call time
                ' inside a hidden span, so the time is present in the markup without being
                ' displayed.
                If _tPres.AdvType = "P" Then
                    sb.AppendLine(_tPres.CallDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " (Prescription)")
                ElseIf _tPres.AdvType = "T" Then
                    sb.AppendLine(_tPres.CallDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " <span style='display:none'>" + _tPres.CallDate.ToString("hh:mm tt", CultureInfo.InvariantCulture) + "</span> (Tele Advice)")
                ElseIf _tPres.AdvType = "A" Then
                    sb.AppendLine(_tPres.CallDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) + " (Other Advice)")
                End If
                sb.AppendLine("</div>")
                sb.AppendLine("</td>")
                sb.AppendLine("<td width='75%'>")
                If chkDeptWise.Checked Then

                    sb.AppendLine("<span style='  color: black;  float: right;  font-weight: bold;'>" & StrConv(_tPres.DocName, vbProperCase) & ", " & _tPres.DeptName & "</span>")
                End If

                sb.AppendLine("</td>")
                sb.AppendLine("</tr>")
                sb.AppendLine("</table>")
                sb.AppendLine("<div class='Clear'></div>")
                ' StrAdvice goes in as-is: for "P" it is the generated table markup, and for "T"
                ' and "A" it was already HTML-encoded when the DTO was built.
                sb.AppendLine("<div style='margin-top:5px;margin-bottom:5px;  padding-left: 5px;padding-right: 5px;white-space: pre-wrap;word-break: break-word;' class='DivAdvicePrescInfo' id='DivIDAdvicePrescInfo'>" & _tPres.StrAdvice.ToString & "</div>")
                sb.AppendLine("</div>")
                sb.AppendLine("<div class='Clear'></div>")
            Next

            divPreviousAdviceList.InnerHtml = sb.ToString


        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                   ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs the checks in order and stops at the first one that fails, showing a warning through
    ''' the client ShowError call, focusing the field and returning False. The patient number must
    ''' be present and equal to the loaded hdnPtNo. The call date must parse with the box pattern
    ''' and not be later than now, and the advice must be non-blank. An exception is logged and also
    ''' returns False.
    ''' </summary>
    Private Function ValidatePage() As Boolean


        Try
            ' Validating Patient ID
            If String.IsNullOrEmpty(txtPtNo.Value.Trim()) Then
                _genFun.RunScript(Me, "ShowError('Warning','No Patient Selected')", False)
                txtPtNo.Focus()
                Return False
            End If
            ' The save uses hdnPtNo, so a number typed after the details were loaded is rejected
            ' instead of saving advice for a patient who was never loaded.
            If txtPtNo.Value.Trim() <> hdnPtNo.Value.Trim() Then
                _genFun.RunScript(Me, "ShowError('Warning','Invalid Patient ID')", False)
                txtPtNo.Focus()
                Return False
            End If
            Dim onDate As DateTime

            If _genFun.ConvertToDate(txtCallDate.Value.Trim(), onDate, "dd/MM/yyyy hh:mm tt") = False Then
                _genFun.RunScript(Me, "ShowError('Warning','Invalid Call Date')", False)
                txtCallDate.Focus()
                Return False
            End If

            ' The comparison uses the server clock, so a time only minutes ahead of the server is
            ' rejected.
            If onDate > DateTime.Now Then
                _genFun.RunScript(Me, "ShowError('Warning','Cannot enter future date')", False)
                txtCallDate.Focus()
                Return False
            End If

            If String.IsNullOrEmpty(txtareaAdvice.Value.Trim()) Then
                _genFun.RunScript(Me, "ShowError('Warning','Enter Adivce to Save')", False)
                txtareaAdvice.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                   ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Builds a type "T" advice record and returns whatever the business layer's Save reports; an
    ''' exception returns False. The doctor comes from "DoCode" in the request or else from the
    ''' session. PresDate is the server time of the save, while CallDate is the validated value from
    ''' the box.
    ''' </summary>
    Private Function SaveTeleAdvice() As Boolean

        Try
            Dim objTeleAdvice As New TeleAdviceNotesBLL
            Dim TeleAdvise As New TeleAdviceNotesDto
            TeleAdvise.PtNo = hdnPtNo.Value
            If IsNothing(Request("DoCode")) = False Then
                TeleAdvise.DocCode = Request("DoCode")
            Else
                TeleAdvise.DocCode = Session("DoCode")
            End If
            TeleAdvise.UserCode = Session("UserCode")
            TeleAdvise.MultiHospitalCode = Session("HoCode")
            TeleAdvise.PresDate = DateTime.Now
            _genFun.ConvertToDate(txtCallDate.Value, TeleAdvise.CallDate, "dd/MM/yyyy hh:mm tt")
            TeleAdvise.AdvType = "T"
            TeleAdvise.StrAdvice = txtareaAdvice.Value.Trim
            Return objTeleAdvice.Save(TeleAdvise)

        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                   ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the printable advice. It copies the current advice and call date into hidden fields,
    ''' reads the TeleCallAdvice.htm template from the site's html folder and fills in hospital,
    ''' patient, advice, call date and doctor placeholders. It then puts the result into
    ''' divPrintData and shows the print button. Errors are logged, and the button stays as it was.
    ''' </summary>
    Private Sub CallPrintData()

        Dim strDataToPrint As New StringBuilder
        Dim dtDocDept As New DataTable

        Dim objTeleAdvice As New TeleAdviceNotesBLL

        Dim _FileData As String = ""

        Try

            hdnSavedAdvice.Value = txtareaAdvice.Value
            hdnSavedCallDate.Value = txtCallDate.Value

            Dim _PIDCode As String
            Dim _filepath As String
            _filepath = Server.MapPath("~") & "\html\"

            Dim filepath As New FileInfo(_filepath + "TeleCallAdvice.htm")
            Dim reader As StreamReader = filepath.OpenText()
            ' The template text is HTML-decoded before the placeholders are replaced.
            _FileData = Server.HtmlDecode(reader.ReadToEnd())
            reader.Close()
            _genFun.HospitalInformation(_FileData, "")
            ' This has to run before the doctor lookup below. When the request carries "DoCode",
            ' PrintPatientDetails has already replaced every [DoctorName], [DocQualification] and
            ' [Speciality], so the replacements here find nothing left to change.
            PrintPatientDetails(_FileData)

            ' The user-typed advice and call date are HTML-encoded before they go into the
            ' template markup.
            _FileData = _FileData.Replace("[Details]", HttpUtility.HtmlEncode(hdnSavedAdvice.Value))
            _FileData = _FileData.Replace("[DoVisit]", HttpUtility.HtmlEncode(hdnSavedCallDate.Value))

            If IsNothing(Request("DoCode")) = False Then
                _PIDCode = Request("DoCode")
            Else
                _PIDCode = Session("DoCode")
            End If

            dtDocDept = objTeleAdvice.GetDoctorDepartment(_PIDCode)

            ' With no department row, the doctor placeholders are blanked so the printout shows no
            ' bracketed tags.
            If dtDocDept.Rows.Count > 0 Then
                If IsDBNull(dtDocDept.Rows(0)("DocName")) = False Then
                    _FileData = _FileData.Replace("[DoctorName]", dtDocDept.Rows(0)("DocAlias") & " " & dtDocDept.Rows(0)("DocName"))
                Else
                    _FileData = _FileData.Replace("[DoctorName]", "")
                End If

                If IsDBNull(dtDocDept.Rows(0)("DocQual")) = False Then
                    _FileData = _FileData.Replace("[DocQualification]", dtDocDept.Rows(0)("DocQual"))
                Else
                    _FileData = _FileData.Replace("[DocQualification]", "")
                End If
                If IsDBNull(dtDocDept.Rows(0)("SpcDesc")) = False Then
                    _FileData = _FileData.Replace("[Speciality]", dtDocDept.Rows(0)("SpcDesc"))
                Else
                    _FileData = _FileData.Replace("[Speciality]", "")
                End If

            Else
                _FileData = _FileData.Replace("[DoctorName]", "")
                _FileData = _FileData.Replace("[DocQualification]", "")
                _FileData = _FileData.Replace("[Speciality]", "")
            End If

            divPrintData.InnerHtml = _FileData
            btnPrint.Visible = True
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                  ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub

    ''' <summary>
    ''' Fills the patient placeholders in the template string passed by reference, and the doctor
    ''' placeholders when the request carries "DoCode". It returns True on success and False after
    ''' logging an exception. String.Replace changes every occurrence of a tag.
    ''' </summary>
    Private Function PrintPatientDetails(ByRef _FileData As String) As Boolean

        Try
            Dim objPatient As New PatientBLL
            Dim dtPatient As New DataTable
            Dim Criteria As New Criteria
            Dim ObjDoctorDetails As New DoctorDto
            Dim ObjDoctor As New DoctorBLL
            'Fetching Patient Details By Using GetPatientById Function
            dtPatient = objPatient.GetPatientById(hdnPtNo.Value, "", "", "", "")

            If dtPatient.Rows.Count > 0 Then
                _FileData = _FileData.Replace("[PatientID]", dtPatient.Rows(0)("PT_NO"))
                ' Dots are removed from the title and ". " is added back, so "Mr." with an
                ' upper-case name becomes "Mr. " plus the name in proper case; a missing title
                ' leaves a leading ". ".
                _FileData = _FileData.Replace("[PatientName]", HttpUtility.HtmlEncode(StrConv(dtPatient.Rows(0)("PTC_TITLE").ToString.Replace(".", "") + ". " & dtPatient.Rows(0)("PTC_PTNAME"), vbProperCase)))

                ' The two address parts are joined with a comma only when both are present;
                ' otherwise they are simply concatenated, and a DBNull part adds nothing.
                If (IsDBNull(dtPatient.Rows(0)("PTC_LOADD1")) = False) And (IsDBNull(dtPatient.Rows(0)("PTC_LOADD2")) = False) Then
                    _FileData = _FileData.Replace("[Address1]", dtPatient.Rows(0)("PTC_LOADD1").ToString() + "," + dtPatient.Rows(0)("PTC_LOADD2").ToString())
                Else
                    _FileData = _FileData.Replace("[Address1]", dtPatient.Rows(0)("PTC_LOADD1").ToString() + dtPatient.Rows(0)("PTC_LOADD2").ToString())
                End If
                If (IsDBNull(dtPatient.Rows(0)("PTC_LOADD3")) = False) And (IsDBNull(dtPatient.Rows(0)("PTC_LOADD4")) = False) Then
                    _FileData = _FileData.Replace("[Address2]", dtPatient.Rows(0)("PTC_LOADD3").ToString() + "," + dtPatient.Rows(0)("PTC_LOADD4").ToString())
                Else
                    _FileData = _FileData.Replace("[Address2]", dtPatient.Rows(0)("PTC_LOADD3").ToString() + dtPatient.Rows(0)("PTC_LOADD4").ToString())
                End If
                ' The printout uses GetGender, so an unknown code prints as "Other".
                _FileData = _FileData.Replace("[Sex]", If(IsDBNull(dtPatient.Rows(0)("PTC_SEX")), "", GetGender(dtPatient.Rows(0)("PTC_SEX"))))
                _FileData = _FileData.Replace("[Age]", dtPatient.Rows(0)("PtAge").ToString())
                Dim DOB As String
                If IsDBNull(dtPatient.Rows(0)("PTD_DOB")) = True Then
                    DOB = ""
                Else
                    DOB = CDate(dtPatient.Rows(0)("PTD_DOB")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
                End If
                _FileData = _FileData.Replace("[DOB]", DOB)
                _FileData = _FileData.Replace("[Home]", dtPatient.Rows(0)("PTC_LOPHONE").ToString())
                _FileData = _FileData.Replace("[Work]", dtPatient.Rows(0)("PT_NO"))
                _FileData = _FileData.Replace("[Email]", dtPatient.Rows(0)("PTC_EMAIL").ToString())
                _FileData = _FileData.Replace("[Mobile]", dtPatient.Rows(0)("PTC_MOBILE").ToString())
                _FileData = _FileData.Replace("[Occupation]", dtPatient.Rows(0)("Occupation").ToString())
                _FileData = _FileData.Replace("[MStatus]", dtPatient.Rows(0)("MarritalStatus").ToString())
                _FileData = _FileData.Replace("[Religion]", dtPatient.Rows(0)("Religion").ToString())
                _FileData = _FileData.Replace("[Nationality]", dtPatient.Rows(0)("PTC_Nationality").ToString())
                _FileData = _FileData.Replace("[NextKin]", dtPatient.Rows(0)("NextOfKin").ToString())

                ' The relation gets a leading ", " only when both the next-of-kin name and the
                ' relation are non-empty, so it reads as "name, relation".
                If (dtPatient.Rows(0)("NextOfKin").ToString() <> "") And (dtPatient.Rows(0)("KinRelation").ToString() <> "") Then
                    _FileData = _FileData.Replace("[Relation]", ", " + dtPatient.Rows(0)("KinRelation").ToString())
                Else
                    _FileData = _FileData.Replace("[Relation]", dtPatient.Rows(0)("KinRelation").ToString())
                End If
                _FileData = _FileData.Replace("[SourceOfInromation]", dtPatient.Rows(0)("SourceOfInformation").ToString())
                _FileData = _FileData.Replace("[RegDate]", If(IsDBNull(dtPatient.Rows(0)("PTD_DATE")), "", CDate(dtPatient.Rows(0)("PTD_DATE")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)))
                _FileData = _FileData.Replace("[PrintDate]", DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture))
                _FileData = _FileData.Replace("[UserName]", StrConv(CStr(Session("UserName")), vbProperCase))
            End If


            ' Len of a missing request value is 0, so the doctor block runs only when "DoCode" is
            ' in the request; the first record returned by Retrieve is used.
            If Len(Request("DoCode")) > 0 Then
                'Fetching the Details of Doctor
                Criteria.Add("DoCode", "=", Request("DoCode"), "")
                ObjDoctorDetails = ObjDoctor.Retrieve(Criteria)(0)
                _FileData = _FileData.Replace("[DoctorName]", ObjDoctorDetails.DocName.ToString())
                _FileData = _FileData.Replace("[DocQualification]", ObjDoctorDetails.DocQualification.ToString())
                _FileData = _FileData.Replace("[Speciality]", ObjDoctorDetails.Speciality.ToString())
                ' The department name is shown in proper case after "Department of ".
                _FileData = _FileData.Replace("[Department]", "Department of " + StrConv(ObjDoctorDetails.DepartmentName.ToString, vbProperCase))
            End If

            Return True
        Catch ex As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                  ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function

#Region "Check for LastSaved Advice"

    ''' <summary>
    ''' Takes the first row returned for the patient. If its EntDate is today and its DoCode matches
    ''' the current doctor, and both MedDesc and CallDate are present, it puts that advice and call
    ''' date back into the form and builds the printout. Reopening the page on the same day
    ''' therefore shows the saved advice ready to print.
    ''' </summary>
    Private Sub CheckForLastSavedAdvice()
        Dim _genFun As New GenFunction
        Try
            ' Without a loaded patient number there is nothing to look up.
            If String.IsNullOrEmpty(hdnPtNo.Value) = True Then Exit Sub


            Dim dtLastSavedAdvice As New DataTable
            Dim objTeleAdvice As New TeleAdviceNotesBLL
            Dim strDoCode As String = ""

            If IsNothing(Request("DoCode")) = False Then
                strDoCode = Request("DoCode")
            Else
                strDoCode = Session("DoCode")
            End If

            dtLastSavedAdvice = objTeleAdvice.GetPtTeleAdviceDt(hdnPtNo.Value, DateTime.MinValue, DateTime.MinValue)


            If dtLastSavedAdvice.Rows.Count > 0 Then
                Dim _advDate As DateTime = New DateTime
                'Parsing the 'dateTime' into Exact Format by using InvariantCulture
                If _genFun.ConvertToDate(dtLastSavedAdvice.Rows(0)("EntDate"), _advDate, "dd/MM/yyyy hh:mm:ss tt") = False Then
                    ' An EntDate that cannot be parsed throws, which is then logged, and the form
                    ' keeps its default values.
                    Throw New Exception("Invalid Entry Time OPMEDICINE_ENTRY.ENT_DATE")
                End If
                'Check if the Advice is saved previously today and also by the same doctor
                If _advDate.Date = DateTime.Now.Date And dtLastSavedAdvice.Rows(0)("DoCode") = strDoCode Then
                    'condition checks for MedDesc and CallDate Non-Null
                    If (IsDBNull(dtLastSavedAdvice.Rows(0)("MedDesc")) = False And IsDBNull(dtLastSavedAdvice.Rows(0)("CallDate")) = False) Then
                        'Assigning the last saved data to UI controls
                        txtareaAdvice.Value = dtLastSavedAdvice.Rows(0)("MedDesc")
                        hdnSavedAdvice.Value = dtLastSavedAdvice.Rows(0)("MedDesc")
                        ' The stored call date, which includes seconds, is reformatted to the
                        ' box's minute pattern, so a value ending "02:15:40 PM" becomes "02:15 PM"
                        ' and passes ValidatePage.
                        Dim _CallDate = New DateTime
                        _genFun.ConvertToDate(dtLastSavedAdvice.Rows(0)("CallDate"), _CallDate, "dd/MM/yyyy hh:mm:ss tt")
                        txtCallDate.Value = _CallDate.ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)
                        hdnSavedCallDate.Value = _CallDate.ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)
                        ' The printout is built from the values just restored into the form.
                        CallPrintData()
                    End If
                End If
            End If
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " +
                   ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The session is checked on every request. On the first load the photo area and print button
    ''' are hidden and the patient is loaded. SetdateTimePicker is registered on every request,
    ''' including postbacks, and on a first load that has "Pt_No" it is also registered with True as
    ''' the last argument.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        'Check Session
        _genFun.CheckSession()
        If Not IsPostBack Then
            divImg.Visible = False
            btnPrint.Visible = False

            If IsNothing(Request("Pt_No")) = False Then
                _genFun.RunScript(Me, "SetdateTimePicker()", True)
            End If

            LoadPatientInfo()
        End If
        _genFun.RunScript(Me, "SetdateTimePicker()", False)
    End Sub

    ''' <summary>
    ''' Reloads everything for the patient number currently held in hdnPtNo.
    ''' </summary>
    Protected Sub btnFillPtDetl_ServerClick(sender As Object, e As System.EventArgs) Handles btnFillPtDetl.ServerClick
        LoadPatientInfo()
    End Sub

    ''' <summary>
    ''' AndAlso means the save runs only after validation passes. Then the history is rebuilt so the
    ''' new entry appears, and the printout is built from the entered text and call date.
    ''' LoadPageInfo runs last, so the call date box resets to now while the printout keeps the
    ''' entered time.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As System.EventArgs) Handles btSave.Click
        If ValidatePage() AndAlso SaveTeleAdvice() Then
            _genFun.RunScript(Me, "ShowError('Info','Data Saved')", False)
            LoadPatientPrescAndPreviousAdvice()
            CallPrintData()
            LoadPageInfo()
        End If
    End Sub

    ''' <summary>
    ''' Maps M, F, T and O to their words and any other code to "Other"; the header in
    ''' LoadPatientInfo uses its own mapping, which falls back to Male.
    ''' </summary>
    Private Function GetGender(ByVal GenderCode As String) As String

        Select Case GenderCode
            Case "M"
                Return "Male"
            Case "F"
                Return "Female"
            Case "T"
                Return "Transgender"
            Case "O"
                Return "Other"
            Case Else
                Return "Other"
        End Select
    End Function


End Class
