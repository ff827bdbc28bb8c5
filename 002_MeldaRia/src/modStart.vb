Module modStart
    Dim tri As New Form1
    Dim tra As New frmUninstall
    <STAThread()> _
    Sub Main()
        Try
            Dim Hop As Microsoft.Win32.RegistryKey
            Hop = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\Valbefen\FireCode2004\Other")
            ' A missing key leaves Hop as Nothing, so GetValue throws and Catch opens the guide;
            ' any flag other than 1 opens it too.
            If CInt(Hop.GetValue("InstllCompltd", 0)) = 1 Then
                Hop.Close()
                MsgBox("FireCode 2004 is already installed and fixed to your own preferences.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Alert")
                System.Windows.Forms.Application.Run(tra)
            Else
                Hop.Close()
                System.Windows.Forms.Application.EnableVisualStyles()
                System.Windows.Forms.Application.Run(tri)
            End If

        Catch ex1 As Exception
            System.Windows.Forms.Application.EnableVisualStyles()
            System.Windows.Forms.Application.Run(tri)
        End Try
    End Sub
End Module
