Imports System.Web.UI

Namespace ASP
    ''' <summary>
    ''' The user control ~/UIComponents/Alerts.ascx that pages place in their form: the user's
    ''' alerts and chat for the current module, and the keep-alive of the session. The
    ''' consultation page turns all three off, so it renders nothing there.
    ''' </summary>
    Public Class uicomponents_alerts_ascx
        Inherits UserControl

        Public Property KeepAlive As Boolean
        Public Property DisableAlerts As Boolean
        Public Property CurrentModule As String
        Public Property DisableChat As Boolean
    End Class
End Namespace
