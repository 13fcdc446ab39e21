Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test a job of the Tele Advice Notes page, used over HTTP as a doctor uses it.</summary>
Public Class TeleAdviceNotesTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own client, cookies and
    ''' session.
    ''' </summary>
    Private ReadOnly _client As New PageClient
    ''' <summary>
    ''' Shared, so it is computed once for the run. It uses the 12-hour form that the call date
    ''' field is given in, and it is never later than the time of a save.
    ''' </summary>
    Private Shared ReadOnly NowText As String = DateTime.Now.ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)

    ''' <summary>
    ''' Every test starts from the same seeded rows. Since the tests share one database, parallel
    ''' runs are disabled for the assembly.
    ''' </summary>
    Public Sub New()
        TestDatabase.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _client.Dispose()
    End Sub

    ''' <summary>
    ''' Posts the save button with the advice text and call date changed, keeping every other field
    ''' from the last response.
    ''' </summary>
    Private Function Save(ByVal advice As String, ByVal callDate As String) As String
        Return _client.PostBack("btSave", "txtareaAdvice", advice, "txtCallDate", callDate)
    End Function

    ''' <summary>
    ''' Returns the text from the start of startText up to the first endText after it. Both must be
    ''' present.
    ''' </summary>
    Private Shared Function Between(ByVal text As String, ByVal startText As String, ByVal endText As String) As String
        Dim start As Integer = text.IndexOf(startText)
        Return text.Substring(start, text.IndexOf(endText, start) - start)
    End Function

    ''' <summary>
    ''' Returns the previous advice list, which runs from its div up to the button bar.
    ''' </summary>
    Private Shared Function AdviceList(ByVal html As String) As String
        Return Between(html, "id=""divPreviousAdviceList""", "<div class=""ButtonBar"">")
    End Function

    ''' <summary>
    ''' Each part's first occurrence must come after the previous part's. A missing part gives -1
    ''' and fails.
    ''' </summary>
    Private Shared Sub AssertInOrder(ByVal text As String, ByVal ParamArray parts() As String)
        Dim position As Integer = -1
        For Each part As String In parts
            Dim found As Integer = text.IndexOf(part)
            Assert.True(found > position, part & " is not next in " & text)
            position = found
        Next
    End Sub

    <Fact>
    Public Sub OpensThePatientForASignedInDoctor()
        ' Without a session, the page answers with a redirect to the sign-in page, carrying the
        ' page's address as ReturnUrl.
        Dim response = _client.GetPage("?Pt_No=TP1&DoCode=TD1")
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.StartsWith("/Login.aspx?ReturnUrl=", response.Headers.Location.OriginalString)

        _client.SignIn("TD1")
        Dim html As String = _client.Open("?Pt_No=TP1&DoCode=TD1")
        ' The expected age is the current year less the seeded birth year. Since the seeded
        ' birthday is the first day of its year, the whole years from age() equal that difference
        ' on any day.
        Assert.Contains(">Mr. Test Patient</div><span style='color: #3949AB;'> Male / " & (DateTime.Today.Year - 1990) & " Y</span>", html)
        Assert.Contains(">test.patient@mail.example<", html)
        Assert.Contains(">9811100000<", html)
        Assert.Contains(">" & DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & "<", html)
        ' The call date field is filled with today's date and a 12-hour time.
        Assert.Matches("class=""Mandatory ClassOnPrint"" value=""" & DateTime.Today.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture) & " \d\d:\d\d [AP]M""", html)
        ' The print button appears only after a save.
        Assert.DoesNotContain("id=""btnPrint""", html)

        ' The apostrophe must reach the page HTML-encoded as &#39;, both in the title attribute
        ' and in the text.
        TestDatabase.Scalar("UPDATE PATIENT SET PTC_PTNAME = 'Test O''Patient' WHERE PT_NO = 'TP1'")
        Assert.Contains(" title='Mr. Test O&#39;Patient'>Mr. Test O&#39;Patient</div>", _client.Open("?Pt_No=TP1&DoCode=TD1"))
    End Sub

    <Fact>
    Public Sub LooksUpAPatientById()
        ' The log's length is kept first, so only the text this test appends is read back.
        Dim log As String = Path.Combine(TestDatabase.SiteRoot, "App_Data", "ErrorLog.txt")
        Dim logLength As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        _client.SignIn("TD1")
        _client.Open("?DoCode=TD1")

        ' An unknown ID must show no patient, and it writes its message to the error log.
        Dim delta As String = _client.PostBack("btnFillPtDetl", "txtPtNo", "NOSUCH", "hdnPtNo", "NOSUCH")
        Assert.DoesNotContain("Test Patient", delta)
        Using reader As New StreamReader(log)
            reader.BaseStream.Seek(logLength, SeekOrigin.Begin)
            Assert.Contains("No Patient Found with this Patient ID", reader.ReadToEnd())
        End Using

        delta = _client.PostBack("btnFillPtDetl", "txtPtNo", "TP1", "hdnPtNo", "TP1")
        Assert.Contains(">Mr. Test Patient</div>", delta)
        Assert.Contains(">test.patient@mail.example<", delta)
    End Sub

    <Fact>
    Public Sub ListsPreviousAdviceOfTheDepartmentOrAll()
        _client.SignIn("TD1")
        Dim list As String = AdviceList(_client.Open("?Pt_No=TP1&DoCode=TD1"))
        ' By default the list holds only the signed-in doctor's department, in the expected order:
        ' tele advice, prescription, other advice.
        AssertInOrder(list, "01/03/2026 <span style='display:none'>09:30 AM</span> (Tele Advice)", "10/01/2026 (Prescription)", "10/01/2026 (Other Advice)")
        Assert.Contains(">Earlier tele advice<", list)
        ' The seeded multi-frequency prescription shows one line for each OPMULTIDOSAGE row, as
        ' the dose followed by the unit.
        Assert.Contains(">2 Tablet</br>1 Tablet</br></td>", list)
        ' The rows with frequency 1-0-1 for 3 Days and 1-0-0 for 4 Weeks become "1-0-1 3  D" and
        ' "1-0-0  4  W", with the spacing as shown.
        Assert.Contains(">1-0-1 3  D</br>1-0-0  4  W</br></td>", list)
        ' The cell holding 2, matching the SLNO of the seeded external medicine row, is followed
        ' by the red E marker.
        Assert.Contains(">2<span style='color:red;text-align:right;font-weight:bold;'> E </span></td>", list)
        ' The "<" in the seeded other advice must be HTML-encoded.
        Assert.Contains(">Keep BP &lt;140/90<", list)
        ' The other department's visit is hidden until department-wise listing is switched.
        Assert.DoesNotContain("10/02/2026", list)
        Assert.DoesNotContain("Dr. Test Doctor One, Test Medicine", list)

        ' Checking chkDeptWise and posting the fill button lists the advice of every department.
        list = AdviceList(_client.PostBack("btnFillPtDetl", "chkDeptWise", "on"))
        AssertInOrder(list, "(Tele Advice)", "10/02/2026 (Prescription)", "10/02/2026 (Other Advice)", "10/01/2026 (Prescription)")
        Assert.Contains(">Dr. Test Doctor Two, Test Surgery<", list)
        Assert.Contains(">Surgery advice<", list)
        Assert.Contains(">Ibuprofen (Brufen 400)<", list)
        Assert.Contains(">Dr. Test Doctor One, Test Medicine<", list)
    End Sub

    <Fact>
    Public Sub SavesAValidAdviceOnly()
        _client.SignIn("TD1")
        _client.Open("?DoCode=TD1")
        _client.PostBack("btnFillPtDetl", "txtPtNo", "TP1", "hdnPtNo", "TP1")

        ' Each invalid save is refused with its warning: blank advice, a future call date, a call
        ' date in 24-hour form without AM or PM, and an unknown patient. None of them adds a row.
        Assert.Contains("ShowError('Warning','Enter Adivce to Save')", Save("  ", NowText))
        Assert.Contains("ShowError('Warning','Cannot enter future date')",
                        Save("Rest", DateTime.Now.AddDays(1).ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)))
        Assert.Contains("ShowError('Warning','Invalid Call Date')", Save("Rest", DateTime.Now.ToString("dd/MM/yyyy HH:mm", CultureInfo.InvariantCulture)))
        ' The call date is not changed here, so the value already in the form is posted.
        Assert.Contains("ShowError('Warning','Invalid Patient ID')", _client.PostBack("btSave", "txtPtNo", "TP2", "txtareaAdvice", "Rest"))
        Assert.Equal(0L, TestDatabase.TeleAdviceCount())

        ' The ampersand must come back encoded in the refreshed list.
        Dim delta As String = _client.PostBack("btSave", "txtPtNo", "TP1", "txtareaAdvice", "Drink warm water & rest", "txtCallDate", NowText)
        Assert.Contains("ShowError('Info','Data Saved')", delta)
        Assert.Equal(1L, TestDatabase.TeleAdviceCount())
        Assert.Contains(">Drink warm water &amp; rest<", AdviceList(delta))
    End Sub

    <Fact>
    Public Sub FillsInTheLastAdviceSavedTodayBySameDoctor()
        _client.SignIn("TD1")
        _client.Open("?Pt_No=TP1&DoCode=TD1")
        ' The call date is an hour back, so it is valid and lies within today on most runs.
        Dim callDate As String = DateTime.Now.AddHours(-1).ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)
        Assert.Contains("ShowError('Info','Data Saved')", Save("Review tomorrow", callDate))

        ' A fresh GET for the same doctor must refill the advice and call date saved earlier
        ' today.
        Dim html As String = _client.Open("?Pt_No=TP1&DoCode=TD1")
        Assert.Contains(">Review tomorrow</textarea>", html)
        Assert.Contains("class=""Mandatory ClassOnPrint"" value=""" & callDate & """", html)

        ' A second client has its own cookies, so it holds a separate session signed in as the
        ' other doctor.
        Using otherDoctor As New PageClient
            otherDoctor.SignIn("TD2")
            html = otherDoctor.Open("?Pt_No=TP1&DoCode=TD2")
            ' The other doctor gets an empty textarea and no saved call date.
            Assert.Contains("maxlength=""500""></textarea>", html)
            Assert.DoesNotContain("value=""" & callDate & """", html)
        End Using
    End Sub

    <Fact>
    Public Sub FillsThePrintTemplateAfterASave()
        _client.SignIn("TD1")
        _client.Open("?Pt_No=TP1&DoCode=TD1")
        Dim callDate As String = DateTime.Now.AddMinutes(-30).ToString("dd/MM/yyyy hh:mm tt", CultureInfo.InvariantCulture)
        Dim delta As String = Save("Steam inhalation twice a day", callDate)

        ' The print section runs from its div to the delta's first hidden field entry.
        Dim print As String = Between(delta, "id=""divPrintData""", "|hiddenField|")
        ' The hospital name is read from the database, not fixed, so the test holds for whatever
        ' settings row is there.
        Assert.Contains(CStr(TestDatabase.Scalar("SELECT HOSPITAL_NAME FROM HOSPITAL_SETTINGS LIMIT 1")), print)
        Assert.Contains(">TP1<", print)
        Assert.Contains(">Mr. Test Patient<", print)
        Assert.Contains(">Test Doctor One<", print)
        Assert.Contains("Department of Test Medicine", print)
        Assert.Contains(">Steam inhalation twice a day<", print)
        Assert.Contains("<b>Call date:</b> " & callDate & "<", print)
        ' No bracket may remain, so every placeholder has been replaced.
        Assert.DoesNotContain("[", print)
        Assert.Contains("id=""btnPrint""", delta)
    End Sub

End Class
