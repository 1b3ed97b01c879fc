Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports rFactor2_Mod_Manager_Plus
Imports rFactor2_Mod_Manager_Plus.My

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Shared set-up for the tests: the account that test.sh gives the GetMod stand-in, a fresh registry
' and DataPath, and a timer that answers the modal dialogs which the code under test opens.
Module Helpers
    ''' <summary>
    ''' Register, Service and Download send these credentials, and ResetRegistry stores them where
    ''' Settings_Load reads them.
    ''' </summary>
    Public Const User As String = "tester", Password As String = "secret"
    Public Const DownloadAddress As String = "http://getmod.zensalia-racing.example/dl/tester"
    ''' <summary>
    ''' ResetRegistry stores data paths here as File1, File2 and so on.
    ''' </summary>
    Public Const WorkingDirKey As String = "Software\Image Space Incorporated\rFactor2 Mod Manager\Working Dir"

    ''' <summary>
    ''' A new GUID folder under the temp folder's mmtests gives every test its own files. Without
    ''' Installed, the program refuses the folder, as DataPathTests expects.
    ''' </summary>
    Function NewDataPath(Optional ByVal withInstalled As Boolean = True) As String
        Dim dataPath As String = Path.Combine(Path.GetTempPath, "mmtests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dataPath)
        If withInstalled Then Directory.CreateDirectory(Path.Combine(dataPath, "Installed"))
        ' A test may change the current directory, as
        ' CoreFolderLeadsToItsDataPathAndTheInstallsOwnKey does, so it is reset here.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Return dataPath
    End Function

    ' Also drops the answers that a failed test left waiting.
    Sub ResetRegistry(ByVal loggedIn As Boolean, ByVal ParamArray dataPaths As String())
        ' Disposing leftover timers stops a step from an earlier test from answering this test's
        ' dialogs.
        waiting.ForEach(Sub(t) t.Dispose())
        waiting.Clear()
        ' With False as the second argument, a missing key doesn't throw.
        Registry.CurrentUser.DeleteSubKeyTree("Software\Zalmevia Brisabex", False)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Image Space Incorporated", False)
        ' These are the same values that Settings' OK button writes.
        If loggedIn Then
            Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr").SetValue("user", User)
            Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr").SetValue("password", Password)
        End If
        ' Index i is stored as File(i+1); three paths give File1, File2 and File3.
        For i As Integer = 0 To dataPaths.Length - 1
            Registry.CurrentUser.CreateSubKey(WorkingDirKey).SetValue("File" & (i + 1), dataPaths(i))
        Next
    End Sub

    ' Writes a CRLF manifest under <dataPath>\<folder>; returns its path.
    Function WriteMft(ByVal dataPath As String, ByVal folder As String, ByVal fileName As String, ByVal ParamArray lines As String()) As String
        Dim dir As String = Path.Combine(dataPath, folder)
        Directory.CreateDirectory(dir)
        ' Every line ends in CRLF, the last one included, so tests can search for a line followed
        ' by vbCrLf.
        File.WriteAllText(Path.Combine(dir, fileName), String.Join(vbCrLf, lines) & vbCrLf)
        Return Path.Combine(dir, fileName)
    End Function

    Function Component(ByVal dataPath As String, ByVal kind As String, ByVal name As String, ByVal type As Integer, ByVal sig As String) As String
        ' The manifest lands in Installed\<kind>\<name>\1.0\<name>.mft. Its URL line is the one
        ' that registering is expected to rewrite.
        Return WriteMft(dataPath, Path.Combine("Installed", kind, name, "1.0"), name & ".mft",
                        "Name=" & name, "Version=1.0", "Type=" & type, "Author=tests", "URL=http://orig.example/" & name & "?v=1", "Signature=" & sig, "MASFile=" & sig & ".mas 0")
    End Function

    Function MultiCmpMod(ByVal dataPath As String, ByVal name As String, ByVal ParamArray components As String()) As String
        ' Each component argument is "Name:Type"; "Each Car:2" gives Name=Each Car and Type=2
        ' under its own [Component] section.
        Dim lines As New List(Of String) From {"[Mod]", "Name=" & name, "Version=2.0", "Type=13", "Signature=MOD" & name, "RFM=" & name & ".rfm 0"}
        For Each cmp As String In components
            lines.AddRange({"[Component]", "Name=" & cmp.Split(":"c)(0), "Version=1.0", "Type=" & cmp.Split(":"c)(1)})
        Next
        ' The manifest is saved as Manifests\<name>_20.mft, so "EachMod" gives EachMod_20.mft.
        Return WriteMft(dataPath, "Manifests", name & "_20.mft", lines.ToArray)
    End Function

    ' Shows a fresh main window (the program's default instance), as the program starts it.
    Function StartMain() As Form1
        ' Assigning Nothing to the default instances makes the next access create new forms, so no
        ' state carries over from an earlier test.
        MyProject.Forms.Form1 = Nothing
        MyProject.Forms.Settings = Nothing
        Dim main As Form1 = MyProject.Forms.Form1
        main.Show()
        Return main
    End Function

    Function Listed(ByVal main As Form1) As List(Of String)
        Dim rows As New List(Of String)
        For Each item As ListViewItem In main.lvComponents.Items
            ' All sub-items are joined with "|", for example "Listed Car|1.0|Vehicle|Yes|1".
            rows.Add(String.Join("|", item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
        Next
        Return rows
    End Function

    Sub SelectOnly(ByVal list As ListView, ByVal text As String)
        For Each item As ListViewItem In list.Items
            ' Only the first column is compared, and every other item is deselected.
            item.Selected = (item.Text = text)
        Next
    End Sub

    ' Answers the modal dialogs that open from now on, one step each, in order; a step may open the
    ' next dialog itself.
    Sub Answer(ByVal ParamArray steps As Action(Of Form)())
        ' The seen list is shared along the whole chain, so each step gets a dialog that no
        ' earlier step answered.
        AnswerNext(steps, New List(Of Form))
    End Sub

    ''' <summary>
    ''' These are the timers still polling for a dialog; ResetRegistry disposes them.
    ''' </summary>
    Private ReadOnly waiting As New List(Of Timer)

    Private Sub AnswerNext(ByVal steps As Action(Of Form)(), ByVal seen As List(Of Form))
        If steps.Length = 0 Then Return
        ' A Windows Forms timer ticks on the UI thread through the message loop that a modal
        ' ShowDialog keeps running, so it can answer that dialog. It polls every 50 ms.
        Dim timer As New Timer With {.Interval = 50}
        waiting.Add(timer)
        AddHandler timer.Tick, Sub()
                                   ' The newest visible modal form not yet answered is taken;
                                   ' until one opens, the tick returns and polling goes on.
                                   Dim dialog As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f))
                                   If dialog Is Nothing Then Return
                                   ' The timer is stopped first, so one dialog is never answered
                                   ' twice.
                                   timer.Dispose()
                                   waiting.Remove(timer)
                                   seen.Add(dialog)
                                   ' The next step is armed before this one runs, because this
                                   ' step may open the next dialog modally and not return until
                                   ' that dialog closes.
                                   AnswerNext(steps.Skip(1).ToArray, seen)
                                   steps(0)(dialog)
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Closing a modal form without a button leaves its DialogResult as Cancel.
    ''' </summary>
    Public ReadOnly CloseIt As Action(Of Form) = Sub(f) f.Close()

    ' Answers the folder dialog (Mono's FolderBrowserDialog) with the given folder.
    Function ChooseFolder(ByVal folder As String) As Action(Of Form)
        Return Sub(f)
                   Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                   ' Through private fields of Mono's dialog form, its owner field gives the
                   ' FolderBrowserDialog, whose selectedPath is set before OK is clicked.
                   GetType(FolderBrowserDialog).GetField("selectedPath", flags).SetValue(f.GetType.GetField("owner", flags).GetValue(f), folder)
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ' Closes a message box, noting its text.
    Function Note(ByVal messages As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   ' Mono's message box form keeps its text in the private field msgbox_text.
                   messages.Add(f.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                   f.Close()
               End Sub
    End Function

    Function Service(ByVal page As String) As String
        ' Callers append further parameters such as "&sig=".
        Return "http://getmod.zensalia-racing.example/json/" & page & "?user=" & User & "&pass=" & Password
    End Function

    Sub Register(ByVal sig As String, ByVal desc As String, ByVal ParamArray urls As String())
        ' Each URL becomes an enabled entry with no downloads; one URL "u" gives
        ' [{"url":"u","enabled":1,"downloads":"0"}]. Every registration has category Vehicle and
        ' version 1.0, as the listed rows show.
        Dim json As String = "[" & String.Join(",", urls.Select(Function(u) "{""url"":""" & u & """,""enabled"":1,""downloads"":""0""}")) & "]"
        Call New WebClient().UploadString(Service("updatereg.php") & "&sig=" & sig & "&desc=" & desc & "&cat=Vehicle&version=1.0", json)
    End Sub

    ' Opens sig's download address as a player would; the stand-in redirects to a URL it doesn't serve.
    Sub Download(ByVal sig As String, Optional ByVal agent As String = "Mozilla/5.0")
        Dim client As New WebClient
        ' DialogTests passes "ISI nMotor" here to be logged as the game's client.
        client.Headers("User-Agent") = agent
        Try
            ' The download is counted and logged before the redirect is followed, so the failed
            ' fetch that follows doesn't matter.
            client.DownloadString(DownloadAddress & "?sig=" & sig)
        Catch ex As WebException
        End Try
    End Sub
End Module
