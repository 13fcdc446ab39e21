Imports Cylaza.Mediware.CAS.Domain
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>What the hospital system's pages share: the session check, client script, dates, the error log and printouts.</summary>
    Public Class GenFunction

        ''' <summary>Sends a request with no signed-in user to the sign-in page, which sends the user back.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        ''' <summary>Runs the script in the browser once the page is shown, once per script and request.</summary>
        ''' <param name="firstLoad">True: the request loads the whole page; False: it may be an UpdatePanel's partial postback.</param>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal firstLoad As Boolean)
            ' Startup scripts may share one script block: each ends its statement.
            If firstLoad Then
                page.ClientScript.RegisterStartupScript(page.GetType(), script, script & ";", True)
            Else
                ScriptManager.RegisterStartupScript(page, page.GetType(), script, script & ";", True)
            End If
        End Sub

        ''' <summary>Reads the text in exactly the format, in the invariant culture; False when it does not fit.</summary>
        Public Function ConvertToDate(ByVal value As String, ByRef result As DateTime, ByVal format As String) As Boolean
            Return DateTime.TryParseExact(value, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        ''' <summary>Appends the message and the exception to the site's error log, App_Data/ErrorLog.txt.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal moduleName As String)
            Dim folder As String = HttpContext.Current.Server.MapPath("~/App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) &
                " " & userCode & " " & moduleName & " " & message & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>Fills the hospital's placeholders of a print template from the hospital settings.</summary>
        ''' <param name="unused">Not used here.</param>
        Public Sub HospitalInformation(ByRef text As String, ByVal unused As String)
            Dim settings As HospitalSettingsDto = New SettingsBLL().GetHospitalSettings()
            text = text.Replace("[HospitalName]", settings.HospitalName).Replace("[HospitalAddress]", settings.Address) _
                .Replace("[HospitalPhone]", settings.Phone).Replace("[HospitalEmail]", settings.Email)
        End Sub

    End Class

End Namespace
