' Stand-in for the logging of the library Vista.Common: each message is written to standard
' error with the application name in front.
Namespace Common

    Public Class Config

        Public Shared Sub LogMessage(ByVal ApplicationName As String, ByVal Message As String, ByVal Details As Object)
            Console.Error.WriteLine(ApplicationName & ": " & Message)
        End Sub

    End Class

End Namespace
