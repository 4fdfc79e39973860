Imports Microsoft.Toolkit.Uwp.Notifications

''' <summary>
''' Shows one chat notification, either as a system toast or as a small borderless popup in the
''' lower right corner of the primary screen.
''' </summary>
Public Class MentionForm

    ''' <summary>
    ''' Win32 AnimateWindow shows a window with a slide or other effect over the given number of
    ''' milliseconds.
    ''' </summary>
    Private Declare Function AnimateWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal dwTime As Integer, ByVal dwFlags As Integer) As Boolean

    Private Const AW_VER_POSITIVE As Integer = &H4
    Private Const AW_VER_NEGATIVE As Integer = &H8
    Private Const AW_CENTER As Integer = &H10
    Private Const AW_HIDE As Integer = &H10000
    Private Const AW_SLIDE As Integer = &H40000
    ''' <summary>
    ''' All work happens here: win10toast = 1 sends a toast and sets nothing up on the form, and any
    ''' other value builds the popup. type 1 is a mention and type 2 with join or leave is a
    ''' presence notice. Anything else, including type 2 with another message, shows as a generic
    ''' username and message.
    ''' </summary>
    Public Sub New(username As String, message As String, type As Integer, focus As Integer, win10toast As Integer)

        If win10toast = 1 Then
            ' Initialize Windows 10 Toast.
            Dim toast As ToastContentBuilder = New ToastContentBuilder()
            toast.AddArgument("action", "viewConversation")
            toast.AddArgument("target", "Form1")

            If type = 1 Then
                toast.AddText(String.Format("{0} mentioned you :", username))
                toast.AddText(message)
            ElseIf type = 2 AndAlso message = "join" Then
                toast.AddText(String.Format("{0} joined the GIC", username))
            ElseIf type = 2 AndAlso message = "leave" Then
                toast.AddText(String.Format("{0} left the GIC", username))
            Else
                toast.AddText(String.Format("{0} :", username))
                toast.AddText(message)
            End If

            toast.Show()
        Else
            ' Set the form style
            Me.FormBorderStyle = FormBorderStyle.None
            Me.Size = New Size(300, 100)
            Me.StartPosition = FormStartPosition.Manual
            Me.Icon = Form1.Icon
            ' Uses the 300x100 size set above: with a working area right edge of 1920 and bottom
            ' of 1040, the popup sits at (1620, 940).
            Me.Location = New Point(Screen.PrimaryScreen.WorkingArea.Right - Me.Width, Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height)
            ' Stays above other windows only when focus is 1.
            Me.TopMost = focus = 1

            ' Create a label to display the username and message
            Dim label As New Label()
            If type = 1 Then
                label.Text = String.Format("{0} mentioned you :" & Environment.NewLine & "{1}", username, message)
            ElseIf type = 2 AndAlso message = "join" Then
                label.Text = String.Format("{0} joined the GIC", username)
            ElseIf type = 2 AndAlso message = "leave" Then
                label.Text = String.Format("{0} left the GIC", username)
            Else
                label.Text = String.Format("{0} :" & Environment.NewLine & "{1}", username, message)
            End If
            label.Dock = DockStyle.Fill
            label.TextAlign = ContentAlignment.MiddleCenter
            ' The colour follows the same branching as the text, so a new kind of notification
            ' needs a case in both chains.
            If type = 1 Then
                label.BackColor = Color.LightYellow
            ElseIf type = 2 AndAlso message = "join" Then
                label.BackColor = Color.LightGreen
            ElseIf type = 2 AndAlso message = "leave" Then
                label.BackColor = Color.LightCoral
            Else
                label.BackColor = Color.LightBlue
            End If
            label.BorderStyle = BorderStyle.None
            ' The label is docked to fill, so its colour covers the whole popup. The slide
            ' animation that follows runs from bottom to top over 100 ms.
            Me.Controls.Add(label)


            ' Add animation to the form
            AnimateWindow(Me.Handle, 100, AW_SLIDE Or AW_VER_NEGATIVE)
        End If
    End Sub
End Class
