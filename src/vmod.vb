' Collects a mod's release details in a dialog, packs its icon and rFm files into a temporary
' archive with ModMgr.exe, and exposes the results through public fields. On load, the mod list
' comes from subkeys of a per-user registry key. Choosing a mod saves it as "lastMod", fills the
' form from that mod's registry values and proposes a date-based version. The fields are set only
' when OK is clicked, after ModMgr.exe has exited, so callers should read them only after an OK
' result.
Imports System.IO
Imports Microsoft.Win32

Public Class vmod

    ''' <summary>
    ''' These fields have no declared type, so they hold whatever the text boxes and the registry
    ''' return; OK overwrites them, and until then modName keeps its previous value.
    ''' </summary>
    Public version, modName, auth, desc, url, path
    Public autobuild As Boolean
    ''' <summary>
    ''' The .mas archive that ModMgr.exe writes into the temporary "getmodmgr" folder.
    ''' </summary>
    Public rfmMasPath As String
    Public rfmPath As String
    Public iconPath As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        version = tbVersion.Text
        modName = cbMods.Text
        auth = tbAuth.Text
        desc = tbDesc.Text
        url = tbURL.Text
        path = tbFilePath.Text
        autobuild = cbAuto.Checked
        ' The folder is deleted and recreated so that the "*.*" pattern passed to ModMgr.exe picks
        ' up only the three files copied below.
        Dim workingDir As String = System.IO.Path.Combine(System.IO.Path.GetTempPath, "getmodmgr")
        If FileIO.FileSystem.DirectoryExists(workingDir) Then
            FileIO.FileSystem.DeleteDirectory(workingDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
        End If
        FileIO.FileSystem.CreateDirectory(workingDir)
        ' The same icon is copied under two names, each prefixed with the mod name.
        FileIO.FileSystem.CopyFile(tbIconPath.Text, System.IO.Path.Combine(workingDir, cbMods.Text & "SMICON.DDS"), True)
        FileIO.FileSystem.CopyFile(tbIconPath.Text, System.IO.Path.Combine(workingDir, cbMods.Text & "ICON.DDS"), True)
        FileIO.FileSystem.CopyFile(tbrFmPath.Text, System.IO.Path.Combine(workingDir, "DEFAULT.RFM"), True)
        Dim modMgrProcess As New System.Diagnostics.Process
        modMgrProcess.StartInfo.FileName = System.Environment.CurrentDirectory & "\ModMgr.exe"
        ' ModMgr.exe is looked up in the current working directory, not the executable's folder;
        ' -m names the output .mas, and the quoted wildcard names the inputs.
        modMgrProcess.StartInfo.Arguments = "-m""" & System.IO.Path.Combine(System.IO.Path.GetTempPath, "getmodmgr\" & modName & ".mas") & """ """ & System.IO.Path.Combine(System.IO.Path.GetTempPath, "getmodmgr\*.*") & """"
        modMgrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        modMgrProcess.Start()
        ' The call blocks until packing finishes, so rfmMasPath refers to a finished archive once
        ' the dialog closes.
        modMgrProcess.WaitForExit()
        rfmMasPath = System.IO.Path.Combine(System.IO.Path.GetTempPath, "getmodmgr\" & modName & ".mas")
        rfmPath = tbrFmPath.Text
        iconPath = tbIconPath.Text
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub vmod_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim names() As String
        names = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods").GetSubKeyNames
        For Each x In names
            cbMods.Items.Add(x)
        Next
        ' Setting Text to a name that is in the list selects that item.
        cbMods.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).GetValue("lastMod")
    End Sub

    Private Sub bBrowse_Click(sender As System.Object, e As System.EventArgs) Handles bBrowse.Click
        Dim dialog As New SaveFileDialog
        If tbFilePath.Text <> "" Then
            dialog.InitialDirectory = System.IO.Path.GetDirectoryName(tbFilePath.Text)
        End If
        dialog.Filter = "rFactor Mods (*.rfmod)|*.rfmod"
        dialog.FilterIndex = 0
        dialog.FileName = modName
        dialog.RestoreDirectory = True
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then tbFilePath.Text = dialog.FileName
    End Sub

    Private Sub cbMods_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbMods.SelectedIndexChanged
        ' Each change saves the selection as "lastMod", which Load restores next time.
        Dim reg As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True)
        reg.SetValue("lastMod", cbMods.Text)
        tbAuth.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("author")
        tbDesc.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("desc")
        tbFilePath.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("filepath")
        tbrFmPath.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("rfmpath")
        tbIconPath.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("iconpath")
        tbURL.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("url")

        version = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text, True).GetValue("version")
        ' A mod with no stored version falls back to "1.0", which never matches the date prefix,
        ' so it becomes today's prefix.
        If version = Nothing Then
            version = "1.0"
        End If
        ' The prefix is today's "yy.MMdd", 7 characters long. A stored value of exactly that
        ' prefix becomes the prefix plus 1. A stored prefix plus 3 becomes the prefix plus 4, and
        ' plus 12 becomes plus 13. Any other stored value is replaced by the bare prefix.
        If version.StartsWith(DateTime.Now.ToString("yy") & "." & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00")) Then
            Dim build As Integer
            If version.Length > 7 Then
                ' Everything after the 7-character prefix is converted to an integer, so the build
                ' number can have more than one digit.
                build = version.Substring(7)
                version = (DateTime.Now.ToString("yy") & "." & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00") & (build + 1))
            Else
                version = (DateTime.Now.ToString("yy") & "." & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00") & 1)
            End If
        Else
            version = DateTime.Now.ToString("yy") & "." & DateTime.Now.Month.ToString("00") & DateTime.Now.Day.ToString("00")
        End If
        tbVersion.Text = version

    End Sub

    Private Sub bDelete_Click(sender As System.Object, e As System.EventArgs) Handles bDelete.Click
        Try
            Registry.CurrentUser.DeleteSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & cbMods.Text)
            cbMods.Items.Remove(cbMods.Text)
            ' Selecting index 0 fires SelectedIndexChanged, which reloads the form for the first
            ' remaining mod. Any exception from the delete or the reselection is caught and
            ' discarded.
            cbMods.SelectedIndex = 0
        Catch ex As Exception

        End Try
    End Sub

    Private Sub bBrowseRfm_Click(sender As System.Object, e As System.EventArgs) Handles bBrowseRfm.Click
        Dim dialog As New OpenFileDialog
        dialog.Filter = "rFactor rFm (*.rFm)|*.rFm"
        dialog.FilterIndex = 0
        ' This dialog and the icon dialog below start from the mod name, but their filters
        ' restrict the choice to .rFm and .dds files respectively.
        dialog.FileName = modName
        dialog.RestoreDirectory = True
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then tbrFmPath.Text = dialog.FileName
    End Sub

    Private Sub bBrowseIcon_Click(sender As System.Object, e As System.EventArgs) Handles bBrowseIcon.Click
        Dim dialog As New OpenFileDialog
        dialog.Filter = "Icon (*.dds)|*.dds"
        dialog.FilterIndex = 0
        dialog.FileName = modName
        dialog.RestoreDirectory = True
        If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then tbIconPath.Text = dialog.FileName
    End Sub
End Class
