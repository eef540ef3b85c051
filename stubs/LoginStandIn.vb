' STAND-IN: the hospital system's sign-in page (~/Login.aspx) is not part of this project. This
' handler stands in for it so that the consultation page can be opened: it signs in whoever names
' HoCode, UserCode, UserName and DoCode in its query, and checks no password.
Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' Login.aspx?HoCode=..&amp;UserCode=..&amp;UserName=..&amp;DoCode=..&amp;ReturnUrl=..: puts those into the
''' session (UsCode the same as UserCode) and returns to ReturnUrl; without a UserCode it shows a
''' form that asks for them.
''' </summary>
Public Class LoginStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim request As HttpRequest = context.Request
        If String.IsNullOrEmpty(request("UserCode")) Then
            context.Response.ContentType = "text/html"
            context.Response.Write("<html><body><form method='get'>Sign-in stand-in<br/>" &
                                   "HoCode <input name='HoCode'/> UserCode <input name='UserCode'/> UserName <input name='UserName'/> DoCode <input name='DoCode'/>" &
                                   "<input type='hidden' name='ReturnUrl' value='" & HttpUtility.HtmlAttributeEncode(request("ReturnUrl")) & "'/>" &
                                   "<input type='submit' value='Sign in'/></form></body></html>")
            Return
        End If
        For Each key As String In {"HoCode", "UserCode", "UserName", "DoCode"}
            context.Session(key) = request(key)
        Next
        context.Session("UsCode") = request("UserCode")
        context.Response.Redirect(If(request("ReturnUrl"), "~/"), False)
    End Sub

End Class
