Imports System.Configuration
Imports System.IO
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Core

    ' Shared helpers of the screens: scripts sent to the browser and the error log.
    Public Class GenFunction

        ' bStartup True: the script runs once the page's elements stand (show/hide);
        ' False: it is sent as a script block, as the page's ShowMessage does.
        Public Sub RunScript(ByVal page As Page, ByVal sScript As String, ByVal bStartup As Boolean)
            Dim sKey As String = Guid.NewGuid().ToString("N")
            If bStartup Then
                ScriptManager.RegisterStartupScript(page, page.GetType, sKey, sScript, True)
            Else
                ScriptManager.RegisterClientScriptBlock(page, page.GetType, sKey, sScript, True)
            End If
        End Sub

        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sModule As String, ByVal sUser As String)
            Dim sPath As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("LogFile"))
            SyncLock GetType(GenFunction)
                File.AppendAllText(sPath, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sMessage & " | " & Convert.ToString(ex) & " | " & sModule & " | " & sUser & Environment.NewLine)
            End SyncLock
        End Sub

    End Class

End Namespace
