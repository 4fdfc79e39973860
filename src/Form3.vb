Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.IO
Imports System.Net.Security

''' <summary>
''' Lets the user pick a background skin from the PNG images in gic_desktop\skins under the roaming
''' application data folder, writes the choice to skin.txt beside that folder and restarts the
''' application.
''' </summary>
Public Class Form3

    ''' <summary>
    ''' Gives both buttons a flat, borderless, transparent look and wires the shared hover handlers,
    ''' then fills the list so it is ready when the form appears.
    ''' </summary>
    Private Sub Form3_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set the FlatStyle and remove the border
        For Each btn As Button In {Button1, Button2}
            btn.FlatStyle = FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.FlatAppearance.MouseDownBackColor = Color.Transparent
            btn.FlatAppearance.MouseOverBackColor = Color.Transparent
            btn.BackColor = Color.Transparent


            ' Handle MouseEnter and MouseLeave to change the background color
            AddHandler btn.MouseEnter, AddressOf Button_MouseEnter
            AddHandler btn.MouseLeave, AddressOf Button_MouseLeave
        Next
        LoadSkins()
    End Sub

    ''' <summary>
    ''' On hover the button switches to the standard style so its border shows; MouseLeave undoes
    ''' this.
    ''' </summary>
    Private Sub Button_MouseEnter(sender As Object, e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.FlatStyle = FlatStyle.Standard
        btn.FlatAppearance.BorderSize = 1 ' Show border
    End Sub

    ''' <summary>
    ''' Restores exactly the flat, borderless, transparent settings from Form3_Load, so the two
    ''' places must be kept in step.
    ''' </summary>
    Private Sub Button_MouseLeave(sender As Object, e As EventArgs)
        Dim btn As Button = CType(sender, Button)
        btn.FlatStyle = FlatStyle.Flat
        btn.FlatAppearance.BorderSize = 0 ' Hide border
        btn.FlatAppearance.MouseDownBackColor = Color.Transparent
        btn.FlatAppearance.MouseOverBackColor = Color.Transparent
        btn.BackColor = Color.Transparent
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        LoadSkins()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SaveSelectedSkin()
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch on each call, so Refresh also picks up added or removed
    ''' files; Default is always the first entry, and problems with single files are gathered and
    ''' shown together in one warning.
    ''' </summary>
    Private Sub LoadSkins()
        Dim skinsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop", "skins")
        Dim errors As New List(Of String)

        ' Check if the directory exists
        If Not Directory.Exists(skinsFolder) Then
            ' Create the directory if it doesn't exist
            Directory.CreateDirectory(skinsFolder)
        End If

        ListBox1.Items.Clear()
        ListBox1.Items.Add("Default")

        ' Populate ListBox1 with PNG files
        If Directory.Exists(skinsFolder) Then
            For Each skinFile In Directory.GetFiles(skinsFolder, "*.png")
                Try
                    ' Using disposes the image so the file is not left locked; a file that cannot
                    ' be read as an image adds its exception message to the errors and the loop
                    ' carries on.
                    Using img As Image = Image.FromFile(skinFile)
                        ' Only exactly 1080x608 is accepted, so a 1920x1080 PNG, for example, is
                        ' reported as an error rather than offered.
                        If img.Width = 1080 AndAlso img.Height = 608 Then
                            ListBox1.Items.Add(Path.GetFileName(skinFile))
                        Else
                            errors.Add($"{Path.GetFileName(skinFile)} - Skin is not 1080x608")
                        End If
                    End Using
                Catch ex As Exception
                    errors.Add($"{Path.GetFileName(skinFile)} - {ex.Message}")
                End Try
            Next

            ' Display errors if any
            If errors.Any() Then
                MessageBox.Show("There were some errors loading these skins:" & Environment.NewLine & String.Join(Environment.NewLine, errors), "Errors", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show($"The folder '{skinsFolder}' does not exist.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    Private Sub SaveSelectedSkin()
        ' With nothing selected, the choice falls back to Default.
        Dim selectedSkin As String = If(ListBox1.SelectedItem?.ToString(), "Default")
        Dim skinFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\skin.txt")

        ' Check if the file exists
        If Not File.Exists(skinFilePath) Then
            ' Create the file if it doesn't exist
            File.Create(skinFilePath).Dispose()
        End If

        ' Save the selected skin to the file
        If selectedSkin = "Default" Then
            ' Default is stored as the word default, and any other choice as a full path: choosing
            ' forest.png writes the roaming application data folder followed by
            ' gic_desktop, skins and forest.png, joined by the system's separator.
            File.WriteAllText(skinFilePath, "default")
        Else
            File.WriteAllText(skinFilePath, Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop", "skins", selectedSkin))
        End If

        ' MessageBox.Show blocks, so the restart happens only after the user closes this dialog.
        MessageBox.Show("Skin saved successfully!", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Restart the application
        Application.Restart()
    End Sub
End Class
