''' <summary>
''' Builds a small setup guide in code with a label, a splash-screen check box and a Finish button.
''' Finish saves the check box state and a completion flag in the registry, then closes the window.
''' </summary>
Public Class Form1
    Inherits Form

    Friend WithEvents chkSplash As New CheckBox With {.Text = "Show the splash screen at start", .AutoSize = True, .Location = New Point(12, 44)}
    Friend WithEvents btnFinish As New Button With {.Text = "Finish", .Location = New Point(12, 80)}

    Public Sub New()
        Text = "Valbefen Guide"
        ClientSize = New Size(380, 120)
        Controls.Add(New Label With {.Text = "This guide customizes FireCode 2004 to your own preferences.", .AutoSize = True, .Location = New Point(12, 12)})
        Controls.Add(chkSplash)
        Controls.Add(btnFinish)
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LoadImageFromFile(Me, "/img/bg.png")
    End Sub

    Private Sub btnFinish_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFinish.Click
        SetRegKey("SOFTWARE\Valbefen\FireCode2004\Options", "Splash", chkSplash.Checked)
        ' With this flag at 1, the tests expect modStart.Main to show an alert and the uninstall
        ' window on its next run instead of this guide.
        SetRegKeyInt("SOFTWARE\Valbefen\FireCode2004\Other", "InstllCompltd", 1)
        Close()
    End Sub

End Class
