Imports System.Threading

''' <summary>Runs each test the way the program runs: a Windows Forms context on the test's thread,
''' its own application data folder, and bounded waits that pump the message loop.</summary>
Public MustInherit Class FormTest
    Implements IDisposable

    Protected ReadOnly AppData As String = Path.Combine(Path.GetTempPath(), "gic-test-" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(AppData)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", AppData)
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
    End Sub

    Protected ReadOnly Property GicFolder As String
        Get
            Return Path.Combine(AppData, "gic_desktop")
        End Get
    End Property

    ''' <summary>The program's own Form1 instance (My.Forms), shown so that Form1_Load runs.</summary>
    Protected Function OpenForm1() As Form1
        Dim form = Gmod_Inter_Chat_Web.My.MyProject.Forms.Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Pumps the message loop until the condition holds; False after the timeout.</summary>
    Protected Shared Function WaitUntil(condition As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim deadline = DateTime.UtcNow.AddSeconds(seconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Thread.Sleep(20)
        Loop While DateTime.UtcNow < deadline
        Return False
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
            form.Dispose()
        Next
        Application.DoEvents()
        Directory.Delete(AppData, True)
    End Sub
End Class
