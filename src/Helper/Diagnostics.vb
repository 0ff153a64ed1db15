Namespace MinoLix.Web.Helper.Diagnostics

    Public Module DiagnosticsHelper

        ''' <summary>
        ''' Writes a method's debug information to the ASP.NET trace, under the class's name.
        ''' </summary>
        Public Sub AddTraceInfo(ByVal className As String, ByVal methodName As String, ByVal debugInfo As String)
            HttpContext.Current.Trace.Write(className, methodName & ": " & debugInfo)
        End Sub

    End Module

End Namespace
