' Loads a background image onto any object that exposes BackgroundImage, resolving the path
' against the executing assembly's folder, and writes Boolean, String or Integer values under
' HKEY_CURRENT_USER. Both image loaders have identical bodies and keep prompting Retry/Cancel
' until the load works or the user cancels. The registry writers share no state.
Imports System.IO
Imports Microsoft.Win32

Module FileManager

    Public Sub LoadImageFromFile(ByVal Item As Object, ByVal path As String)
        Dim Success As Boolean = False

        While Success = False
            Try
                ' The relative path is concatenated directly, with no separator added, so it must
                ' start with one, e.g. "\img\bg.png" giving "C:\App\img\bg.png". Item is
                ' late-bound, so a missing BackgroundImage member also lands in the Catch.
                Item.BackgroundImage = Image.FromFile(System.IO.Path.GetDirectoryName _
                     (System.Reflection.Assembly.GetExecutingAssembly().Location) & path)
                Success = True
            Catch
                Dim msgResult As MsgBoxResult
                msgResult = MsgBox("Could not find image folder", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Error during image load")
                If msgResult = MsgBoxResult.Retry Then
                    Success = False
                Else
                    ' Cancel sets Success only to leave the loop; the image stays unchanged.
                    Success = True
                End If
            End Try
        End While
    End Sub

    Public Sub AppDirectory(ByVal Item As Object, ByVal path As String)
        Dim Success As Boolean = False

        While Success = False
            Try
                Item.BackgroundImage = Image.FromFile(System.IO.Path.GetDirectoryName _
                     (System.Reflection.Assembly.GetExecutingAssembly().Location) & path)
                Success = True
            Catch
                Dim msgResult As MsgBoxResult
                msgResult = MsgBox("Could not find image folder", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, "Error during image load")
                If msgResult = MsgBoxResult.Retry Then
                    Success = False
                Else
                    Success = True
                End If
            End Try
        End While
    End Sub

    Public Sub SetRegKey(ByVal Path As String, ByVal Name As String, ByVal Value As Boolean)

        Dim objSubKey As RegistryKey
        ' CreateSubKey opens the subkey if it exists, otherwise creates it, relative to the
        ' current user's hive.
        objSubKey = Registry.CurrentUser.CreateSubKey(Path)

        If Not objSubKey Is Nothing Then

            ' A Boolean is stored as a string value, "True" or "False".
            objSubKey.SetValue(Name, Value)
            objSubKey.Close()

        End If

    End Sub

    Public Sub SetRegKeyStr(ByVal Path As String, ByVal Name As String, ByVal Value As String)

        Dim objSubKey As RegistryKey
        objSubKey = Registry.CurrentUser.CreateSubKey(Path)

        If Not objSubKey Is Nothing Then

            objSubKey.SetValue(Name, Value)
            objSubKey.Close()

        End If

    End Sub

    Public Sub SetRegKeyInt(ByVal Path As String, ByVal Name As String, ByVal Value As Integer)

        Dim objSubKey As RegistryKey
        objSubKey = Registry.CurrentUser.CreateSubKey(Path)

        If Not objSubKey Is Nothing Then

            ' An Integer is stored as a DWORD value.
            objSubKey.SetValue(Name, Value)
            objSubKey.Close()

        End If

    End Sub

End Module
