' Stand-in for the program's sign-in, which is not part of this code (served as ~/Login.aspx).
' It asks for the user code, the store code and the head office code, keeps them in the session
' where the store pages read them (UserCode, StoreCounter, HoCode) and returns to the page that
' sent the user here. It checks no password.
Imports System.Web
Imports System.Web.SessionState

Public Class LoginStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim returnUrl As String = If(context.Request.QueryString("ReturnUrl"), "")
        If Not returnUrl.StartsWith("/") Then
            returnUrl = "~/PharmacyStore/StoreStockAdjustment.aspx"
        End If
        If context.Request.HttpMethod = "POST" Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("StoreCounter") = context.Request.Form("StoreCode")
            context.Session("HoCode") = context.Request.Form("HoCode")
            context.Response.Redirect(returnUrl, False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><h3>Sign in (stand-in)</h3>" &
            "<form method=""post"" action=""Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(returnUrl) & """>" &
            "<p>User code <input name=""UserCode"" /></p><p>Store code <input name=""StoreCode"" /></p><p>Head office code <input name=""HoCode"" /></p>" &
            "<p><input type=""submit"" value=""Sign in"" /></p></form></body></html>")
    End Sub

End Class
