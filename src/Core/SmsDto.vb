Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>A text message waiting to be sent.</summary>
    Public Class SmsDto
        ''' <summary>
        ''' GenFunction.SendSMS writes these five values as one sms_outbox row, into mobileno,
        ''' message, messagetype, mh_code and module_code.
        ''' </summary>
        Public Property Message As String = ""
        Public Property MobileNo As String = ""
        Public Property MessageType As String = ""
        Public Property MultiHospitalCode As String = ""
        Public Property ModuleCode As String = ""
    End Class
End Namespace
