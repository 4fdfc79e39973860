Imports System.Drawing.Text
Imports System.Media
Imports System.Text
Imports System.Security.Cryptography
Imports System.Net.Http
Imports Newtonsoft.Json.Linq
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Net
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Toolkit.Uwp.Notifications

Public Class Form1
    Private Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal uFlags As UInteger) As Boolean
    Private Declare Function GetForegroundWindow Lib "user32.dll" () As IntPtr

    Private Shared ReadOnly HWND_TOPMOST As New IntPtr(-1)
    Private Shared ReadOnly HWND_NOTOPMOST As New IntPtr(-2)
    Private Shared ReadOnly HWND_BOTTOM As New IntPtr(1)

    Private Shared ReadOnly SWP_NOSIZE As UInteger = &H1
    Private Shared ReadOnly SWP_NOMOVE As UInteger = &H2
    Private Shared ReadOnly SWP_NOACTIVATE As UInteger = &H10
    Private Shared ReadOnly SWP_SHOWWINDOW As UInteger = &H40
    Dim mentionedMessageIds As New List(Of Integer)
    Private WithEvents pingTimer As New Timer()
    Private WithEvents fetchTimer As New Timer()
    Private WithEvents typingTimer As New Timer()
    Private httpClient As New HttpClient()
    Dim apiKey As String = ""
    Dim steamid As String = ""
    Dim _username As String = ""
    Dim _signature As String = ""
    Private Function ComputeSha256Hash(rawData As String) As String
        Using sha256Hash As SHA256 = SHA256.Create()
            Dim bytes As Byte() = sha256Hash.ComputeHash(Encoding.UTF8.GetBytes(rawData))
            Dim hash As String = BitConverter.ToString(bytes).Replace("-", "").ToLower()
            Return hash
        End Using
    End Function
    Dim inChatValue As String
    Const ExpectedHash As String = "40ef06e2abe96529699d2bf1289437f5eb26e08853cf98be7a147794ebed4611"
    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged
        inChatValue = "1"
        typingTimer.Stop()
        typingTimer.Start()
        ' Vérifiez chaque caractère ajouté
        Dim actualHash As String = ComputeSha256Hash(TextBox2.Text)


        If actualHash = ExpectedHash Then

            Dim aboutForm As New Form With {
                .Icon = Me.Icon,
                .FormBorderStyle = FormBorderStyle.FixedDialog,
                .MaximizeBox = False,
                .MinimizeBox = False,
                .StartPosition = FormStartPosition.CenterScreen
            }

            ' Chargez l'image à partir des ressources
            Dim cubeImage As Image = My.Resources.cube

            ' Créez une PictureBox et affectez-lui l'image
            Dim cubePictureBox As New PictureBox With {
                .Image = cubeImage,
                .SizeMode = PictureBoxSizeMode.AutoSize,
                .Dock = DockStyle.Top
            }

            ' Créez un Label pour le texte
            Dim creditsLabel As New Label With {
                .Text = "Gmod Inter Chat - Made by EVNEVIK" & Environment.NewLine & "Bringing people together since 2023" & Environment.NewLine & """Thanks for using my service!""",
                .TextAlign = ContentAlignment.MiddleCenter,
                .Dock = DockStyle.Bottom,
                .AutoSize = True
            }

            ' Ajoutez la PictureBox et le Label au formulaire
            aboutForm.Controls.Add(cubePictureBox)
            aboutForm.Controls.Add(creditsLabel)

            ' Ajustez la taille du formulaire en fonction de la taille de l'image et du texte
            aboutForm.ClientSize = New Size(cubePictureBox.Width - 50, cubePictureBox.Height + creditsLabel.PreferredSize.Height)

            ' Affichez le formulaire
            Dim musicPlayer As New SoundPlayer(My.Resources.music)
            musicPlayer.PlayLooping()
            AddHandler aboutForm.FormClosed, Sub(sender2, e2) musicPlayer.Stop()

            aboutForm.Show()
            TextBox2.Text = String.Empty

        End If
    End Sub

    Private Sub typingTimer_Tick(sender As Object, e As EventArgs) Handles typingTimer.Tick
        inChatValue = "0"
    End Sub
    Private Function ReplaceSpecialChars(input As String) As String
        ' Liste des caractères spéciaux à remplacer
        input = input.Replace("&lt;", "<")
        input = input.Replace("&gt;", ">")
        input = input.Replace("&amp;", "&")
        input = input.Replace("&quot;", """")
        input = input.Replace("&#039;", "'")
        Return input
    End Function

    Private Sub AppendColoredText(box As RichTextBox, text As String, color As Color)
        box.SelectionStart = box.TextLength
        box.SelectionLength = 0

        box.SelectionColor = color
        box.AppendText(text)
        box.SelectionColor = box.ForeColor
    End Sub
    Private Sub AppendColoredText(box As RichTextBox, text As String, color As Color, style As FontStyle)
        box.SelectionStart = box.TextLength
        box.SelectionLength = 0

        box.SelectionColor = color
        box.SelectionFont = New Font(box.Font, style)

        box.AppendText(text)
        box.SelectionColor = box.ForeColor
        box.SelectionFont = New Font(box.Font, FontStyle.Regular)
    End Sub

    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Effectue l'opération souhaitée lorsque la touche "Enter" est enfoncée
            SendChatMessage()
        End If
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        SendChatMessage()
    End Sub
    Private Sub Button_MouseEnter(sender As Object, e As EventArgs)
        ' Modifier l'apparence du bouton lorsque la souris le survole
        Dim btn As Button = DirectCast(sender, Button)
        btn.FlatStyle = FlatStyle.Standard ' Changer le style du bouton
        btn.FlatAppearance.BorderSize = 1 ' Ajouter une bordure au bouton
    End Sub

    Private Sub Button_MouseLeave(sender As Object, e As EventArgs)
        ' Restaurer l'apparence du bouton lorsque la souris le quitte
        Dim btn As Button = DirectCast(sender, Button)
        btn.FlatStyle = FlatStyle.Flat ' Changer le style du bouton à Flat
        btn.FlatAppearance.BorderSize = 0 ' Supprimer la bordure du bouton
        btn.FlatAppearance.MouseDownBackColor = Color.Transparent ' Définir la couleur de fond du bouton lorsqu'il est enfoncé
        btn.FlatAppearance.MouseOverBackColor = Color.Transparent ' Définir la couleur de fond du bouton lorsqu'il est survolé
        btn.BackColor = Color.Transparent ' Définir la couleur de fond du bouton
    End Sub
    Private Function AcceptValidCertificates(sender As Object, certification As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function
    Private backgroundForm As Form ' Déclarez le formulaire en dehors des méthodes
    Private isDragging As Boolean = False
    Private dragStartPoint As Point
    Private Sub BackgroundForm_MouseClick(sender As Object, e As MouseEventArgs)
        ' Vérifiez si le clic est sur l'image de croix
        Dim imageRectangle = New Rectangle(904, 65, 36, 14)

        ' Vérifiez si le clic est sur l'image de réduction
        Dim minimizeRectangle = New Rectangle(866, 65, 36, 14)
        If imageRectangle.Contains(e.Location) Then
            ' Quitter l'application
            Application.Exit()
        ElseIf minimizeRectangle.Contains(e.Location) Then
            ' Réduire la fenêtre
            Me.WindowState = FormWindowState.Minimized
        End If
    End Sub
    Private Sub UpdateBackgroundFormPosition()
        If backgroundForm IsNot Nothing Then
            Dim newX = Me.Location.X + (Me.Width - backgroundForm.Width) \ 2
            Dim newY = Me.Location.Y + (Me.Height - backgroundForm.Height) \ 2
            backgroundForm.Location = New Point(newX, newY)
            KeepBackgroundBehind()
        End If
    End Sub
    Private Sub KeepBackgroundBehind()
        ' Abaisser la fenêtre 2
        backgroundForm.TopMost = False
        SetWindowPos(backgroundForm.Handle, HWND_BOTTOM, 0, 0, 0, 0, SWP_NOSIZE Or SWP_NOMOVE)

    End Sub
    Private Sub Form1_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        If e.Button = MouseButtons.Left Then
            isDragging = True
            dragStartPoint = e.Location
        End If
    End Sub

    Private Sub Form1_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If isDragging Then
            Dim dx As Integer = e.X - dragStartPoint.X
            Dim dy As Integer = e.Y - dragStartPoint.Y
            Me.Location = New Point(Me.Location.X + dx, Me.Location.Y + dy)
            UpdateBackgroundFormPosition()
        End If
    End Sub

    Private Sub Form1_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        If e.Button = MouseButtons.Left Then
            isDragging = False
        End If
    End Sub
    Private Sub BackgroundForm_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            isDragging = True
            dragStartPoint = e.Location
        End If
    End Sub

    Private Sub BackgroundForm_MouseMove(sender As Object, e As MouseEventArgs)
        If isDragging Then
            ' Déplacez le formulaire en fonction de la position de la souris
            Dim dx As Integer = e.X - dragStartPoint.X
            Dim dy As Integer = e.Y - dragStartPoint.Y
            Me.Location = New Point(Me.Location.X + dx, Me.Location.Y + dy)
            UpdateBackgroundFormPosition()
        End If
    End Sub

    Private Sub BackgroundForm_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            ' Arrêtez le déplacement du formulaire
            isDragging = False
        End If
    End Sub
    Protected Overrides Sub OnMove(e As EventArgs)
        MyBase.OnMove(e)
        UpdateBackgroundFormPosition()
    End Sub
    Private WithEvents mentionForms As New List(Of MentionForm)

    Public Function CheckForNewVersion(currentVersion As String, url As String) As Boolean
        Try
            Using client As New HttpClient()
                Dim response As HttpResponseMessage = client.GetAsync(url).Result

                If response.IsSuccessStatusCode Then
                    Dim latestVersion As String = response.Content.ReadAsStringAsync().Result

                    ' Comparaison des versions composante par composante, de la plus importante à la moins importante
                    Dim currentVersionParts As String() = currentVersion.Split("."c)
                    Dim latestVersionParts As String() = latestVersion.Trim().Split("."c)

                    Dim isNewVersionAvailable As Boolean = False

                    For i As Integer = 0 To Math.Max(currentVersionParts.Length - 1, latestVersionParts.Length - 1)
                        Dim currentVersionPart As Integer = If(i < currentVersionParts.Length, Integer.Parse(currentVersionParts(i)), 0)
                        Dim latestVersionPart As Integer = If(i < latestVersionParts.Length, Integer.Parse(latestVersionParts(i)), 0)

                        If latestVersionPart > currentVersionPart Then
                            ' Une nouvelle version est disponible
                            isNewVersionAvailable = True
                            Exit For
                        ElseIf latestVersionPart < currentVersionPart Then
                            Exit For
                        End If
                    Next

                    If isNewVersionAvailable Then
                        ' Affichez le message de mise à jour et lancez le lien.
                        MsgBox("A new version is available!" & vbNewLine & "You need to download it in order to access the GIC Desktop app!", MsgBoxStyle.ApplicationModal, "Gmod Inter Chat Desktop")
                        Process.Start(New ProcessStartInfo(ChatServer("http://chat-server.example")) With {.UseShellExecute = True})
                        Application.Exit()
                        Return True
                    End If
                Else
                    MsgBox("An error occurred while checking for a new version. Error code: " & CInt(response.StatusCode), MsgBoxStyle.ApplicationModal, "Gmod Inter Chat Desktop")
                End If
            End Using
        Catch ex As Exception
            MsgBox("An error occurred while checking for a new version: " & ex.Message, MsgBoxStyle.ApplicationModal, "Gmod Inter Chat Desktop")
        End Try

        Return False
    End Function
    Private Sub Form1_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Me.WindowState = FormWindowState.Minimized Then
            ' La fenêtre a été réduite, enregistrer l'état et afficher l'icône de la barre d'état système
            Me.Hide() ' Masquer la fenêtre
            trayIcon.Visible = True ' Afficher l'icône de la barre d'état système
        End If
    End Sub

    Private trayIcon As New NotifyIcon()
    Private Sub TrayIcon_Click(sender As Object, e As EventArgs)
        ' L'icône de la barre d'état système a été cliquée, afficher la fenêtre et masquer l'icône
        Me.Show() ' Afficher la fenêtre
        Me.WindowState = FormWindowState.Normal ' Restaurer l'état normal de la fenêtre
        trayIcon.Visible = False ' Masquer l'icône de la barre d'état système
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim settingsFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\settings.txt")

        If File.Exists(settingsFilePath) Then
            Dim settingsContent As String = File.ReadAllText(settingsFilePath)
            Dim updatedContent As New StringBuilder()
            Dim autoLoginFound As Boolean = False

            Using reader As New StringReader(settingsContent)
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    If line.Trim() = "AutoLogin = true" Then
                        updatedContent.AppendLine("AutoLogin = false")
                        autoLoginFound = True
                    Else
                        updatedContent.AppendLine(line)
                    End If
                Loop
            End Using

            If autoLoginFound Then
                ' Écraser le fichier avec le nouveau contenu
                File.WriteAllText(settingsFilePath, updatedContent.ToString())
            End If
        End If
        Application.Restart()

    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        TextBox2.Text = TextBox2.Text + "🙂"
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        TextBox2.Text = TextBox2.Text + "☹" & ChrW(&HFE0F)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        TextBox2.Text = TextBox2.Text + "😁"
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        TextBox2.Text = TextBox2.Text + "😮"
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        TextBox2.Text = TextBox2.Text + "😠"
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        If Not Form2.Visible Then
            Form2.SetApiKey(apiKey)
            Form2.Show()
        Else
            Form2.Close()
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        MsgBox("- To get information on someone, you can type ""?info"" followed by their signature." & vbNewLine &
    "- To set an email to your signature, do ""?setmail"" followed by your email." & vbNewLine &
    "- To send an email to a signature, do ""?mail <signature> <message>""." & vbNewLine &
    "- To talk to the GIC AI, you can do ""?ai"" followed by your message." & vbNewLine &
    "- To get your current IP, you can do ""?ip""." & vbNewLine & vbNewLine &
    "Check the addon's workshop page to see more.", MsgBoxStyle.Information, "Commands list")
    End Sub
    Private Sub CheckBox11_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox11.CheckedChanged
        Dim settingsFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\settings.txt")

        ' Préparez la ligne de texte à écrire ou à modifier
        Dim ttsLine As String = "TTS = " & If(CheckBox11.Checked, "true", "false")

        If File.Exists(settingsFilePath) Then
            ' Préparez le contenu mis à jour
            Dim lines = File.ReadAllLines(settingsFilePath)
            Dim foundTTS = False

            Using writer As New StreamWriter(settingsFilePath)
                For Each line As String In lines
                    If line.Trim().StartsWith("TTS = ") Then
                        ' Remplacer la ligne TTS existante
                        writer.WriteLine(ttsLine)
                        foundTTS = True
                    Else
                        ' Conserver les autres lignes
                        writer.WriteLine(line)
                    End If
                Next

                ' Si la ligne TTS n'a pas été trouvée, l'ajouter
                If Not foundTTS Then
                    writer.WriteLine(ttsLine)
                End If
            End Using
        Else
            ' Créer un nouveau fichier de paramètres si celui-ci n'existe pas
            Using writer As New StreamWriter(settingsFilePath)
                writer.WriteLine(ttsLine)
            End Using
        End If
    End Sub


    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        If Not Form3.Visible Then
            Form3.Show()
        Else
            Form3.Close()
        End If
    End Sub

    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged

    End Sub

    Private Async Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Await APICheck()
    End Sub
    Private Async Function APICheck() As Task
        apiKey = TextBox1.Text

        ' Créez un objet HttpClientHandler pour spécifier la validation du certificat SSL
        Dim handler As New HttpClientHandler()

        ' Réglez ServerCertificateCustomValidationCallback pour valider les certificats
        handler.ServerCertificateCustomValidationCallback = AddressOf AcceptValidCertificates

        ' Définissez le protocole SSL/TLS
        ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

        ' Créez un objet HttpClient avec le handler, en libérant le précédent
        httpClient.Dispose()
        httpClient = New HttpClient(handler)

        ' Créez un FormUrlEncodedContent avec le paramètre "apiKey"
        Dim content As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
            New KeyValuePair(Of String, String)("apiKey", apiKey)
        })

        Try
            ' Effectuez une requête POST et récupérez la réponse
            Dim response As HttpResponseMessage = Await httpClient.PostAsync(ChatServer("http://chat-server.example") & "/api.php", content)

            ' Lire le contenu de la réponse
            Dim responseContent As String = Await response.Content.ReadAsStringAsync()

            ' Analyser le contenu JSON
            Dim json As JObject = JObject.Parse(responseContent)

            ' Vérifier si la réponse contient une erreur
            If json("error") IsNot Nothing Then
                Label1.Text = "Error: " & json("error").ToString()
            Else
                ' Récupérer les valeurs de la réponse JSON
                Label1.Text = "Success!"
                Label2.Text = json("username").ToString()
                steamid = json("steamid").ToString()
                _username = json("username").ToString()
                _signature = json("signature").ToString()


                Dim avatarUrl As String = json("avatar").ToString()

                ' Télécharger l'image avatar et l'afficher dans la PictureBox
                Dim avatarStream As Stream = Await (Await httpClient.GetAsync(avatarUrl)).Content.ReadAsStreamAsync()
                PictureBox1.Image = Image.FromStream(avatarStream)

                ' Afficher le panel caché avec le chatroom
                Panel1.Visible = True

                pingTimer.Interval = 2700
                fetchTimer.Interval = 2700
                typingTimer.Interval = 2000
                pingTimer.Start()
                fetchTimer.Start()
            End If

            ' Écrire les valeurs actuelles des checkboxes dans le fichier settings.txt
            Dim settingsFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\settings.txt")
            If Not File.Exists(settingsFilePath) Then
                ' Créer le dossier s'il n'existe pas
                Directory.CreateDirectory(Path.GetDirectoryName(settingsFilePath))
                ' Créer le fichier settings.txt
                File.Create(settingsFilePath).Dispose()
            End If

            Using writer As New StreamWriter(settingsFilePath)
                writer.WriteLine("AutoLogin = " & If(CheckBox1.Checked, "true", "false"))
                writer.WriteLine("ApiKey = " & TextBox1.Text)
                writer.WriteLine("Autorun = " & If(CheckBox2.Checked, "true", "false"))
                writer.WriteLine("Mentions = " & If(CheckBox3.Checked, "true", "false"))
                writer.WriteLine("NewMessageToast = " & If(CheckBox4.Checked, "true", "false"))
                writer.WriteLine("JoinLeaveMessage = " & If(CheckBox5.Checked, "true", "false"))
                writer.WriteLine("Sounds = " & If(CheckBox6.Checked, "true", "false"))
                writer.WriteLine("PopupFocus = " & If(CheckBox7.Checked, "true", "false"))
                writer.WriteLine("UWPToast = " & If(CheckBox8.Checked, "true", "false"))
                writer.WriteLine("FriendsToast = " & If(CheckBox9.Checked, "true", "false"))
                writer.WriteLine("DisableWhenGmod = " & If(CheckBox10.Checked, "true", "false"))
                writer.WriteLine("TTS = " & If(CheckBox11.Checked, "true", "false"))

            End Using
            MentionEnabled = If(CheckBox3.Checked, 1, 0)
            NewMessageToastEnabled = If(CheckBox4.Checked, 1, 0)
            JoinLeaveMessage = If(CheckBox5.Checked, 1, 0)
            Sounds = If(CheckBox6.Checked, 1, 0)
            PopupFocus = If(CheckBox7.Checked, 1, 0)
            UWPToast = If(CheckBox8.Checked, 1, 0)
            FriendsToast = If(CheckBox9.Checked, 1, 0)

            If CheckBox2.Checked Then
                ' Set the shortcut path in the user's startup folder
                Dim shortcutPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Startup), "GIC.lnk")

                ' Check if the shortcut already exists
                If Not File.Exists(shortcutPath) Then
                    ' Create a Windows Script Host shell object
                    Dim wsh As New IWshRuntimeLibrary.WshShell()

                    ' Create the shortcut
                    Dim shortcut As IWshRuntimeLibrary.IWshShortcut = CType(wsh.CreateShortcut(shortcutPath), IWshRuntimeLibrary.IWshShortcut)
                    shortcut.TargetPath = Application.ExecutablePath
                    shortcut.WindowStyle = 7 ' Start the application minimized
                    shortcut.Save()
                End If
            Else
                Dim shortcutPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Startup), "GIC.lnk")
                If File.Exists(shortcutPath) Then
                    File.Delete(shortcutPath)
                End If
            End If
        Catch ex As Exception
            Label1.Text = "Error: " & ex.Message
        End Try
    End Function

    Private Async Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim filePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\skin.txt")
        Dim folderPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\skins")
        Dim templateFilePath As String = Path.Combine(folderPath, "gic_skin_template.png")

        ' Vérifier si le dossier existe, sinon le créer
        If Not Directory.Exists(folderPath) Then
            Directory.CreateDirectory(folderPath)
        End If

        ' Vérifier si le fichier gic_skin_template.png existe, sinon le créer avec la ressource
        If Not File.Exists(templateFilePath) Then
            File.WriteAllBytes(templateFilePath, My.Resources.gic_skin_template)
        End If

        ' Vérifier si le fichier existe
        If File.Exists(filePath) Then
            ' Lire la dernière ligne du fichier
            Dim lastLine As String = File.ReadAllText(filePath).Trim()

            ' Vérifier si la ligne est différente de "default"
            If lastLine.ToLower() <> "default" Then
                ' Essayer de charger l'image
                If File.Exists(lastLine) Then
                    Try


                        Dim skinImage As Image = Image.FromFile(lastLine)

                        ' Configurer les propriétés du formulaire principal
                        Me.FormBorderStyle = FormBorderStyle.None
                        Me.StartPosition = FormStartPosition.CenterScreen

                        ' Afficher le formulaire principal dans la barre des tâches
                        Me.ShowInTaskbar = True

                        ' Créer un nouvel objet Form pour le fond
                        backgroundForm = New Form()
                        backgroundForm.FormBorderStyle = FormBorderStyle.None
                        backgroundForm.ShowInTaskbar = False
                        backgroundForm.StartPosition = FormStartPosition.Manual

                        ' Configurer les propriétés du formulaire de fond
                        backgroundForm.BackgroundImage = skinImage
                        backgroundForm.BackgroundImageLayout = ImageLayout.Stretch
                        backgroundForm.BackColor = Color.Black
                        backgroundForm.TransparencyKey = Color.Black

                        ' Définir la taille du formulaire de fond en fonction de l'image
                        backgroundForm.Size = skinImage.Size

                        ' Définir la position du formulaire de fond
                        UpdateBackgroundFormPosition()

                        ' Afficher le formulaire de fond derrière le formulaire principal
                        backgroundForm.Show()
                        KeepBackgroundBehind()

                        ' Gérer les événements de la souris du formulaire de fond
                        AddHandler backgroundForm.MouseDown, AddressOf BackgroundForm_MouseDown
                        AddHandler backgroundForm.MouseMove, AddressOf BackgroundForm_MouseMove
                        AddHandler backgroundForm.MouseUp, AddressOf BackgroundForm_MouseUp
                        AddHandler backgroundForm.MouseClick, AddressOf BackgroundForm_MouseClick
                    Catch ex As Exception
                        MessageBox.Show($"Failed to load skin: {ex.Message}", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If

        Dim settingsFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\settings.txt")

        ' Vérifier si le fichier de paramètres existe avant d'essayer de le lire
        If File.Exists(settingsFilePath) Then
            Dim settingsContent As String = File.ReadAllText(settingsFilePath)
            Using reader As New StringReader(settingsContent)
                Do
                    Dim line As String = reader.ReadLine()
                    If line Is Nothing Then Exit Do
                    If line.Trim().StartsWith("ApiKey = ") Then
                        ' Extraire la clé de l'api à partir de la ligne lue
                        Dim apiKey As String = line.Substring("ApiKey = ".Length).Trim()
                        ' Assigner la valeur de la clé de l'api au champ texte de l'interface graphique
                        TextBox1.Text = apiKey
                        Exit Do
                    End If
                Loop
            End Using
        End If
        ' Modifier le style visuel des boutons
        For Each btn As Button In {Button2, Button3, Button4, Button5, Button6, Button7, Button8, Button9}
            btn.FlatStyle = FlatStyle.Flat
            btn.FlatAppearance.BorderSize = 0
            btn.FlatAppearance.MouseDownBackColor = Color.Transparent ' Ajustez la couleur selon votre préférence
            btn.FlatAppearance.MouseOverBackColor = Color.Transparent ' Ajustez la couleur selon votre préférence
            btn.BackColor = Color.Transparent ' Ajustez la couleur selon votre préférence

            ' Abonnement aux événements de survol
            AddHandler btn.MouseEnter, AddressOf Button_MouseEnter
            AddHandler btn.MouseLeave, AddressOf Button_MouseLeave
        Next

        If Not File.Exists(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\settings.txt")) Then
            CheckBox3.Checked = True
            CheckBox7.Checked = True
            CheckBox9.Checked = True
            CheckBox10.Checked = True
        End If

        Panel1.BringToFront()

        ' Assurez-vous que l'icône de la barre d'état système est chargée
        trayIcon.Icon = Me.Icon
        AddHandler trayIcon.Click, AddressOf TrayIcon_Click

        ' Vérifiez si le fichier settings.txt existe
        If File.Exists(settingsFilePath) Then
            ' Lire le contenu du fichier
            Dim settings As String() = File.ReadAllText(settingsFilePath).Split(Environment.NewLine.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)

            ' Vérifier si le contenu du fichier n'est pas vide
            For Each setting As String In settings
                ' Séparer le nom de l'option et sa valeur
                Dim parts As String() = setting.Split("="c)

                ' Vérifier si le format du paramètre est valide
                If parts.Length = 2 Then
                    Dim optionName As String = parts(0).Trim()
                    Dim optionValue As String = parts(1).Trim()

                    ' Vérifier le type d'option et définir la case à cocher appropriée
                    If optionName = "Autorun" Then
                        CheckBox2.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "Mentions" Then
                        CheckBox3.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "NewMessageToast" Then
                        CheckBox4.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "JoinLeaveMessage" Then
                        CheckBox5.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "Sounds" Then
                        CheckBox6.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "PopupFocus" Then
                        CheckBox7.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "UWPToast" Then
                        CheckBox8.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "FriendsToast" Then
                        CheckBox9.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "AutoLogin" Then
                        CheckBox1.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "DisableWhenGmod" Then
                        CheckBox10.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "TTS" Then
                        CheckBox11.Checked = optionValue.ToLower() = "true"
                    ElseIf optionName = "ApiKey" AndAlso CheckBox1.Checked = True Then
                        ' Assignez la valeur de la clé API au champ texte de l'interface graphique
                        TextBox1.Text = optionValue
                    End If
                End If
            Next

            CheckForNewVersion("4.1", ChatServer("http://chat-server.example") & "/gic_desktop_version.php")
            If CheckBox1.Checked AndAlso Not String.IsNullOrEmpty(TextBox1.Text) Then
                Await APICheck()
            End If
        End If
    End Sub
    Private lastMessages As New List(Of JObject)

    Private MentionEnabled As Integer = 1
    Private NewMessageToastEnabled As Integer = 0
    Private JoinLeaveMessage As Integer = 0
    Private Sounds As Integer = 0
    Private PopupFocus As Integer = 1
    Private UWPToast As Integer = 0
    Private FriendsToast As Integer = 1

    Private Async Sub SendButton_Click(sender As Object, e As EventArgs)
        Await SendMessage()
    End Sub

    Private Async Function SendMessage() As Task
        Dim data As String = TextBox2.Text

        ' Créer un FormUrlEncodedContent avec les paramètres
        Dim content As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
            New KeyValuePair(Of String, String)("data", data),
            New KeyValuePair(Of String, String)("username", _username),
            New KeyValuePair(Of String, String)("steamID", steamid),
            New KeyValuePair(Of String, String)("inChatSleep", "isN0tSleeping_"),
            New KeyValuePair(Of String, String)("version", "3.0")
        })

        Try
            ' Effectuez une requête POST et récupérez la réponse
            Dim response As HttpResponseMessage = Await httpClient.PostAsync(ChatServer("http://chat-server.example") & "/send.php", content)

            ' Lire le contenu de la réponse
            Dim responseContent As String = Await response.Content.ReadAsStringAsync()

            ' Vérifier si la réponse est "Sent!"
            If responseContent = "Sent!" Then
                ' Effacer le champ texte d'entrée (TextBox2)
                TextBox2.Clear()
            Else
                ' Afficher un message d'erreur
                MessageBox.Show("Failed to send message")
            End If
        Catch ex As Exception
            ' Afficher un message d'erreur si la requête échoue
            MessageBox.Show("Error sending message: " & ex.Message)
        End Try
    End Function

    Private speech As Task = Task.CompletedTask
    Public Async Sub PlayTextAsSpeech(text As String)
        Dim url As String = SpeechService("https://tts.cyzon.us") & "/tts/?text=" & Uri.EscapeDataString(text)
        Using client As New HttpClient()
            Try
                Dim response As HttpResponseMessage = Await client.GetAsync(url)
                response.EnsureSuccessStatusCode()
                Dim audioBytes As Byte() = Await response.Content.ReadAsByteArrayAsync()
                Dim tempFilePath As String = Path.GetTempFileName()
                File.WriteAllBytes(tempFilePath, audioBytes)
                Try
                    Using player As New SoundPlayer(tempFilePath)
                        ' Lire hors du fil de l'interface, un message après l'autre
                        speech = speech.ContinueWith(Sub(previous) player.PlaySync())
                        Await speech
                    End Using
                Finally
                    File.Delete(tempFilePath)
                End Try
            Catch ex As Exception
                Console.WriteLine("Erreur: " & ex.Message)
            End Try
        End Using
    End Sub

    Private Async Sub fetchTimer_Tick(sender As Object, e As EventArgs) Handles fetchTimer.Tick
        If CheckBox10.Checked Then
            ' Vérifier si Garry's Mod est en cours d'exécution
            Dim processes As Process() = Process.GetProcesses()
            For Each proc As Process In processes
                If (proc.ProcessName.Equals("gmod", StringComparison.OrdinalIgnoreCase) OrElse proc.ProcessName.Equals("hl2", StringComparison.OrdinalIgnoreCase)) AndAlso
                   proc.MainWindowTitle.IndexOf("Garry", StringComparison.OrdinalIgnoreCase) >= 0 Then
                    Exit Sub
                End If
            Next
        End If
        Try
            ' Create a GET request
            Dim response As HttpResponseMessage = Await httpClient.GetAsync(ChatServer("http://chat-server.example") & "/get.php")

            ' Read the response content
            Dim responseContent As String = Await response.Content.ReadAsStringAsync()

            ' Parse the JSON response
            Dim messages As JArray = JArray.Parse(responseContent)

            ' Tri des messages par ordre chronologique
            Dim sortedMessages = messages.OrderBy(Function(msg) CInt(msg("id")))

            For Each message As JObject In sortedMessages
                Dim messageId As Integer = CInt(message("id"))
                If alreadyDisplayedIds.Contains(messageId) Then
                    Continue For ' Si ce message a déjà été affiché, ignorez-le
                End If

                Dim signature As String = ReplaceSpecialChars(message("signature").ToString())
                Dim username As String = ReplaceSpecialChars(message("username").ToString())
                Dim timestamp As String = ReplaceSpecialChars(message("time").ToString())
                Dim content As String = ReplaceSpecialChars(message("content").ToString())
                Dim donator As String = message("donator").ToString()
                Dim userColor As Color

                ' Vérifier si le signature a déjà une couleur associée
                If userColors.ContainsKey(signature) Then
                    userColor = userColors(signature)
                Else
                    ' Générer une couleur aléatoire
                    userColor = Color.FromArgb(rand.Next(256), rand.Next(256), rand.Next(256))
                    userColors.Add(signature, userColor) ' Ajouter la couleur associée à la signature
                End If

                ' Afficher les informations selon le statut de donateur
                If donator = 1 Then
                    AppendColoredText(RichTextBox1, "[⭐] ", userColor)
                ElseIf donator > 1 Then
                    AppendColoredText(RichTextBox1, $"[{donator}⭐] ", userColor)
                End If

                AppendColoredText(RichTextBox1, $"[{signature}] ", userColor) ' Write [Signature] in the user's color
                AppendColoredText(RichTextBox1, $"{username} ", userColor) ' Afficher le nom d'utilisateur avec la couleur associée
                AppendColoredText(RichTextBox1, "| ", userColor) ' Write | in the user's color
                AppendColoredText(RichTextBox1, $"{timestamp} ", Color.FromArgb(255, 140, 0))
                AppendColoredText(RichTextBox1, $": {content}", Color.Black) ' Write the rest of the text in black

                RichTextBox1.AppendText(Environment.NewLine)

                If count >= 20 Then
                    If CheckBox11.Checked = True Then
                        If Me.WindowState <> FormWindowState.Minimized Then
                            PlayTextAsSpeech(content)
                        End If
                    End If
                    If NewMessageToastEnabled <> 0 AndAlso signature <> _signature Then
                        Dim messagePopup As New MentionForm(username, content, 0, PopupFocus, UWPToast)
                        mentionForms.Add(messagePopup)

                        ' Position the form above the last created form
                        If UWPToast <> 1 Then
                            messagePopup.Show()
                        End If

                        If Sounds <> 0 Then
                            My.Computer.Audio.Play(My.Resources.receive, AudioPlayMode.Background)
                        End If

                        ' Start the timer when the form is displayed
                        Dim closeTimer As New Timer()
                        closeTimer.Interval = 1750 ' Set the interval for 1.75 second
                        AddHandler closeTimer.Tick, Sub(sender2, e2)
                                                        messagePopup.Close() ' Close the form when the timer ticks
                                                        mentionForms.Remove(messagePopup)
                                                        closeTimer.Stop() ' Stop the timer
                                                    End Sub
                        closeTimer.Start()
                    End If
                End If
                alreadyDisplayedIds.Add(messageId)

                ' Mettre à jour le scroll bar pour afficher le texte le plus récent
                RichTextBox1.SelectionStart = RichTextBox1.TextLength
                RichTextBox1.ScrollToCaret()

                ' Vérifier si le message contient une mention à votre nom
                If content.Contains($"@{_username}") Then
                    ' Ajouter l'ID du message à la liste des messages avec des mentions
                    mentionedMessageIds.Add(messageId)
                End If

                If count < 20 AndAlso mentionedMessageIds.Contains(messageId) Then
                    mentionedMessageIds.Remove(messageId)
                End If
                count += 1
            Next

            ' Afficher un toast pour chaque mention
            For Each message As JObject In sortedMessages
                Dim messageId As Integer = CInt(message("id"))
                If mentionedMessageIds.Contains(messageId) Then
                    ' Supprimer l'ID du message de la liste des messages avec mentions
                    mentionedMessageIds.Remove(messageId)

                    Dim mentionContent As String = ReplaceSpecialChars(message("content").ToString())
                    Dim mentionAuthor As String = ReplaceSpecialChars(message("username").ToString())
                    If MentionEnabled <> 0 Then
                        Dim mentionPopup As New MentionForm(mentionAuthor, mentionContent, 1, PopupFocus, UWPToast)
                        mentionForms.Add(mentionPopup)

                        ' Position the form above the last created form
                        If UWPToast <> 1 Then
                            mentionPopup.Show()
                        End If

                        If Sounds <> 0 Then
                            My.Computer.Audio.Play(My.Resources.send, AudioPlayMode.Background)
                        End If

                        ' Start the timer when the form is displayed
                        Dim closeTimer As New Timer()
                        closeTimer.Interval = 5000 ' Set the interval for 5 seconds
                        AddHandler closeTimer.Tick, Sub(sender2, e2)
                                                        mentionPopup.Close() ' Close the form when the timer ticks
                                                        mentionForms.Remove(mentionPopup)
                                                        closeTimer.Stop() ' Stop the timer
                                                    End Sub
                        closeTimer.Start()
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private alreadyDisplayedIds As HashSet(Of Integer) = New HashSet(Of Integer)()
    Private count As Integer
    Dim userColors As New Dictionary(Of String, Color)
    Dim rand As New Random()
    Private Async Sub pingTimer_Tick(sender As Object, e As EventArgs) Handles pingTimer.Tick
        If CheckBox10.Checked Then
            Dim isGmodRunning As Boolean = False
            Dim processes As Process() = Process.GetProcesses()
            For Each proc As Process In processes
                If proc.ProcessName.Equals("gmod", StringComparison.OrdinalIgnoreCase) OrElse proc.ProcessName.Equals("hl2", StringComparison.OrdinalIgnoreCase) Then
                    If proc.MainWindowTitle.IndexOf("Garry", StringComparison.OrdinalIgnoreCase) >= 0 Then
                        isGmodRunning = True
                        Exit For
                    End If
                End If
            Next

            If isGmodRunning Then
                RichTextBox1.Enabled = False
                TextBox2.Enabled = False
                TextBox2.Text = "Garry's mod detected!"
                Button2.Enabled = False
                RichTextBox2.Enabled = False
                Exit Sub
            Else
                If RichTextBox1.Enabled = False Then
                    RichTextBox1.Enabled = True
                    TextBox2.Enabled = True
                    TextBox2.Clear()
                    Button2.Enabled = True
                    RichTextBox2.Enabled = True
                End If
            End If
        End If

        Dim content As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
            New KeyValuePair(Of String, String)("inChatSleep", "isN0tSleeping_"),
            New KeyValuePair(Of String, String)("version", "3.0"),
            New KeyValuePair(Of String, String)("steamid", steamid),
            New KeyValuePair(Of String, String)("username", "[WEB] " & _username),
            New KeyValuePair(Of String, String)("inWith", ""),
            New KeyValuePair(Of String, String)("inChat", inChatValue),
            New KeyValuePair(Of String, String)("mediaDLC", "0"),
            New KeyValuePair(Of String, String)("SPDLC", "0")
        })
        Dim total = 0
        Try
            Dim response As HttpResponseMessage = Await httpClient.PostAsync(ChatServer("http://chat-server.example") & "/ping.php", content)
            Dim responseContent As String = Await response.Content.ReadAsStringAsync()
            Dim data As JArray = JArray.Parse(responseContent)
            RichTextBox2.Clear()

            For Each item As JObject In data
                Dim signature = ReplaceSpecialChars(item("Signature").ToString())
                Dim steamId = ReplaceSpecialChars(item("SteamID").ToString())
                Dim username = ReplaceSpecialChars(item("Username").ToString())
                Dim inChat = ReplaceSpecialChars(item("InChat").ToString())
                Dim typingMark = If(inChat = "1", " • • •", "")

                ' Récupérer la valeur du donateur
                Dim donator = item("donator").ToString()

                If donator = 1 Then
                    RichTextBox2.AppendText($"[⭐] [{signature}] {steamId} | {username}{typingMark}{Environment.NewLine}")
                ElseIf donator > 1 Then
                    RichTextBox2.AppendText($"[{donator}⭐] [{signature}] {steamId} | {username}{typingMark}{Environment.NewLine}")
                Else
                    RichTextBox2.AppendText($"[{signature}] {steamId} | {username}{typingMark}{Environment.NewLine}")
                End If
                total = total + 1
                Label3.Text = $"Total online: {total}"
                ' Vérifier si l'utilisateur est déjà dans la liste des joueurs
                If Not players.Contains(signature) Then
                    ' Vérifier si l'utilisateur (signature) est dans le fichier friends.txt
                    If (FriendsToast And Not JoinLeaveMessage) <> 0 Then
                        Dim friendsFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")
                        Dim lines As String() = If(File.Exists(friendsFilePath), File.ReadAllLines(friendsFilePath), New String() {})

                        For Each line As String In lines
                            If line.Length >= 4 AndAlso line.Substring(0, 4) = signature Then
                                ' La signature est présente dans le fichier friends.txt
                                Dim friendsForm As New MentionForm(username, "join", 2, PopupFocus, UWPToast)
                                mentionForms.Add(friendsForm)

                                ' Position the form above the last created form
                                If UWPToast <> 1 Then
                                    friendsForm.Show()
                                End If

                                If Sounds <> 0 Then
                                    My.Computer.Audio.Play(My.Resources.arrive, AudioPlayMode.Background)
                                End If

                                ' Start the timer when the form is displayed
                                Dim friendsTimer As New Timer()
                                friendsTimer.Interval = 1750 ' Set the interval for 1.75 seconds
                                AddHandler friendsTimer.Tick, Sub(sender2, e2)
                                                                  friendsForm.Close() ' Close the form when the timer ticks
                                                                  mentionForms.Remove(friendsForm)
                                                                  friendsTimer.Stop() ' Stop the timer
                                                              End Sub
                                friendsTimer.Start()
                            End If
                        Next
                    End If

                    ' Le joueur est nouveau dans la salle
                    If JoinLeaveMessage <> 0 Then
                        Dim friendsForm As New MentionForm(username, "join", 2, PopupFocus, UWPToast)
                        mentionForms.Add(friendsForm)

                        ' Position the form above the last created form
                        If UWPToast <> 1 Then
                            friendsForm.Show()
                        End If

                        If Sounds <> 0 Then
                            My.Computer.Audio.Play(My.Resources.arrive, AudioPlayMode.Background)
                        End If

                        ' Start the timer when the form is displayed
                        Dim friendsTimer As New Timer()
                        friendsTimer.Interval = 1750 ' Set the interval for 1.75 seconds
                        AddHandler friendsTimer.Tick, Sub(sender2, e2)
                                                          friendsForm.Close() ' Close the form when the timer ticks
                                                          mentionForms.Remove(friendsForm)
                                                          friendsTimer.Stop() ' Stop the timer
                                                      End Sub
                        friendsTimer.Start()
                    End If

                    ' Ajouter l'utilisateur à la liste des joueurs
                    players.Add(signature)
                    playerNames(signature) = username
                End If
            Next
            ' Vérifier les joueurs qui ont quitté la salle
            Dim departedPlayers As New List(Of String)
            For Each player As String In players
                Dim found As Boolean = False
                For Each item As JObject In data
                    Dim signature = ReplaceSpecialChars(item("Signature").ToString())

                    If signature = player Then
                        found = True
                        Exit For
                    End If
                Next

                If Not found Then
                    departedPlayers.Add(player)
                End If
            Next

            ' Supprimer les joueurs qui ont quitté de la liste des joueurs
            For Each item As String In departedPlayers
                Dim departedUsername As String = playerNames(item)
                If departedUsername IsNot Nothing Then
                    ' Vérifier si l'utilisateur (signature) est dans le fichier friends.txt
                    If (FriendsToast And Not JoinLeaveMessage) <> 0 Then
                        Dim friendsFilePath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "gic_desktop\friends.txt")
                        Dim lines As String() = If(File.Exists(friendsFilePath), File.ReadAllLines(friendsFilePath), New String() {})

                        For Each line As String In lines
                            If line.Length >= 4 AndAlso line.Substring(0, 4) = item AndAlso AbleToLeavePopup = 1 Then
                                ' La signature est présente dans le fichier friends.txt
                                AbleToLeavePopup = 0
                                Dim friendsForm As New MentionForm(departedUsername, "leave", 2, PopupFocus, UWPToast)
                                mentionForms.Add(friendsForm)

                                ' Position the form above the last created form
                                If UWPToast <> 1 Then
                                    friendsForm.Show()
                                End If

                                If Sounds <> 0 Then
                                    My.Computer.Audio.Play(My.Resources.leave, AudioPlayMode.Background)
                                End If

                                ' Start the timer when the form is displayed
                                Dim friendsTimer As New Timer()
                                friendsTimer.Interval = 1750 ' Set the interval for 1.75 seconds
                                AddHandler friendsTimer.Tick, Sub(sender2, e2)
                                                                  friendsForm.Close() ' Close the form when the timer ticks
                                                                  mentionForms.Remove(friendsForm)
                                                                  friendsTimer.Stop() ' Stop the timer
                                                                  AbleToLeavePopup = 1 ' Enable leaving popup again
                                                              End Sub
                                friendsTimer.Start()
                            End If
                        Next
                    End If
                    If JoinLeaveMessage <> 0 AndAlso AbleToLeavePopup = 1 Then
                        AbleToLeavePopup = 0
                        Dim friendsForm As New MentionForm(departedUsername, "leave", 2, PopupFocus, UWPToast)
                        mentionForms.Add(friendsForm)

                        ' Position the form above the last created form
                        If UWPToast <> 1 Then
                            friendsForm.Show()
                        End If

                        If Sounds <> 0 Then
                            My.Computer.Audio.Play(My.Resources.leave, AudioPlayMode.Background)
                        End If

                        ' Start the timer when the form is displayed
                        Dim friendsTimer As New Timer()
                        friendsTimer.Interval = 1750 ' Set the interval for 1.75 seconds
                        AddHandler friendsTimer.Tick, Sub(sender2, e2)
                                                          friendsForm.Close() ' Close the form when the timer ticks
                                                          mentionForms.Remove(friendsForm)
                                                          friendsTimer.Stop() ' Stop the timer
                                                          AbleToLeavePopup = 1 ' Enable leaving popup again
                                                      End Sub
                        friendsTimer.Start()
                    End If
                End If
                ' Supprimer l'utilisateur de la liste des joueurs
                players.Remove(item)
                playerNames.Remove(item)
            Next
        Catch ex As Exception

        End Try
    End Sub

    Dim players As New List(Of String)
    Dim playerNames As New Dictionary(Of String, String) ' Nom d'utilisateur de chaque signature
    Dim joinedSignatures As New List(Of String)() ' Liste pour stocker les signatures qui ont rejoint
    Dim AbleToLeavePopup As Integer = 1
    Private Async Sub SendChatMessage()
        If Button2.Enabled = False Then
            Exit Sub
        End If
        ' Envoyer un message POST au serveur
        Dim data As String = TextBox2.Text
        Dim content As New FormUrlEncodedContent(New List(Of KeyValuePair(Of String, String))() From {
            New KeyValuePair(Of String, String)("data", data),
            New KeyValuePair(Of String, String)("username", "[WEB] " & _username),
            New KeyValuePair(Of String, String)("steamID", steamid),
            New KeyValuePair(Of String, String)("inChatSleep", "isN0tSleeping_"),
            New KeyValuePair(Of String, String)("version", "3.0")
        })

        Try
            Dim response As HttpResponseMessage = Await httpClient.PostAsync(ChatServer("http://chat-server.example") & "/send.php", content)

            If response.IsSuccessStatusCode Then
                ' Effacer le champ texte et réactiver le bouton
                TextBox2.Clear()
                Button2.Enabled = True
            Else
                Dim errorMessage As String = Await response.Content.ReadAsStringAsync()
                ' Afficher le message d'erreur du serveur à la place du message envoyé
                RichTextBox1.AppendText($"{errorMessage}{Environment.NewLine}")
                RichTextBox1.SelectionStart = RichTextBox1.TextLength
                RichTextBox1.ScrollToCaret()

                ' Effacer le champ texte et réactiver le bouton
                TextBox2.Clear()
                Button2.Enabled = True
            End If


        Catch ex As Exception
            ' Afficher le message d'erreur du serveur à la place du message envoyé
            RichTextBox1.AppendText($"{ex.Message}{Environment.NewLine}")
            RichTextBox1.SelectionStart = RichTextBox1.TextLength
            RichTextBox1.ScrollToCaret()

            ' Effacer le champ texte et réactiver le bouton
            TextBox2.Clear()
            Button2.Enabled = True
        End Try
    End Sub
End Class
