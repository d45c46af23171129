Namespace Cylaza.Sysatro.CAS.Core
    Partial Public Class GenFunction
        ''<summary>
        '': Registers a client script block on the page; with addScriptTag it runs once the document is ready.
        ''</summary>
        Public Sub RunScript(ByVal objPage As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
            If addScriptTag Then
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ScriptManager.RegisterClientScriptBlock(objPage, objPage.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") + CStr(Rnd(1500)), Script, True)
        End Sub

        ''<summary>
        '': Appends a dated entry with the message and the exception to the log file that Web.config names.
        ''</summary>
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sUser As String, ByVal sScreen As String)
            File.AppendAllText(HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile")),
                               DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sMessage & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub
    End Class
End Namespace
