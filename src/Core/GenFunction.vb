Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Core

    Public Class GenFunction

        ' A request with no signed-in user goes to the sign-in page, which returns to the page
        ' first asked for.
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        ' Appends the failure to App_Data/ErrorLog.txt under the site root.
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sModule As String, ByVal sUserCode As String)
            Dim sFolder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
            Directory.CreateDirectory(sFolder)
            File.AppendAllText(Path.Combine(sFolder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sModule & " " & sUserCode & " " & sMessage & vbCrLf & ex.ToString() & vbCrLf)
        End Sub

        ' Registers the script to run on the page once the postback, full or asynchronous, has
        ' loaded. With bRegisterOnce a script already registered in this request is not repeated.
        Public Sub RunScript(ByVal page As Page, ByVal sScript As String, ByVal bRegisterOnce As Boolean)
            Dim sKey As String = If(bRegisterOnce, sScript, Guid.NewGuid().ToString())
            ScriptManager.RegisterStartupScript(page, page.GetType(), sKey, sScript, True)
        End Sub

    End Class

End Namespace
