''' <summary>
''' Runs the startup path and image loading with no user present. Each test sets or clears the
''' registry flag, then runs the code under Watch. It then checks which window titles appeared, in
''' order, and what the registry holds afterwards.
''' </summary>
Public Class GuideTests

    Private Const Root As String = "SOFTWARE\Valbefen\FireCode2004"

    ' Runs act while a timer notes each window that shows, ticks its check boxes and presses the
    ' button named by the next of presses; a window past them is closed.
    Private Shared Function Watch(ByVal act As Action, ByVal ParamArray presses() As String) As List(Of String)
        ' The order of windows seen here is also the index into presses.
        Dim seen As New List(Of Form)
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                ' ToList takes a snapshot, because closing a form changes OpenForms while the loop
                ' runs.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not seen.Contains(x)).ToList()
                    seen.Add(f)
                    ' For example, with presses "OK" and "Uninstall", a third window gives a count
                    ' of 3, which is greater than 2, so it is closed.
                    If seen.Count > presses.Length Then
                        f.Close()
                    Else
                        For Each c As CheckBox In f.Controls.OfType(Of CheckBox)()
                            c.Checked = True
                        Next
                        ' A count of 1 maps the first window to presses(0).
                        f.Controls.OfType(Of Button)().First(Function(b) b.Text = presses(seen.Count - 1)).PerformClick()
                    End If
                Next
            End Sub
        tmr.Start()
        act()
        tmr.Dispose()
        Return seen.Select(Function(f) f.Text).ToList()
    End Function

    <Fact>
    Public Sub GuideFinishWritesWhatTheProgramReads()
        ' Passing False means a missing tree gives a clean start instead of an exception.
        Registry.CurrentUser.DeleteSubKeyTree(Root, False)
        Assert.Equal({"Valbefen Guide"}, Watch(AddressOf modStart.Main, "Finish"))
        ' This passes only if Finish saved the check box that Watch ticked.
        Assert.True(CBool(Registry.CurrentUser.OpenSubKey(Root & "\Options").GetValue("Splash", False)))
        Assert.Equal(1, CInt(Registry.CurrentUser.OpenSubKey(Root & "\Other").GetValue("InstllCompltd", 0)))
    End Sub

    <Fact>
    Public Sub InstalledOffersUninstallWhichDeletesTheKey()
        SetRegKeyInt(Root & "\Other", "InstllCompltd", 1)
        Assert.Equal({"Alert", "Uninstall FireCode 2004"}, Watch(AddressOf modStart.Main, "OK", "Uninstall"))
        ' OpenSubKey returns Nothing once the tree is deleted.
        Assert.Null(Registry.CurrentUser.OpenSubKey(Root))
    End Sub

    <Fact>
    Public Sub UnfinishedFlagOpensTheGuide()
        SetRegKeyInt(Root & "\Other", "InstllCompltd", 0)
        ' A window closed in another test is disposed: give Main a new guide.
        GetType(modStart).GetField("guide", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).SetValue(Nothing, New Form1)
        Assert.Equal({"Valbefen Guide"}, Watch(AddressOf modStart.Main, "Finish"))
    End Sub

    <Fact>
    Public Sub MissingImageRetriesUntilCancel()
        Dim frm As New Form
        ' One Retry followed by Cancel means the error window is expected twice.
        Assert.Equal({"Error during image load", "Error during image load"}, Watch(Sub() LoadImageFromFile(frm, "/img/none.png"), "Retry", "Cancel"))
        Assert.Null(frm.BackgroundImage)
    End Sub

End Class
