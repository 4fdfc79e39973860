Imports System.IO
Imports System.Net.Http

Public Class Form2
    ''' <summary>
    ''' API key posted with every upload and download; SetApiKey must be called before either button
    ''' is used, because nothing else in this form assigns it.
    ''' </summary>
    Dim apiKey As String
    Public Sub SetApiKey(ByVal apiKey As String)
        Me.apiKey = apiKey
    End Sub

    ''' <summary>
    ''' Copies the icon from the Form1 default instance, fills the box from the saved list, then
    ''' gives all four buttons the same flat, borderless look and hooks the shared hover handlers.
    ''' </summary>
    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = Form1.Icon
        UpdateRichTextBoxFromFile()

        For Each btn As Button In {Button1, Button2, Button3, Button4}    ' Set custom behavior for button on mouse enter/leave
            btn.FlatStyle = FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.FlatAppearance.MouseDownBackColor = Color.Transparent
            btn.FlatAppearance.MouseOverBackColor = Color.Transparent
            btn.BackColor = Color.Transparent
            AddHandler btn.MouseEnter, AddressOf Button_MouseEnter
            AddHandler btn.MouseLeave, AddressOf Button_MouseLeave
        Next
    End Sub

    ''' <summary>
    ''' The hover effect is only a style switch: Popup with a 1-pixel border while the pointer is
    ''' over the button.
    ''' </summary>
    Private Sub Button_MouseEnter(sender As Object, e As EventArgs) ' Change the button border/color on mouse enter
        Dim btn As Button = DirectCast(sender, Button)
        btn.FlatStyle = FlatStyle.Popup
        btn.FlatAppearance.BorderSize = 1
    End Sub

    ''' <summary>
    ''' Restores exactly the settings Form2_Load applied, so after the pointer leaves, a button
    ''' looks the same as it did when the form opened.
    ''' </summary>
    Private Sub Button_MouseLeave(sender As Object, e As EventArgs) ' Change the button border/color on mouse leave
        Dim btn As Button = DirectCast(sender, Button)
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0
        btn.FlatAppearance.MouseDownBackColor = Color.Transparent
        btn.FlatAppearance.MouseOverBackColor = Color.Transparent
        btn.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' Every method here rebuilds this same path under the user's ApplicationData folder, so the
    ''' file name must stay identical in all of them. A missing file clears the box instead of
    ''' failing.
    ''' </summary>
    Private Sub UpdateRichTextBoxFromFile()
        Dim filePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")
        If File.Exists(filePath) Then
            Dim lines As String() = File.ReadAllLines(filePath)
            RichTextBox1.Lines = lines
        Else
            RichTextBox1.Clear()
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click ' Add friend button
        ' InputBox returns an empty string when the user cancels, so cancelling fails the length
        ' check below and shows the error.
        Dim signature As String = InputBox("Please, put a signature in the field below (max 4 characters)", "Add a friend")

        If signature.Length <> 4 Then
            MsgBox("Error: The signature you entered must do 4 characters.", MsgBoxStyle.Exclamation, "Add a friend")
            Return
        End If

        If signature <> "" Then
            Dim username As String = InputBox("Please, put a username in the field below (optional)", "Add a friend")
            If username <> "" Then
                ' A saved line is either the bare signature or the signature and username joined
                ' by " | ". For example, "AB12" plus "Bob" becomes "AB12 | Bob", which is the
                ' shape the remove handler matches.
                signature += " | " & username
            End If

            Dim filePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")

            ' File.Create returns an open stream, which is closed at once so the StreamWriter
            ' below can open the file.
            If Not File.Exists(filePath) Then File.Create(filePath).Close() ' Create the file if it doesn't exist

            ' The True argument appends, so each friend adds one line at the end and earlier
            ' entries are kept.
            Using writer As New StreamWriter(filePath, True) ' Write the signature and username to the file
                writer.WriteLine(signature)
            End Using

            ' Rereads the file rather than appending to the box, so the display always matches
            ' what is on disk.
            UpdateRichTextBoxFromFile() 'Update GUI

        End If
    End Sub

    ''' <summary>
    ''' If the file does not exist, this does nothing and shows no message.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click ' Remove friend button
        Dim targetSignature As String = InputBox("Please, put a signature in the field below", "Remove a friend")

        Dim filePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")

        If File.Exists(filePath) Then
            Dim lines As List(Of String) = File.ReadAllLines(filePath).ToList()
            Dim elementRemoved As Boolean = False

            For i As Integer = 0 To lines.Count - 1 ' Loop through each line in the file
                ' A line matches on the exact signature or on the signature followed by " | ".
                ' Target "AB12" matches "AB12" and "AB12 | Bob" but not "AB123". Exit For stops
                ' after the first match, so duplicates need one removal each, and no index past
                ' the removed line is read.
                If lines(i).StartsWith(targetSignature & " | ") OrElse lines(i) = targetSignature Then
                    lines.RemoveAt(i)
                    elementRemoved = True
                    Exit For
                End If
            Next

            ' The whole file is rewritten only when a line was removed.
            If elementRemoved Then ' Write the updated lines back to the file if the element was found and removed
                File.WriteAllLines(filePath, lines)
            Else
                MsgBox("Error: The signature you entered could not be found.", MsgBoxStyle.Exclamation, "Remove a friend")
            End If

            UpdateRichTextBoxFromFile() ' Update the RichTextBox with the updated lines
        End If
    End Sub

    ''' <summary>
    ''' Uploads the raw file text, newlines included, as the friendList form field. A missing or
    ''' empty file stops here before any request is made.
    ''' </summary>
    Private Async Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim filePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")
        Dim friendList As String

        If Not File.Exists(filePath) Then
            MessageBox.Show("No friend list found")
            Return
        Else
            friendList = File.ReadAllText(filePath)
            If String.IsNullOrEmpty(friendList) Then
                MessageBox.Show("Friend list is empty")
                Return
            End If
        End If

        Try
            Using client As New HttpClient()
                Dim content As New Dictionary(Of String, String)
                content.Add("apiKey", apiKey)
                content.Add("friendList", friendList)

                Dim encodedContent As New FormUrlEncodedContent(content)

                Dim response As HttpResponseMessage = Await client.PostAsync(ChatServer("https://chat-server.example") & "/friends/send.php", encodedContent)
                Dim responseString As String = Await response.Content.ReadAsStringAsync()
                ' The server can report a bad key or a malformed list in the body of a successful
                ' response, so the body text is checked before success is shown.
                If response.IsSuccessStatusCode Then
                    If responseString.Contains("Incorrect apikey") Or responseString.Contains("Invalid friend list format") Then
                        MessageBox.Show(responseString)
                    Else
                        MessageBox.Show("Friend list sent to GIC servers successfully!")
                    End If
                Else
                    MessageBox.Show("An error occurred: " & responseString)
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub

    Private Async Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Using client As New HttpClient()
                Dim content As New Dictionary(Of String, String)
                content.Add("apiKey", apiKey)

                Dim encodedContent As New FormUrlEncodedContent(content)

                ' Only the API key is sent; the response body is the stored list itself.
                Dim response As HttpResponseMessage = Await client.PostAsync(ChatServer("https://chat-server.example") & "/friends/pull.php", encodedContent)
                Dim responseString As String = Await response.Content.ReadAsStringAsync()
                If response.IsSuccessStatusCode Then
                    ' These two messages arrive with a success status and must not be written to
                    ' disk as if they were a friend list.
                    If responseString.Contains("Incorrect apikey") Or responseString.Contains("Friend list is empty") Then
                        MessageBox.Show(responseString)
                    Else
                        Dim filePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")
                        ' Replaces the local file entirely with the server's copy, dropping any
                        ' friends that exist only locally. The box is set from the same string, so
                        ' it is not reread.
                        File.WriteAllText(filePath, responseString)
                        Me.RichTextBox1.Text = responseString
                        MessageBox.Show("Friend list retrieved from GIC servers successfully!")
                    End If
                Else
                    MessageBox.Show("An error occurred: " & responseString)
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show("An error occurred: " & ex.Message)
        End Try
    End Sub
End Class
