Imports System.IO

Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ''' <summary>
        ''' Appends one entry (time, message, the two details, the exception) to ErrorLog.txt in the
        ''' site's folder, so that a failure can be found afterwards.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal detail1 As String, ByVal detail2 As String)
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ErrorLog.txt"),
                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & " " & detail1 & " " & detail2 & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
        End Sub
    End Class
End Namespace
