''' <summary>
''' Shows a single button that removes the program's entire registry tree under the current user,
''' including its options and completion flag, and then closes the window.
''' </summary>
Public Class frmUninstall
    Inherits Form

    Friend WithEvents btnUninstall As New Button With {.Text = "Uninstall", .Location = New Point(12, 44)}

    Public Sub New()
        Text = "Uninstall FireCode 2004"
        ClientSize = New Size(380, 80)
        Controls.Add(New Label With {.Text = "This removes the setup and preferences of FireCode 2004.", .AutoSize = True, .Location = New Point(12, 12)})
        Controls.Add(btnUninstall)
    End Sub

    Private Sub frmUninstall_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LoadImageFromFile(Me, "/img/bg.png")
    End Sub

    Private Sub btnUninstall_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnUninstall.Click
        ' This one-argument overload throws when the key does not exist, so it assumes the tree is
        ' still present.
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("SOFTWARE\Valbefen\FireCode2004")
        Close()
    End Sub

End Class
