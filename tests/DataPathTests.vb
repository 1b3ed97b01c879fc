Imports System.IO
Imports Microsoft.Win32
Imports rFactor2_Mod_Manager_Plus

Public Class DataPathTests
    <Fact>
    Public Sub DataPathsSavedOnCloseAreReadBackAndOneWithoutInstalledIsRefused()
        ' The refused path has no Installed folder. ResetRegistry stores all three paths as File1
        ' to File3.
        Dim first As String = NewDataPath(), refused As String = NewDataPath(False), second As String = NewDataPath()
        ResetRegistry(True, first, refused, second)
        Dim main As Form1 = StartMain()
        ' Both sides are sorted, because the order inside the combo box isn't part of the test.
        Assert.Equal({first, second}.OrderBy(Function(p) p), main.cbWorkingPath.Items.Cast(Of String).OrderBy(Function(p) p))

        main.cbWorkingPath.SelectedItem = second
        ' Closing the window saves the paths. The selected one becomes File1, the other becomes
        ' File2, and the refused one isn't written, so two values remain.
        main.Close()
        Assert.Equal(second, Registry.CurrentUser.OpenSubKey(WorkingDirKey).GetValue("File1"))
        Assert.Equal(first, Registry.CurrentUser.OpenSubKey(WorkingDirKey).GetValue("File2"))
        Assert.Equal(2, Registry.CurrentUser.OpenSubKey(WorkingDirKey).ValueCount)

        ' A new main window must read the same two paths back from what the close saved.
        main = StartMain()
        Assert.Equal({first, second}.OrderBy(Function(p) p), main.cbWorkingPath.Items.Cast(Of String).OrderBy(Function(p) p))
        main.Close()
    End Sub

    <Fact>
    Public Sub CoreFolderLeadsToItsDataPathAndTheInstallsOwnKey()
        Dim dataPath As String = NewDataPath()
        Component(dataPath, "Vehicles", "CoreCar", 2, "SIGCORE")
        Dim install As String = NewDataPath(False)
        Dim launcher As String = Path.Combine(install, "Launcher")
        ' The install folder holds Core\version.txt, and Core\data.path names the data path whose
        ' component should be listed.
        WriteMft(install, "Core", "version.txt", "1.1108")
        File.WriteAllText(Path.Combine(install, "Core", "data.path"), dataPath)
        Directory.CreateDirectory(launcher)
        ResetRegistry(True)
        ' The install's own key points InstallPath at the launcher folder and names the install
        ' folder as its working dir.
        Registry.CurrentUser.CreateSubKey("Software\Image Space Incorporated\rFactor2 Mod Manager\Install1").SetValue("InstallPath", launcher)
        Registry.CurrentUser.CreateSubKey("Software\Image Space Incorporated\rFactor2 Mod Manager\Install1\Working Dir").SetValue("File1", install)

        ' The program is started from the launcher folder, and it is expected to pick Install1 as
        ' its base key.
        Environment.CurrentDirectory = launcher
        Dim main As Form1 = StartMain()
        ' The current directory is put back so later tests don't start inside the launcher folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory

        Assert.Equal("Software\Image Space Incorporated\rFactor2 Mod Manager\Install1", main.modmgrBaseRegKey, ignoreCase:=True)
        Assert.Equal({"CoreCar|1.0|Vehicle|No|0"}, Listed(main))
        main.Close()
    End Sub
End Class
