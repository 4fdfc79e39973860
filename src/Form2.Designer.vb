<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        RichTextBox1 = New RichTextBox()
        Button2 = New Button()
        Button1 = New Button()
        Label1 = New Label()
        Button3 = New Button()
        Button4 = New Button()
        SuspendLayout()
        ' 
        ' RichTextBox1
        ' 
        RichTextBox1.Location = New Point(-4, -3)
        RichTextBox1.Name = "RichTextBox1"
        RichTextBox1.ReadOnly = True
        RichTextBox1.Size = New Size(332, 466)
        RichTextBox1.TabIndex = 0
        RichTextBox1.Text = ""
        ' 
        ' Button2
        ' 
        Button2.Image = My.Resources.Resources.online
        Button2.Location = New Point(5, 469)
        Button2.Name = "Button2"
        Button2.Size = New Size(78, 70)
        Button2.TabIndex = 2
        Button2.Text = "Add"
        Button2.TextImageRelation = TextImageRelation.ImageAboveText
        Button2.UseVisualStyleBackColor = True
        ' 
        ' Button1
        ' 
        Button1.Image = My.Resources.Resources.offline
        Button1.Location = New Point(89, 469)
        Button1.Name = "Button1"
        Button1.Size = New Size(78, 70)
        Button1.TabIndex = 3
        Button1.Text = "Remove"
        Button1.TextImageRelation = TextImageRelation.ImageAboveText
        Button1.UseVisualStyleBackColor = True
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.Location = New Point(171, 469)
        Label1.Name = "Label1"
        Label1.Size = New Size(157, 105)
        Label1.TabIndex = 4
        Label1.Text = "This is your local friend list." & vbCrLf & vbCrLf & "Get notifications when" & vbCrLf & "your friends join/leave." & vbCrLf & vbCrLf & """Send to GIC"" save your list" & vbCrLf & "on GIC and ""Get GIC"" gets it."
        ' 
        ' Button3
        ' 
        Button3.Image = My.Resources.Resources.upload
        Button3.Location = New Point(5, 539)
        Button3.Name = "Button3"
        Button3.Size = New Size(78, 42)
        Button3.TabIndex = 5
        Button3.Text = "Send to GIC"
        Button3.TextImageRelation = TextImageRelation.ImageAboveText
        Button3.UseVisualStyleBackColor = True
        ' 
        ' Button4
        ' 
        Button4.Image = My.Resources.Resources.download
        Button4.Location = New Point(89, 539)
        Button4.Name = "Button4"
        Button4.Size = New Size(78, 42)
        Button4.TabIndex = 6
        Button4.Text = "Get GIC"
        Button4.TextImageRelation = TextImageRelation.ImageAboveText
        Button4.UseVisualStyleBackColor = True
        ' 
        ' Form2
        ' 
        AutoScaleDimensions = New SizeF(7F, 15F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(325, 583)
        Controls.Add(Button4)
        Controls.Add(Button3)
        Controls.Add(Label1)
        Controls.Add(Button1)
        Controls.Add(Button2)
        Controls.Add(RichTextBox1)
        FormBorderStyle = FormBorderStyle.Fixed3D
        MaximizeBox = False
        Name = "Form2"
        StartPosition = FormStartPosition.CenterScreen
        Text = "Friend list"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents RichTextBox1 As RichTextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
End Class
