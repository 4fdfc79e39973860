' Stand-in for IWshRuntimeLibrary (Windows Script Host's COM shell, which makes .lnk shortcuts).
' There is no COM here: Save writes a plain file at the shortcut's path holding its target.
Imports System.IO

Namespace IWshRuntimeLibrary
    Public Class WshShell
        Public Function CreateShortcut(pathLink As String) As Object
            Return New IWshShortcut(pathLink)
        End Function
    End Class

    Public Class IWshShortcut
        Private ReadOnly fullName As String
        Public Property TargetPath As String
        Public Property WindowStyle As Integer

        Public Sub New(pathLink As String)
            fullName = pathLink
        End Sub

        Public Sub Save()
            File.WriteAllText(fullName, TargetPath)
        End Sub
    End Class
End Namespace
