Imports System.IO
Imports Microsoft.Win32
Imports rFactor2_Mod_Manager_Plus

Public Class PackageTests
    ''' <summary>
    ''' NewProfile points UserProfile at a fresh folder and returns its AppData\Roaming path. The
    ''' tests later read cmpinfo.dat and pkginfo.dat from that path.
    ''' </summary>
    Shared Function NewProfile() As String
        Dim profile As String = NewDataPath(False)
        Directory.CreateDirectory(Path.Combine(profile, "AppData", "Roaming"))
        Environment.SetEnvironmentVariable("UserProfile", profile)
        Return Path.Combine(profile, "AppData", "Roaming")
    End Function

    ' Packs one file into <component folder>\<sig>.mas with the ModMgr stand-in.
    Shared Sub Pack(ByVal mft As String, ByVal sig As String, ByVal fileName As String, ByVal text As String)
        Dim source As String = NewDataPath(False)
        File.WriteAllText(Path.Combine(source, fileName), text)
        Process.Start("ModMgr.exe", "-m""" & Path.Combine(Path.GetDirectoryName(mft), sig & ".mas") & """ """ & source & "/*.*""").WaitForExit()
    End Sub

    Shared Sub WithMas2(ByVal dataPath As String)
        ' This gives the data path a Support\Tools\MAS2.exe entry through WriteMft.
        ' PackageWithoutMas2OnlySaysSo leaves it out on purpose.
        WriteMft(dataPath, Path.Combine("Support", "Tools"), "MAS2.exe", "")
    End Sub

    <Fact>
    Public Sub ExportWritesCmpInfoForEachComponentOfTheMod()
        Dim dataPath As String = NewDataPath()
        Dim car As String = Component(dataPath, "Vehicles", "Exported Car", 2, "EXPORTEDCAR")
        MultiCmpMod(dataPath, "ExportedMod", "Exported Car:2")
        WithMas2(dataPath)
        Dim roaming As String = NewProfile(), output As String = NewDataPath(False)
        ResetRegistry(True, dataPath)
        Dim main As Form1 = StartMain()
        SelectOnly(main.lvComponents, "ExportedMod")
        Answer(ChooseFolder(output))

        ' The click is expected to throw a Win32Exception. cmpinfo.dat is read only after the
        ' throw, so the program must have written it before that point.
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() main.bExport.PerformClick())
        Dim cmpInfo As String() = File.ReadAllLines(Path.Combine(roaming, "cmpinfo.dat"))
        Assert.Equal({"[Component]", "Name=Exported Car", "Type=2", "Version=1.0"}, cmpInfo.Take(4))
        Assert.Contains("URL=" & DownloadAddress, cmpInfo)
        Assert.Contains("Location=" & output & "\Exported_Car_v1.0.rfcmp", cmpInfo)
        ' The lines that follow NumMASFiles name the one .mas file, found in the car component's
        ' folder and named by its signature.
        Assert.Equal({"NumMASFiles=1", "MASFile=" & Path.GetDirectoryName(car) & "\EXPORTEDCAR.mas"}, cmpInfo.SkipWhile(Function(l) Not l.StartsWith("NumMAS")).Take(2))
        main.Close()
    End Sub

    <Fact>
    Public Sub PackageWithoutMas2OnlySaysSo()
        ResetRegistry(True, NewDataPath())
        Dim main As Form1 = StartMain()
        Dim messages As New List(Of String)
        Answer(Note(messages))
        main.bPackager.PerformClick()
        Assert.Equal({"Unable to locate MAS2.exe. Check your Working Dir to be sure it is pointing to your DataPath and not your Core."}, messages)
        main.Close()
    End Sub

    <Fact>
    Public Sub BuildVModFillsTheSavedModAndWritesPkgInfoOrSaysWhatIsMissing()
        Dim dataPath As String = NewDataPath()
        Pack(Component(dataPath, "Vehicles", "Built Car", 2, "BUILTCAR"), "BUILTCAR", "car.veh", "Description=""Built Racer""" & vbCrLf)
        Pack(Component(dataPath, "Locations", "Built Track", 1, "BUILTTRACK"), "BUILTTRACK", "track.gdb", "EventName = Built Event" & vbCrLf)
        MultiCmpMod(dataPath, "BuiltPack", "Built Car:2", "Built Track:1")
        Dim roaming As String = NewProfile(), files As String = NewDataPath(False)
        File.WriteAllText(Path.Combine(files, "icon.dds"), "icon")
        File.WriteAllText(Path.Combine(files, "mod.rfm"), "rfm")
        ResetRegistry(True, dataPath)
        ' This builds the version stamp the dialog proposes: a two-digit year, a dot, then month
        ' and day.
        Dim today As String = DateTime.Now.ToString("yy") & "." & DateTime.Now.ToString("MMdd")
        ' Mono's registry keeps subkey names in lower case, so the saved mods are named so.
        For Each saved As String() In {({"builtmod", today & "3"}), ({"builtsame", today}), ({"builtold", "20.0101"})}
            ' Each mod created here gets an author, file paths and a version. builtnone, added
            ' below, gets only an author and no version.
            Dim modKey As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & saved(0))
            modKey.SetValue("author", "Tester")
            modKey.SetValue("filepath", Path.Combine(files, saved(0) & ".rfmod"))
            modKey.SetValue("rfmpath", Path.Combine(files, "mod.rfm"))
            modKey.SetValue("iconpath", Path.Combine(files, "icon.dds"))
            modKey.SetValue("version", saved(1))
        Next
        Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\builtnone").SetValue("author", "Tester")
        ' lastMod makes builtmod the mod that is preselected. That is why the first recorded entry
        ' includes its author.
        Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).SetValue("lastMod", "builtmod")
        Dim main As Form1 = StartMain()
        SelectOnly(main.lvComponents, "BuiltPack")
        Dim versions As New List(Of String)
        ' The handler records the preselected mod, then records the version shown for each mod it
        ' selects. It ends on builtmod so OK saves that mod. The two CloseIt handlers answer the
        ' dialogs opened by the two browse buttons.
        Answer(Sub(f)
                   Dim dialog As vmod = f
                   versions.Add(dialog.cbMods.Text & " " & dialog.tbAuth.Text & " " & dialog.tbVersion.Text)
                   For Each other As String In {"builtsame", "builtold", "builtnone", "builtmod"}
                       dialog.cbMods.SelectedItem = other
                       versions.Add(other & " " & dialog.tbVersion.Text)
                   Next
                   ' Cancelled browses keep the rFm and icon paths that OK copies.
                   dialog.bBrowseRfm.PerformClick()
                   dialog.bBrowseIcon.PerformClick()
                   dialog.OK_Button.PerformClick()
               End Sub, CloseIt, CloseIt)

        ' buildvMod is expected to throw, and pkginfo.dat must already be written by then. A
        ' stored version of today plus "3" is raised to today plus "4". A version of just today
        ' gains a "1". An older version or a missing one falls back to today.
        Assert.Throws(Of ComponentModel.Win32Exception)(Sub() main.buildvMod())
        Assert.Equal({"builtmod Tester " & today & "4", "builtsame " & today & "1", "builtold " & today, "builtnone " & today, "builtmod " & today & "4"}, versions)
        Dim pkgInfo As String() = File.ReadAllLines(Path.Combine(roaming, "pkginfo.dat"))
        Dim rfmMas As String = Path.Combine(Path.GetTempPath, "getmodmgr\builtmod.mas")
        Assert.Contains("RFM=" & rfmMas, pkgInfo)
        Assert.True(File.Exists(rfmMas))
        ' Each Track and Vehicle line pairs the component name and version with the EventName or
        ' Description packed into its .mas earlier.
        Assert.Equal({"NumTrackFiles=1", "Track=""Built Track v1.0,0"" ""Built Event,1""", "NumVehicleFiles=1", "Vehicle=""Built Car v1.0,0"" ""Built Racer,1"""},
                     pkgInfo.SkipWhile(Function(l) Not l.StartsWith("NumTrack")).Take(4))

        SelectOnly(main.lvComponents, "Built Car")
        Dim messages As New List(Of String)
        ' The "own" text lets the test prove that the refused build leaves pkginfo.dat untouched.
        File.WriteAllText(Path.Combine(roaming, "pkginfo.dat"), "own")
        Answer(Sub(f) CType(f, vmod).OK_Button.PerformClick(), Note(messages))
        ' With only a vehicle selected and no location, the build stops at the message and does
        ' not write pkginfo.dat.
        main.buildvMod()
        Assert.Equal({"You need to select at least one Vehicle and one Location component."}, messages)
        Assert.Equal("own", File.ReadAllText(Path.Combine(roaming, "pkginfo.dat")))
        main.Close()
    End Sub
End Class
