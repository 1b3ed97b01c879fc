Imports System.IO
Imports System.Net
Imports rFactor2_Mod_Manager_Plus

Public Class DialogTests
    <Fact>
    Public Sub DownloadUrlsDialogListsEditsAndSendsTheUrlsOrUnregistersWhenEmpty()
        Dim dataPath As String = NewDataPath()
        Component(dataPath, "Vehicles", "Urls Car", 2, "URLSCAR")
        ' The empty description is expected to be filled from the component, as the listwithver
        ' check below shows.
        Register("URLSCAR", "", "http://files.example/urls-old.rfcmp")
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()
        SelectOnly(main.lvComponents, "Urls Car")
        Dim listed As New List(Of String)
        ' Answer runs these two steps in order. The first step's bNew click opens NewURL modally
        ' and only returns after the second step has clicked OK there.
        Answer(Sub(f)
                   Dim dialog As URLs = f
                   listed.AddRange(dialog.lvURLs.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
                   dialog.lvURLs.Items(0).Selected = True
                   dialog.bDel.PerformClick()
                   dialog.bNew.PerformClick()
                   dialog.OK_Button.PerformClick()
               End Sub,
               Sub(f)
                   Dim newUrl As NewURL = f
                   newUrl.tbURL.Text = "http://files.example/urls-new.rfcmp"
                   newUrl.cbEnabled.Checked = True
                   newUrl.OK_Button.PerformClick()
               End Sub)
        main.bRegister.PerformClick()

        ' The dialog showed one row, Enabled then URL, before its URL was replaced.
        Assert.Equal({"Yes|http://files.example/urls-old.rfcmp"}, listed)
        ' The stored list must hold only the new URL, enabled, with downloads "0".
        Assert.Equal("[{""url"":""http://files.example/urls-new.rfcmp"",""enabled"":1,""downloads"":""0""}]", New WebClient().DownloadString(Service("listurls.php") & "&sig=URLSCAR"))
        Assert.Contains("""sig"":""URLSCAR"",""url"":""http://getmod.zensalia-racing.example/dl/tester"",""username"":""tester"",""description"":""Urls Car""", New WebClient().DownloadString(Service("listwithver.php")))

        ' Deleting the only URL and pressing OK is expected to unregister the component.
        Answer(Sub(f)
                   Dim dialog As URLs = f
                   dialog.lvURLs.Items(0).Selected = True
                   dialog.bDel.PerformClick()
                   dialog.OK_Button.PerformClick()
               End Sub)
        main.bRegister.PerformClick()
        Assert.DoesNotContain("URLSCAR", New WebClient().DownloadString(Service("listwithver.php")))
        main.Close()
    End Sub

    <Fact>
    Public Sub DownloadUrlsOfAMultiCmpModOpensTheDialogForEachOfItsComponents()
        Dim dataPath As String = NewDataPath()
        Component(dataPath, "Vehicles", "Each Car", 2, "EACHCAR")
        Component(dataPath, "Locations", "Each Track", 1, "EACHTRACK")
        MultiCmpMod(dataPath, "EachMod", "Each Car:2", "Each Track:1")
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()
        ' Selecting the mod row is expected to open the URLs dialog once for each of its
        ' components.
        SelectOnly(main.lvComponents, "EachMod")
        Dim sigs As New List(Of String)
        ' Closing each dialog without OK records its sig and registers nothing, so the account
        ' list stays free of either sig.
        Dim cancel As Action(Of Form) = Sub(f)
                                            sigs.Add(CType(f, URLs).sig)
                                            f.Close()
                                        End Sub
        Answer(cancel, cancel)
        main.bRegister.PerformClick()

        ' The sigs are sorted because the order of the two dialogs isn't asserted.
        Assert.Equal({"EACHCAR", "EACHTRACK"}, sigs.OrderBy(Function(s) s))
        Assert.DoesNotContain("EACH", New WebClient().DownloadString(Service("listwithver.php")))
        main.Close()
    End Sub

    <Fact>
    Public Sub LogListsDownloadsWithInGameOnlyForTheGamesClient()
        ' One download uses the game's client agent and one uses the browser agent; the expected
        ' rows keep that order, with Yes only for the first.
        Register("LOGGEDCAR", "Logged Car", "http://files.example/loggedcar.rfcmp")
        Download("LOGGEDCAR", "ISI nMotor")
        Download("LOGGEDCAR")
        ResetRegistry(True, NewDataPath())
        Dim main As Form1 = StartMain()
        Dim rows As New List(Of String)
        Answer(Sub(f)
                   For Each item As ListViewItem In CType(f, Log).lvLog.Items
                       If item.SubItems(3).Text.Contains("loggedcar") Then rows.Add(item.SubItems(1).Text & "|" & item.SubItems(2).Text)
                   Next
                   f.Close()
               End Sub)
        main.bLog.PerformClick()

        Assert.Equal({"127.0.0.1|Yes", "127.0.0.1|No"}, rows)

        ' A reply that isn't the log (here a refused login) is reported, and the dialog still opens.
        main.password = "wrong"
        ' A wrong password gets a refusal instead of the log. Note closes the message box first,
        ' and the second step then counts the log's rows.
        Dim messages As New List(Of String)
        Answer(Note(messages), Sub(f)
                                   rows.Add(CType(f, Log).lvLog.Items.Count)
                                   f.Close()
                               End Sub)
        main.bLog.PerformClick()
        Assert.Equal(1, messages.Count)
        ' rows is a list of strings, so the count was stored as "0".
        Assert.Equal("0", rows.Last)
        main.Close()
    End Sub

    <Fact>
    Public Sub ModsListsTheManifestsModsAndDeletesOne()
        Dim dataPath As String = NewDataPath()
        Dim modFile As String = MultiCmpMod(dataPath, "DeletedMod")
        ' A second mod without components, whose name contains "&", is expected not to be listed
        ' at all.
        MultiCmpMod(dataPath, "All Tracks & Cars")
        ' The mod's .rfm under Installed\rFm is expected to be deleted along with its manifest.
        Dim rfm As String = WriteMft(dataPath, Path.Combine("Installed", "rFm"), "DeletedMod.rfm", "rfm")
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()
        Dim rows As New List(Of String)
        Answer(Sub(f)
                   Dim mods As dMods = f
                   rows.AddRange(mods.lvMods.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & "|" & i.SubItems(1).Text))
                   SelectOnly(mods.lvMods, "DeletedMod")
                   mods.bDelMod.PerformClick()
                   rows.Add(mods.lvMods.Items.Count)
                   f.Close()
               End Sub)
        main.bMods.PerformClick()

        Assert.Equal({"DeletedMod|2.0", "0"}, rows)
        Assert.False(File.Exists(modFile))
        Assert.False(File.Exists(rfm))
        main.Close()
    End Sub
End Class
