Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' Stand-in for the hospital's sign-in, which is outside this project: /SignIn.ashx?doCode=D001 puts
''' the doctor code into Session("doCode") as sign-in would and opens the screen; without a code it
''' asks for one. It checks no password.
''' </summary>
Public Class SignInStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If String.IsNullOrEmpty(context.Request("doCode")) Then
            context.Response.Write("<form>Doctor code: <input name=""doCode"" /> <input type=""submit"" value=""Sign in"" /></form>")
        Else
            context.Session("doCode") = context.Request("doCode")
            context.Response.Redirect("EMR/OpVissitSumTemplate.aspx")
        End If
    End Sub
End Class
