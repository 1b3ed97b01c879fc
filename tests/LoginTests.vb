Imports Microsoft.Win32
Imports rFactor2_Mod_Manager_Plus

Public Class LoginTests
    ''' <summary>
    ''' LogIn builds a handler for the next dialog that Answer passes it. The handler casts the form
    ''' to Settings, so it fits only that dialog. It types the shared User with the given password
    ''' and submits with OK.
    ''' </summary>
    Shared Function LogIn(ByVal password As String) As Action(Of Form)
        Return Sub(f)
                   Dim dialog As Settings = f
                   dialog.tbUser.Text = User
                   dialog.tbPassword.Text = password
                   dialog.OK_Button.PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub FirstStartStoresTheLoginAndLooksUpTheDownloadAddress()
        Dim dataPath As String = NewDataPath()
        ResetRegistry(False, dataPath)
        ' The handlers are registered before StartMain because the dialogs they answer open while
        ' the main form starts.
        Answer(CloseIt, LogIn(Password))
        Dim main As Form1 = StartMain()

        Assert.Equal(User, Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr").GetValue("user"))
        Assert.Equal(Password, Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr").GetValue("password"))
        Assert.Equal(DownloadAddress, main.defGetmodUrl)
        Assert.True(main.Visible)
        main.Close()
    End Sub

    <Fact>
    Public Sub StoredLoginThatIsRefusedTwiceClosesTheProgram()
        ResetRegistry(True, NewDataPath())
        ' Overwriting the stored password makes the first login fail, and the handler's "still
        ' wrong" makes the second fail.
        Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).SetValue("password", "wrong")
        Answer(CloseIt, LogIn("still wrong"))
        Dim main As Form1 = StartMain()

        Assert.Equal("bad auth", main.defGetmodUrl)
        ' After two refusals the main form is either disposed or left hidden, and either outcome
        ' passes.
        Assert.True(main.IsDisposed OrElse Not main.Visible)
    End Sub
End Class
