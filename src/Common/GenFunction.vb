Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' The web project's general helpers: the log file, dates, settings, tokens, mail, SMS,
''' client scripts and the session check.
''' </summary>
Public Class GenFunction

    ''' <summary>Appends the message and the exception's details to the site's log file, ~/App_Data/ErrorLog.txt.</summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal module1 As String, ByVal module2 As String)
        Dim logFile As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "ErrorLog.txt")
        File.AppendAllText(logFile, DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & vbLf &
                           If(ex Is Nothing, "", ex.ToString & vbLf))
    End Sub

    ''' <summary>The date as text in the given format, or "" for a null value.</summary>
    Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Reads text written in the given format into value; False when it is no such date.</summary>
    Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
        Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
    End Function

    ''' <summary>The appSettings value of the key in web.config.</summary>
    Public Function GetConfiguration(ByVal key As String) As String
        Return ConfigurationManager.AppSettings(key)
    End Function

    ''' <summary>The text's UTF-8 bytes in base64url (no padding).</summary>
    Public Function GetBase64Url(ByVal text As String) As String
        Return ToBase64Url(Encoding.UTF8.GetBytes(text))
    End Function

    ''' <summary>A JSON Web Token of the payload signed with the secret (HS256).</summary>
    Public Function CreateJWT(ByVal payload As String, ByVal secret As String) As String
        Dim unsigned As String = GetBase64Url("{""alg"":""HS256"",""typ"":""JWT""}") & "." & GetBase64Url(payload)
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes(secret))
            Return unsigned & "." & ToBase64Url(hmac.ComputeHash(Encoding.ASCII.GetBytes(unsigned)))
        End Using
    End Function

    Private Function ToBase64Url(ByVal bytes As Byte()) As String
        Return Convert.ToBase64String(bytes).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    ''' <summary>Sends an HTML mail through the mail settings of web.config; False when it could not be sent.</summary>
    Public Function SendMail(ByVal mailTo As String, ByVal subject As String, ByVal htmlBody As String, ByVal cc As String, ByVal attachment As String) As Boolean
        Try
            Using mail As New MailMessage()
                mail.To.Add(mailTo)
                mail.Subject = subject
                mail.Body = htmlBody
                mail.IsBodyHtml = True
                Using client As New SmtpClient()
                    ' Mono's SmtpClient takes only the network settings from mailSettings: the delivery method and pickup directory are set here.
                    Dim smtp As Net.Configuration.SmtpSection = ConfigurationManager.GetSection("system.net/mailSettings/smtp")
                    client.DeliveryMethod = smtp.DeliveryMethod
                    client.PickupDirectoryLocation = smtp.SpecifiedPickupDirectory.PickupDirectoryLocation
                    client.Send(mail)
                End Using
            End Using
            Return True
        Catch ex As Exception
            AddToLogFile("Method : SendMail , Exception: " & ex.Message, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>Queues the message in the database's outgoing SMS table, from which the SMS gateway sends it.</summary>
    Public Function SendSMS(ByVal sms As SmsDto) As Boolean
        Return Cylaza.Mediware.CAS.Domain.DataAccess.Execute("INSERT INTO sms_outbox (mobileno, message, messagetype, mh_code, module_code) VALUES (@p0, @p1, @p2, @p3, @p4)",
                                                             sms.MobileNo, sms.Message, sms.MessageType, sms.MultiHospitalCode, sms.ModuleCode) > 0
    End Function

    ''' <summary>Registers the script on the page, inside $(document).ready when addScriptTag is True.</summary>
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTag As Boolean)
        If addScriptTag Then
            script = "$(document).ready(function() {   " & script & "});"
        End If
        ScriptManager.RegisterClientScriptBlock(page, page.GetType, Guid.NewGuid.ToString, script, True)
    End Sub

    ''' <summary>Sends a user who is not signed in to the sign-in page, which returns here afterwards.</summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If String.IsNullOrEmpty(CStr(context.Session("UserCode"))) Then
            context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
        End If
    End Sub

End Class
