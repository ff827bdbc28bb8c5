Module modStart
    Dim guide As New Form1
    Dim uninstall As New frmUninstall
    <STAThread()> _
    Sub Main()
        Try
            Dim keyOther As Microsoft.Win32.RegistryKey
            keyOther = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Valbefen\FireCode2004\Other")
            ' A missing key leaves keyOther as Nothing, so GetValue throws and Catch opens the guide;
            ' any flag other than 1 opens it too.
            If CInt(keyOther.GetValue("InstllCompltd", 0)) = 1 Then
                keyOther.Close()
                MsgBox("FireCode 2004 is already installed and fixed to your own preferences.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Alert")
                System.Windows.Forms.Application.Run(uninstall)
            Else
                keyOther.Close()
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.Run(guide)
            End If

        Catch ex1 As Exception
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.Run(guide)
        End Try
    End Sub
End Module
