' Stand-in for Microsoft.Toolkit.Uwp.Notifications.ToastContentBuilder (Windows toast notifications).
' The real package needs the Windows SDK contracts and the Windows notification centre, which are not
' here: Show writes the toast's text lines to standard output instead.
Imports System

Namespace Microsoft.Toolkit.Uwp.Notifications
    Public Class ToastContentBuilder
        Private ReadOnly lines As New Collections.Generic.List(Of String)

        Public Function AddArgument(key As String, value As String) As ToastContentBuilder
            Return Me
        End Function

        Public Function AddText(text As String) As ToastContentBuilder
            lines.Add(text)
            Return Me
        End Function

        Public Sub Show()
            Console.WriteLine("[toast] " & String.Join(Environment.NewLine & "[toast] ", lines))
        End Sub
    End Class
End Namespace
