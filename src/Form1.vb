Imports Microsoft.Win32
Imports System.Net
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Text
Imports System.IO
Imports System.Threading
Imports System.Windows.Automation
Imports System.Windows.Input
Imports System.Text.RegularExpressions
Imports rFactor2_Mod_Manager_Plus.FolderSelect


Public Class Form1
    ''' <summary>
    ''' Credentials read from this tool's registry key in Form1_Load, sent URL-encoded with every
    ''' service request in this form and passed to the URLs dialogs in register and registerBySig.
    ''' </summary>
    Public user As String = ""
    Public password As String = ""
    ''' <summary>
    ''' Download URL returned by the lookup service, with spaces replaced by %20. The literal "bad
    ''' auth" marks a failed login for Form1_Load and FormClosing; fixURL, fixURLs and repackage
    ''' write this value into manifests, and bTestURL uses it as the base link in registered mode.
    ''' </summary>
    Public defGetmodUrl As String = ""
    ''' <summary>
    ''' Automation element of the running packager window. It is set by repackage, buildvMod and
    ''' runPackager, and clickButton reads it, including from the worker threads those methods
    ''' start.
    ''' </summary>
    Public mas2Window As AutomationElement
    ''' <summary>
    ''' Sorter created in New and assigned to the list; ColumnClick and Form1_Load set its column
    ''' and order before calling Sort.
    ''' </summary>
    Dim lvwColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Registry path under HKEY_CURRENT_USER for the mod manager settings, chosen in Form1_Load;
    ''' its Working Dir subkey holds the saved DataPaths.
    ''' </summary>
    Public modmgrBaseRegKey As String = ""
    ''' <summary>
    ''' One WebClient reused for every service call; each DownloadString call is synchronous and
    ''' blocks the UI thread until the reply arrives.
    ''' </summary>
    Dim wc As New WebClient
    ''' <summary>
    ''' Full path read from Core\data.path in Form1_Load when the core version test passes;
    ''' otherwise it keeps its initial value.
    ''' </summary>
    Public dataPath As String = ""

    ''' <summary>
    ''' Persists the DataPath list on close. It returns early when the login failed or when the last
    ''' Settings dialog ended with Cancel, which covers the closes requested from Form1_Load, so the
    ''' stored list is left untouched in those cases.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If defGetmodUrl = "bad auth" Then Exit Sub
        If Settings.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        'Save registry values for each datapath
        Dim regKey As RegistryKey
        Dim valueName As String
        ' Every existing value is deleted first, so a path removed from the combo box does not
        ' survive the rewrite below.
        For Each valueName In Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir").GetValueNames
            Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir", True).DeleteValue(valueName)
        Next

        ' The current text is written as File1, then each other non-blank item from File2 upward
        ' in list order, skipping the current path so it is not stored twice. Example: items A, B,
        ' C with B shown gives File1=B, File2=A, File3=C.
        Dim cnt As Integer = 2
        regKey = Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir", True)
        regKey.SetValue("File1", cbWorkingPath.Text)
        For Each item As String In cbWorkingPath.Items
            If item <> "" And item <> cbWorkingPath.Text Then
                Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir", True).SetValue("File" & cnt, item)
                cnt = cnt + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it is set through reflection; Form1_Load applies
    ''' it to the component list, which is cleared and refilled on every refresh.
    ''' </summary>
    Public Shared Sub SetDoubleBuffered(ByVal control As Control)
        GetType(Control).InvokeMember("DoubleBuffered", System.Reflection.BindingFlags.SetProperty Or
        System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic,
        Nothing, control, New Object() {True})
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetDoubleBuffered(Me.lvComponents)

        ' Chooses modmgrBaseRegKey. The relative paths resolve against the current directory. The
        ' second dot-separated part of the version file's first line is compared numerically with
        ' 859: "1.1108" gives 1108 and takes the per-install branch, while "1.850" falls back to
        ' the shared key.
        If FileIO.FileSystem.FileExists("..\Core\version.txt") Then
            Dim coreVersion As String = Regex.Split(FileIO.FileSystem.ReadAllText("..\Core\version.txt"), vbCrLf)(0)
            If coreVersion.Split(".")(1) > 859 Then
                dataPath = Path.GetFullPath(FileIO.FileSystem.ReadAllText("..\Core\data.path"))
                ' Each subkey other than the three fixed names is treated as an install. A subkey
                ' matches when its InstallPath contains the current directory, compared without
                ' case; there is no early exit, so the last match wins. A subkey without
                ' InstallPath throws on ToString and the empty Catch skips it. With no match,
                ' modmgrBaseRegKey keeps its previous value.
                For Each installKeyName As String In Registry.CurrentUser.OpenSubKey("Software\Image Space Incorporated\rFactor2 Mod Manager").GetSubKeyNames
                    If installKeyName = "Packages Dir" Or installKeyName = "Settings" Or installKeyName = "Working Dir" Then
                        Continue For
                    Else
                        Try
                            If Registry.CurrentUser.OpenSubKey("Software\Image Space Incorporated\rFactor2 Mod Manager\" & installKeyName).GetValue("InstallPath").ToString.ToLower.Contains(Path.GetFullPath(Environment.CurrentDirectory).ToLower) Then
                                modmgrBaseRegKey = "Software\Image Space Incorporated\rFactor2 Mod Manager\" & installKeyName
                            End If
                        Catch ex As Exception

                        End Try
                    End If
                Next
            Else
                ' An older core version uses the single shared key.
                modmgrBaseRegKey = "Software\Image Space Incorporated\rFactor2 Mod Manager"
            End If
        Else
            ' Without a core version file, the shared key is used as well.
            modmgrBaseRegKey = "Software\Image Space Incorporated\rFactor2 Mod Manager"
        End If

        ' The tool's own key missing means first run. The key is created before the prompt, so the
        ' prompt appears only once. A cancelled or failed login closes the form, and FormClosing
        ' then skips saving for the same reasons.
        Try
            If Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr") Is Nothing Then
                Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr")

                MsgBox("This it your first time using this tool. You need to supply your user name and password.")

                Settings.ShowDialog()
                If Settings.DialogResult = Windows.Forms.DialogResult.Cancel Then
                    Me.Close()
                    Exit Sub
                ElseIf defGetmodUrl = "bad auth" Then
                    Me.Close()
                    Exit Sub
                End If
            End If

            ' The Mods subkey is created up front; buildvMod writes one subkey per mod below it.
            If Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods") Is Nothing Then
                Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods")
            End If
        Catch ex As Exception
            ' Any registry error above is shown with the line number of the throwing frame, then
            ' the form closes; GetFileLineNumber gives 0 when no debug symbols are available.
            Dim ST As New StackTrace(ex, True)
            MsgBox(ex.Message & vbCrLf & "Line number:" & ST.GetFrame(0).GetFileLineNumber().ToString())
            Me.Close()
            Exit Sub
        End Try

        ' GetValue returns Nothing for a missing value, so an incomplete first-run setup leaves
        ' these empty.
        user = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).GetValue("user")
        password = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).GetValue("password")

        ' The reply's spaces become %20, so a reply of "bad auth" reads "bad%20auth" at the check
        ' below. The check after the Settings dialog compares the unencoded form.
        defGetmodUrl = wc.DownloadString("http://getmod.zensalia-racing.example/json/lookupurl.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(password)).Replace(" ", "%20")
        If defGetmodUrl = "bad%20auth" Then
            MsgBox("Your username and password needs updating.")
            Settings.ShowDialog()
            If defGetmodUrl = "bad auth" Then
                Me.Close()
                Exit Sub
            End If
        End If


        ' With no Working Dir key, the user must pick a folder now. A folder qualifies if it has
        ' an Installed subfolder or a Core\data.path file. Either way Load returns here, skipping
        ' the path loading, the initial refresh and the sort below.
        If Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir") Is Nothing Then
            Registry.CurrentUser.CreateSubKey(modmgrBaseRegKey & "\Working Dir")

            MsgBox("No DataPaths defined. You will need to add a DataPath.")
            Dim fbd As New FolderSelect.FolderSelectDialog
            fbd.ShowDialog()

            If FileIO.FileSystem.DirectoryExists(fbd.FileName & "\Installed") Or FileIO.FileSystem.FileExists(fbd.FileName & "\Core\data.path") Then
                If Not cbWorkingPath.Items.Contains(fbd.FileName) Then cbWorkingPath.Items.Insert(0, fbd.FileName)
                cbWorkingPath.Text = fbd.FileName
                Exit Sub
            Else
                MsgBox("This is not a valid DataPath")
                Exit Sub
            End If
        End If

        ' Saved paths are added in GetValueNames order, and duplicates are skipped. A path that no
        ' longer qualifies is left out of the list, so the rewrite in FormClosing also drops it
        ' from the registry.
        For Each valueName As String In Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir").GetValueNames
            Dim dirPath As String = Registry.CurrentUser.OpenSubKey(modmgrBaseRegKey & "\Working Dir").GetValue(valueName)

            If FileIO.FileSystem.DirectoryExists(dirPath & "\Installed") Or FileIO.FileSystem.FileExists(dirPath & "\Core\data.path") Then
                If Not cbWorkingPath.Items.Contains(dirPath) Then cbWorkingPath.Items.Add(dirPath)
            End If
        Next

        ' When no saved path survives, the user picks a folder; here only the Installed subfolder
        ' test is applied.
        If cbWorkingPath.Items.Count = 0 Then
            MsgBox("No DataPaths defined. You will need to add a DataPath.")
            Dim fbd As New FolderSelect.FolderSelectDialog
            fbd.ShowDialog()


            If FileIO.FileSystem.DirectoryExists(fbd.FileName & "\Installed") Then
                If Not cbWorkingPath.Items.Contains(fbd.FileName) Then cbWorkingPath.Items.Insert(0, fbd.FileName)
                cbWorkingPath.Text = fbd.FileName
                Exit Sub
            Else
                MsgBox("This is not a valid DataPath")
                Exit Sub
            End If
        Else
            ' Setting index 0 raises cbWorkingPath_SelectedIndexChanged, which forces installed
            ' mode and refreshes; the refresh below then runs once more for the current mode.
            cbWorkingPath.SelectedIndex = 0
        End If

        If cbInstalledOnly.Checked Then
            refreshComponents(tbSearch.Text)
        Else
            refreshComponentsReggedOnly(tbSearch.Text)
        End If

        ' Initial sort is on the first column, ascending.
        lvwColumnSorter.SortColumn = 0
        lvwColumnSorter.Order = SortOrder.Ascending

        lvComponents.Sort()
    End Sub

    ''' <summary>
    ''' Rebuilds the list in installed mode, where each item's Tag is a manifest file path.
    ''' register, fixURLs, bExport, buildvMod, bTestURL and bUnReg read the Tag back as a path while
    ''' installed mode is on. Selection and the top visible item are captured by Tag first and
    ''' restored at the end, so the user's place is kept when the same files are found again.
    ''' </summary>
    Sub refreshComponents(ByVal filter As String, Optional ByVal sig As String = "")
        Dim topItem As ListViewItem = lvComponents.TopItem
        Dim selectedItems As New List(Of String)
        For Each lvI As ListViewItem In lvComponents.SelectedItems
            selectedItems.Add(lvI.Tag)
        Next

        lvComponents.Items.Clear()

        If cbWorkingPath.Text = "" Then
            Exit Sub
        End If

        ' Registered components for this account are fetched on every refresh and deserialized
        ' into cmpClass objects, which are matched by signature below.
        Dim rfcmpjson As String = wc.DownloadString("http://getmod.zensalia-racing.example/json/listwithver.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(password))

        Dim js As New JavaScriptSerializer()
        Dim rfcmps As List(Of cmpClass) = js.Deserialize(Of List(Of cmpClass))(rfcmpjson)

        lvComponents.Items.Clear()
        Dim instPath As String


        'Check to see if working dir is the Core path. If so convert into DataPath
        instPath = cbWorkingPath.Text
        ' A Core folder is converted to its DataPath by using the raw text of Core\data.path as
        ' the path.
        If FileIO.FileSystem.FileExists(instPath & "\Core\data.path") Then instPath = FileIO.FileSystem.ReadAllText(instPath & "\Core\data.path")

        ' A path without Installed is removed. Setting index 0 raises SelectedIndexChanged, which
        ' refreshes with the next path, so invalid paths drop out one at a time until a valid one
        ' remains or the list is empty.
        If Not FileIO.FileSystem.DirectoryExists(instPath & "\Installed") Then
            cbWorkingPath.Items.Remove(cbWorkingPath.Text)
            If cbWorkingPath.Items.Count > 0 Then
                cbWorkingPath.SelectedIndex = 0
            Else
                lvComponents.Items.Clear()
            End If
            Exit Sub
        End If
        ' Scans every manifest under Installed at any depth. A manifest is skipped if it lacks a
        ' name, version or signature, if its type is 0 or below, if its name does not contain the
        ' filter (case-insensitive), or if its type is not Vehicle, Sounds or Location.
        For Each mftPath As String In FileIO.FileSystem.GetFiles(instPath & "\Installed", FileIO.SearchOption.SearchAllSubDirectories, "*.mft")
            Dim mft As New mftFile(mftPath, "")

            If mft.name Is Nothing Then Continue For
            If mft.version Is Nothing Then Continue For
            If mft.signature Is Nothing Then Continue For
            If mft.type <= 0 Then Continue For

            If filter <> "" Then
                If Not mft.name.ToLower.Contains(filter.ToLower) Then Continue For
            End If
            Dim cmpType As String = mft.TypeTypes(mft.type)
            If cmpType <> "Vehicle" And cmpType <> "Sounds" And cmpType <> "Location" Then Continue For

            Dim lvItem As New ListViewItem(mft.name)
            lvItem.Tag = mftPath
            lvItem.SubItems.Add(mft.version)
            lvItem.SubItems.Add(mft.TypeTypes(mft.type))
            ' Refreshing also edits manifests on disk. fixURL points a registered one at
            ' defGetmodUrl, and unfixURL restores the saved original URL of an unregistered one.
            ' fixURL skips the write when the URL already matches, and unfixURL skips it when
            ' there is no OrigUrl line.
            If IsRegistered(mft.signature, rfcmps) = True Then
                lvItem.SubItems.Add("Yes")
                fixURL(mftPath)
            Else
                lvItem.SubItems.Add("No")
                unfixURL(mftPath)
            End If
            ' The count is 0 when the signature is not registered.
            lvItem.SubItems.Add(getDownloadCount(mft.signature, rfcmps))

            lvComponents.Items.Add(lvItem)
        Next

        ' In the Manifests folder only type 13 entries are listed, labelled MultiCmp, with N/A in
        ' the registered column. The file named "all tracks & cars_10.mft" is always skipped. When
        ' filtering, a nameless manifest is skipped before ToLower is called on its name.
        If FileIO.FileSystem.DirectoryExists(instPath & "\Manifests") Then
            For Each mftItem As String In FileIO.FileSystem.GetFiles(instPath & "\Manifests", FileIO.SearchOption.SearchAllSubDirectories, "*.mft")
                If Path.GetFileName(mftItem).ToLower = "all tracks & cars_10.mft" Then
                    Continue For
                End If
                Dim mft As New mftFile(mftItem, "")
                If filter <> "" Then
                    If mft.name Is Nothing OrElse Not mft.name.ToLower.Contains(filter.ToLower) Then Continue For
                End If
                If mft.type = 13 Then
                    Dim lvItem As New ListViewItem(mft.name)
                    lvItem.Tag = mftItem
                    lvItem.SubItems.Add(mft.version)
                    lvItem.SubItems.Add("MultiCmp")
                    If IsNothing(mft.url) Then mft.url = ""
                    lvItem.SubItems.Add("N/A")

                    lvComponents.Items.Add(lvItem)
                End If
            Next
        End If

        ' Items whose Tag was selected before the refresh are selected again.
        For Each lvI As ListViewItem In lvComponents.Items
            If selectedItems.Contains(lvI.Tag) Then
                lvI.Selected = True
            End If
        Next
        ' The first item with the old top item's Tag is scrolled back to the top.
        If Not IsNothing(topItem) Then
            For Each lvi As ListViewItem In lvComponents.Items
                If lvi.Tag = topItem.Tag Then
                    lvComponents.TopItem = lvi
                    Exit Sub
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Registered mode lists every component the service returns, whether installed or not. The Tag
    ''' is the signature string, not a path, and nothing on disk is changed. The filter is matched
    ''' against the description without case, and an empty filter lists all, because every string
    ''' contains the empty string.
    ''' </summary>
    Sub refreshComponentsReggedOnly(ByVal filter As String)


        Dim topItem As ListViewItem = lvComponents.TopItem

        Dim selectedItems As New List(Of String)
        For Each lvI As ListViewItem In lvComponents.SelectedItems
            selectedItems.Add(lvI.Tag)
        Next

        lvComponents.Items.Clear()

        If cbWorkingPath.Text = "" Then
            Exit Sub
        End If

        Dim rfcmpjson As String = wc.DownloadString("http://getmod.zensalia-racing.example/json/listwithver.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(password))

        Dim js As New JavaScriptSerializer()
        Dim rfcmps As List(Of cmpClass) = js.Deserialize(Of List(Of cmpClass))(rfcmpjson)

        For Each cmp As cmpClass In rfcmps
            If cmp.description.ToLower.Contains(filter.ToLower) Then


                Dim lvItem As New ListViewItem
                lvItem.Tag = cmp.sig
                lvItem.Text = cmp.description
                lvItem.SubItems.Add(cmp.version)
                lvItem.SubItems.Add(cmp.category)
                lvItem.SubItems.Add("Yes")
                lvItem.SubItems.Add(cmp.downloads)

                lvComponents.Items.Add(lvItem)
            End If
        Next

        For Each lvI As ListViewItem In lvComponents.Items
            If selectedItems.Contains(lvI.Tag) Then
                lvI.Selected = True
            End If
        Next
        If Not IsNothing(topItem) Then
            For Each lvi As ListViewItem In lvComponents.Items
                If lvi.Tag = topItem.Tag Then
                    lvComponents.TopItem = lvi
                    Exit Sub
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' A linear search with an exact, case-sensitive signature comparison; an empty list gives
    ''' False.
    ''' </summary>
    Public Function IsRegistered(ByVal sig As String, ByVal cmps As List(Of cmpClass)) As Boolean
        For Each cmp As cmpClass In cmps
            If cmp.sig = sig Then
                Return True
            End If

        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the download count of the first entry with this signature, or 0 when none matches.
    ''' </summary>
    Public Function getDownloadCount(ByVal sig As String, ByVal cmps As List(Of cmpClass)) As Integer
        For Each cmp As cmpClass In cmps
            If cmp.sig = sig Then
                Return cmp.downloads
            End If

        Next
        Return 0
    End Function

    Private Sub bRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRefresh.Click
        If cbInstalledOnly.Checked Then
            refreshComponents(tbSearch.Text)
        Else
            refreshComponentsReggedOnly(tbSearch.Text)
        End If
        lvComponents.Focus()
    End Sub

    ''' <summary>
    ''' Builds a link of the form &lt;url&gt;?sig=&lt;signature&gt; for each selected item. In
    ''' installed mode both parts come from the manifest, so after fixURL the link uses the service
    ''' URL. In registered mode it uses defGetmodUrl and the Tag. Clipboard failures, such as the
    ''' clipboard being held by another process, are ignored.
    ''' </summary>
    Private Sub bTestURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bTestURL.Click
        For Each lvi As ListViewItem In lvComponents.SelectedItems
            Dim sig As String
            Dim url As String = defGetmodUrl
            If cbInstalledOnly.Checked Then
                Dim mftFile As New mftFile(lvi.Tag, "")
                sig = mftFile.signature
                url = mftFile.url
            Else
                sig = lvi.Tag
            End If

            Try
                Clipboard.SetText(url & "?sig=" & sig)
            Catch ex As Exception

            End Try
            ' Key state is read at the moment each item is handled. With Shift held and the test
            ' tool present in the current directory, the tool runs with URL: and
            ' FILE:"<name>.rfcmp" arguments, waits for it and stops after the first item. With
            ' Ctrl held, only the clipboard is set.
            If Keyboard.IsKeyDown(Key.LeftShift) Or Keyboard.IsKeyDown(Key.RightShift) Then
                If FileIO.FileSystem.FileExists("GetModTest.exe") Then
                    Dim runTest As New Process
                    runTest.StartInfo.FileName = "GetModTest.exe"
                    runTest.StartInfo.Arguments = "URL:" & url & "?sig=" & sig & " FILE:""" & lvi.Text & ".rfcmp"""
                    runTest.Start()
                    runTest.WaitForExit()
                    Exit Sub
                End If
            End If
            If Not (Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)) Then
                ' Process.Start with a URL opens it in the default browser.
                Process.Start(url & "?sig=" & sig)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Refreshes after the dialog, because the credentials may have changed.
    ''' </summary>
    Private Sub bSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSettings.Click
        Settings.ShowDialog()
        If cbInstalledOnly.Checked Then
            refreshComponents(tbSearch.Text)
        Else
            refreshComponentsReggedOnly(tbSearch.Text)
        End If
    End Sub

    ''' <summary>
    ''' Points a manifest at defGetmodUrl and keeps the old value for unfixURL. "URL=old" becomes
    ''' "OrigURL=old" followed by "URL=&lt;new&gt;"; with no URL line, "URL=&lt;new&gt;" and
    ''' "OrigUrl=&lt;nourl&gt;" are appended. Lines split on CRLF, blank lines are dropped and the
    ''' file is rewritten as ASCII.
    ''' </summary>
    Sub fixURL(ByVal mftFilePath As String)
        Dim mft As New mftFile(mftFilePath, "")
        Dim out As New StringBuilder
        Dim urlFound As Boolean = False
        For Each line As String In System.Text.RegularExpressions.Regex.Split(FileIO.FileSystem.ReadAllText(mftFilePath), vbCrLf)
            If line.ToLower.StartsWith("url=") Then
                urlFound = True
                ' Compares the text between the first and second "=" without case. On a match the
                ' method returns before writing, so an up-to-date manifest is left as it is.
                If line.ToLower.Split("=")(1) = defGetmodUrl.ToLower Then
                    Exit Sub
                End If
                out.Append("Orig" & line & vbCrLf)
                out.Append("URL=" & defGetmodUrl & vbCrLf)
            Else
                If line <> "" Then out.Append(line & vbCrLf)
            End If
        Next
        If Not urlFound Then
            out.Append("URL=" & defGetmodUrl & vbCrLf)
            out.Append("OrigUrl=<nourl>" & vbCrLf)
        End If
        FileIO.FileSystem.WriteAllText(mftFilePath, out.ToString, False, System.Text.Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' Reverses fixURL. Every URL= line is dropped, and the OrigUrl line becomes a URL= line
    ''' holding everything after its first "=". The &lt;nourl&gt; marker leaves the manifest with no
    ''' URL line. The file is written only when an OrigUrl line exists, so a manifest fixURL never
    ''' touched stays as it is. Blank lines are dropped.
    ''' </summary>
    Sub unfixURL(ByVal mftFilePath As String)
        Dim out As New StringBuilder
        Dim urlFound As Boolean = False
        Dim origUrlFound As Boolean = False
        For Each line As String In System.Text.RegularExpressions.Regex.Split(FileIO.FileSystem.ReadAllText(mftFilePath), vbCrLf)
            If line.ToLower.StartsWith("url=") Then
                urlFound = True
            ElseIf line.ToLower.StartsWith("origurl=") Then
                origUrlFound = True
                If line.ToLower.Split("=")(1) <> "<nourl>" Then
                    out.Append("URL=" & line.Substring(line.IndexOf("=") + 1) & vbCrLf)
                End If
            Else
                If line <> "" Then out.Append(line & vbCrLf)
            End If
        Next
        If origUrlFound Then FileIO.FileSystem.WriteAllText(mftFilePath, out.ToString, False, System.Text.Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' For a MultiCmp item, reads its component list, collects the Installed manifests named by
    ''' each Name= line that follows a [component] header, replaces the selection with them and
    ''' calls itself. Exit Sub after that call stops the loop over the replaced selection. For other
    ''' items, every URL= line is replaced and all other lines, including blanks, are kept.
    ''' </summary>
    Private Sub fixURLs()
        For Each lvi As ListViewItem In lvComponents.SelectedItems
            Dim mftFile As New mftFile(lvi.Tag, "")
            If mftFile.TypeTypes(mftFile.type) = "MultiCmp" Then
                Dim comps As New List(Of String)
                Dim inComp As Boolean = False
                For Each line As String In System.Text.RegularExpressions.Regex.Split(FileIO.FileSystem.ReadAllText(mftFile.cmpInfoPath), vbCrLf)
                    ' Only the first Name= line after each header counts, because inComp is reset
                    ' once it is used.
                    If line.ToLower.StartsWith("name=") And inComp Then
                        For Each cmp As String In FileIO.FileSystem.GetFiles(cbWorkingPath.Text & "\Installed", FileIO.SearchOption.SearchAllSubDirectories, line.Split("=")(1) & ".mft")
                            comps.Add(cmp)
                        Next
                        inComp = False

                    End If
                    If line.ToLower.Contains("[component]") Then
                        inComp = True
                    End If
                Next
                lvComponents.SelectedItems.Clear()
                For Each item As ListViewItem In lvComponents.Items
                    If comps.Contains(item.Tag) Then
                        item.Selected = True
                    End If
                Next
                fixURLs()
                Exit Sub
            End If


            Dim out As New StringBuilder
            For Each line As String In System.Text.RegularExpressions.Regex.Split(FileIO.FileSystem.ReadAllText(lvi.Tag), vbCrLf)
                If line.ToLower.StartsWith("url=") Then
                    out.AppendLine("URL=" & defGetmodUrl)
                Else
                    out.AppendLine(line)
                End If


            Next

            FileIO.FileSystem.WriteAllText(lvi.Tag, out.ToString, False, System.Text.Encoding.ASCII)
            ' Writes the new URL into the item's fourth column.
            lvi.SubItems(3).Text = defGetmodUrl
        Next
    End Sub

    ''' <summary>
    ''' Only calls fixURLs.
    ''' </summary>
    Private Sub bChangeURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        fixURLs()

    End Sub

    ''' <summary>
    ''' Dispatches on the mode, because the Tag holds a manifest path in installed mode and a
    ''' signature otherwise.
    ''' </summary>
    Private Sub bRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRegister.Click
        If cbInstalledOnly.Checked Then
            register()
        Else
            registerBySig()
        End If
    End Sub

    ''' <summary>
    ''' Opens one URLs dialog per selected item, filled with the signature Tag, the credentials, the
    ''' version column and the name; OK refreshes the list in the current mode.
    ''' </summary>
    Private Sub registerBySig()
        For Each lvI As ListViewItem In lvComponents.SelectedItems

            Dim url As New URLs()
            url.sig = lvI.Tag
            url.user = user
            url.pass = password
            url.version = lvI.SubItems(1).Text
            url.Text = lvI.Text + ": Download URLs"
            url.cmpName = lvI.Text

            url.ShowDialog()
            If url.DialogResult = Windows.Forms.DialogResult.OK Then
                If cbInstalledOnly.Checked Then
                    refreshComponents(tbSearch.Text)
                Else
                    refreshComponentsReggedOnly(tbSearch.Text)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' A MultiCmp item is expanded into its installed sub-components, which are selected in its
    ''' place; this method then calls itself to handle them and returns. Every other selected item
    ''' opens a URLs dialog filled from its manifest.
    ''' </summary>
    Private Sub register()
        For Each lvI As ListViewItem In lvComponents.SelectedItems

            Dim mftFile As New mftFile(lvI.Tag, "")
            If mftFile.TypeTypes(mftFile.type) = "MultiCmp" Then
                lvI.Selected = False
                Dim cmpInfos As New List(Of mftFile)
                Dim inComp As Boolean = False
                Dim multiCmpInfoFile As New StringBuilder
                ' Each line containing [component] starts a new text block, and lines before the
                ' first header are ignored. Each finished block is parsed by the mftFile
                ' constructor from text, with an empty path. The last block is added after the
                ' loop, so a file with no header adds one entry parsed from empty text.
                For Each line As String In System.Text.RegularExpressions.Regex.Split(FileIO.FileSystem.ReadAllText(mftFile.cmpInfoPath), vbCrLf)
                    If line.ToLower.Contains("[component]") Then
                        If inComp = True Then
                            cmpInfos.Add(New mftFile("", multiCmpInfoFile.ToString))
                        End If
                        inComp = True
                        multiCmpInfoFile = New StringBuilder
                        multiCmpInfoFile.Append(line & vbCrLf)
                    Else
                        If inComp = True Then
                            multiCmpInfoFile.Append(line & vbCrLf)
                        End If
                    End If
                Next
                cmpInfos.Add(New mftFile("", multiCmpInfoFile.ToString))

                Dim selectedMfts As New List(Of String)
                ' Expected manifest path: <working
                ' path>\Installed\<folder>\<name>\<version>\<name>.mft, lowercased. Example:
                ' Vehicle "GT3" version "1.20" gives "<path>\installed\vehicles\gt3\1.20\gt3.mft".
                ' A type name not listed here adds nothing.
                For Each cmpInfo As mftFile In cmpInfos
                    Select Case cmpInfo.TypeTypes(cmpInfo.type)
                        Case "Location"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Locations\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Vehicle"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Vehicles\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Sounds"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Sounds\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "HUD"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\HUD\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Scripts"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Scripts\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Cometary"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Commentary\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Talent"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Talent\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Helmets"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Sounds\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Nations"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Sounds\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Showroom"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Showroom\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "UI"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\UI\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                        Case "Other"
                            selectedMfts.Add((cbWorkingPath.Text & "\Installed\Shared\" & cmpInfo.name & "\" & cmpInfo.version & "\" & cmpInfo.name & ".mft").ToLower)
                    End Select
                Next
                ' Backslashes become the platform separator; on Windows the paths are unchanged.
                selectedMfts = selectedMfts.ConvertAll(Function(mftPath) mftPath.Replace("\", Path.DirectorySeparatorChar))
                ' Clearing the search raises TextChanged when text was present, which refreshes
                ' the unfiltered list so sub-components hidden by the filter can be found. The
                ' refresh keeps the current selection.
                tbSearch.Text = ""
                For Each lvI2 As ListViewItem In lvComponents.Items
                    ' Both sides are lowercased, so the match ignores case.
                    If selectedMfts.Contains(lvI2.Tag.ToString.ToLower) Then
                        lvI2.Selected = True
                    End If

                Next
                ' The recursive call handles the new selection; returning right after keeps this
                ' loop from continuing over it.
                register()
                Exit Sub
            Else
                ' A single component opens the URLs dialog with its signature, category, name and
                ' version; OK refreshes the list in the current mode.
                Dim url As New URLs()
                url.sig = mftFile.signature
                url.cat = mftFile.TypeTypes(mftFile.type)
                url.user = user
                url.pass = password
                url.desc = mftFile.name
                url.version = mftFile.version
                url.type = mftFile.TypeTypes(mftFile.type)
                url.Text = mftFile.name + ": Download URLs"
                url.cmpName = mftFile.name

                url.ShowDialog()
                If url.DialogResult = Windows.Forms.DialogResult.OK Then
                    If cbInstalledOnly.Checked Then
                        refreshComponents(tbSearch.Text)
                    Else
                        refreshComponentsReggedOnly(tbSearch.Text)
                    End If

                End If

            End If


        Next

    End Sub

    Private Sub lvComponents_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvComponents.ColumnClick
        ' Determine whether the column is the same as the last column clicked.
        If e.Column = lvwColumnSorter.SortColumn Then
            ' Reverse the current sort direction for this column.
            If (lvwColumnSorter.Order = SortOrder.Ascending) Then
                lvwColumnSorter.Order = SortOrder.Descending
            Else
                lvwColumnSorter.Order = SortOrder.Ascending
            End If
        Else
            ' Set the column number that is to be sorted; default to ascending.
            lvwColumnSorter.SortColumn = e.Column
            lvwColumnSorter.Order = SortOrder.Ascending
        End If

        ' Perform the sort with these new sort options.
        lvComponents.Sort()
    End Sub

    ''' <summary>
    ''' Registration by double-click only runs when exactly one item is selected.
    ''' </summary>
    Private Sub lvComponents_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvComponents.DoubleClick
        If lvComponents.SelectedItems.Count = 1 Then
            If cbInstalledOnly.Checked Then
                register()
            Else
                registerBySig()
            End If
        End If
    End Sub

    Private Sub lvComponents_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvComponents.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The removed path is also dropped from the registry when FormClosing rewrites the list.
    ''' Setting index 0 triggers a refresh with the next path.
    ''' </summary>
    Private Sub bRemovePath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRemovePath.Click
        cbWorkingPath.Items.Remove(cbWorkingPath.Text)


        If cbWorkingPath.Items.Count > 0 Then
            cbWorkingPath.SelectedIndex = 0
        Else
            lvComponents.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Changing the path forces installed mode; if the box was unchecked, CheckedChanged refreshes
    ''' too. A folder that no longer exists is removed and the next one selected, which re-enters
    ''' this handler until an existing folder is found or the list is empty.
    ''' </summary>
    Private Sub cbWorkingPath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbWorkingPath.SelectedIndexChanged
        cbInstalledOnly.Checked = True
        If FileIO.FileSystem.DirectoryExists(cbWorkingPath.Text) Then
            refreshComponents(tbSearch.Text)
        Else
            lvComponents.Items.Clear()

            cbWorkingPath.Items.Remove(cbWorkingPath.Text)


            If cbWorkingPath.Items.Count > 0 Then
                cbWorkingPath.SelectedIndex = 0
            End If

        End If

    End Sub

    ''' <summary>
    ''' Only the Installed subfolder test applies here. A new path is inserted at the top and shown
    ''' as the current text.
    ''' </summary>
    Private Sub bBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bBrowse.Click
        Dim fbd As New FolderSelectDialog
        fbd.ShowDialog()

        If FileIO.FileSystem.DirectoryExists(fbd.FileName & "\Installed") Then
            If Not cbWorkingPath.Items.Contains(fbd.FileName) Then cbWorkingPath.Items.Insert(0, fbd.FileName)
            cbWorkingPath.Text = fbd.FileName
        Else
            MsgBox("This is not a valid DataPath")
        End If

    End Sub

    ''' <summary>
    ''' Each selected manifest is read for its [component] sections. The first Name= in each section
    ''' locates matching manifests under Installed, and each one is repackaged into the chosen
    ''' folder as &lt;name with underscores&gt;_v&lt;version&gt;.rfcmp; "My Car" at "1.0" gives
    ''' My_Car_v1.0.rfcmp. An empty folder name means the dialog was cancelled.
    ''' </summary>
    Private Sub bExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bExport.Click
        Dim fbd As New FolderSelectDialog
        fbd.ShowDialog()

        If fbd.FileName = "" Then Exit Sub

        Dim found As Boolean = False
        For Each lvi As ListViewItem In Me.lvComponents.SelectedItems
            For Each txtLine As String In Regex.Split(FileIO.FileSystem.ReadAllText(lvi.Tag), vbCrLf)
                If txtLine.ToLower.StartsWith("name=") And found = True Then
                    For Each cmpInfoPath As String In FileIO.FileSystem.GetFiles(cbWorkingPath.Text & "\Installed", FileIO.SearchOption.SearchAllSubDirectories, txtLine.Split("=")(1) & ".mft")
                        Dim cmpMft As New mftFile(cmpInfoPath, "")
                        repackage(cmpMft, fbd.FileName & "\" & cmpMft.name.Replace(" ", "_") & "_v" & cmpMft.version & ".rfcmp")
                    Next

                    found = False
                End If
                If txtLine.ToLower.Contains("[component]") Then
                    found = True
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes a cmpinfo.dat describing one component, then drives the packager's window through UI
    ''' Automation to build it. The packager must exist under Support\Tools of the working path.
    ''' </summary>
    Private Sub repackage(ByVal cmpInfo As mftFile, ByVal outputFileName As String)
        If Not FileIO.FileSystem.FileExists(cbWorkingPath.Text & "\Support\Tools\MAS2.exe") Then
            MsgBox("Unable to locate MAS2.exe. Check your Working Dir to be sure it is pointing to your DataPath and not your Core.")
            Exit Sub
        End If

        'Find cmpinfo.dat path
        Dim cmpInfoDatPath As String = ""
        ' The Roaming folder is used if it exists, otherwise the older Application Data layout.
        If FileIO.FileSystem.DirectoryExists(Environment.GetEnvironmentVariable("UserProfile") & "\AppData\Roaming") Then
            cmpInfoDatPath = Environment.GetEnvironmentVariable("UserProfile") & "\AppData\Roaming" & "\cmpinfo.dat"
        Else
            cmpInfoDatPath = Environment.GetEnvironmentVariable("UserProfile") & "\Application Data" & "\cmpinfo.dat"
        End If

        ' An existing cmpinfo.dat is moved to .temp and moved back at the end, so the user's own
        ' file survives. If none existed, the generated file is deleted instead.
        If FileIO.FileSystem.FileExists(cmpInfoDatPath) Then
            FileIO.FileSystem.MoveFile(cmpInfoDatPath, cmpInfoDatPath & ".temp", True)
        End If

        'save mas folder to cmpinfo.dat
        Dim cmpInfoText As New StringBuilder
        ' Fields come from the parsed manifest. URL is defGetmodUrl, so the package points at the
        ' service. Location is the output file. MinVersion stays blank unless positive.
        ' NumMASFiles is followed by one MASFile line per entry.
        cmpInfoText.AppendLine("[Component]")
        cmpInfoText.AppendLine("Name=" & cmpInfo.name)
        cmpInfoText.AppendLine("Type=" & cmpInfo.type)
        cmpInfoText.AppendLine("Version=" & cmpInfo.version)
        cmpInfoText.AppendLine("BaseVersion=")
        If cmpInfo.minversion > 0 Then
            cmpInfoText.AppendLine("MinVersion=" & cmpInfo.minversion)
        Else
            cmpInfoText.AppendLine("MinVersion=")
        End If

        cmpInfoText.AppendLine("Author=" & cmpInfo.author)
        cmpInfoText.AppendLine("Date=" & cmpInfo.cmpDate)
        cmpInfoText.AppendLine("ID=")
        cmpInfoText.AppendLine("URL=" & defGetmodUrl)
        cmpInfoText.AppendLine("Desc=" & cmpInfo.desc)
        cmpInfoText.AppendLine("Category=" & cmpInfo.category)
        cmpInfoText.AppendLine("Origin=" & cmpInfo.origin)
        cmpInfoText.AppendLine("Flags=0")
        cmpInfoText.AppendLine("CurLocation=0")
        cmpInfoText.AppendLine("NumLocations=1")
        cmpInfoText.AppendLine("Location=" & outputFileName)
        cmpInfoText.AppendLine("NumMASFiles=" & cmpInfo.masFiles.Count)
        For Each masFile In cmpInfo.masFiles
            cmpInfoText.AppendLine("MASFile=" & masFile)
        Next
        cmpInfoText.AppendLine("rFmFile=")
        cmpInfoText.AppendLine("IconFile=")
        cmpInfoText.AppendLine("SmallIconFile=")
        cmpInfoText.AppendLine("")
        cmpInfoText.AppendLine("CurComponent=0")

        'Save cmpinfo.dat to folder.
        FileIO.FileSystem.WriteAllText(cmpInfoDatPath, cmpInfoText.ToString, False, System.Text.Encoding.ASCII)

        'Launch MAS2 to create the file
        Dim repackageCmpProcess As New Process()
        repackageCmpProcess.StartInfo.FileName = """" & cbWorkingPath.Text & "\Support\Tools\MAS2.exe"""

        repackageCmpProcess.Start()
        ' Polls until the process has a main window, then looks up its automation element among
        ' the top-level windows.
        Do While repackageCmpProcess.MainWindowHandle = IntPtr.Zero
            System.Threading.Thread.Sleep(10)
        Loop
        mas2Window = GetAutomationElementFromProcessId(repackageCmpProcess.Id)

        ' Clicks run on new threads, so this thread keeps polling for the next screen's button
        ' even if an Invoke call does not return while the packager changes screens. These wait
        ' loops have no timeout; they end only when the named element appears.
        Dim pressCreate As New Thread(AddressOf clickButton)
        pressCreate.Start("Create the package file.")
        While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Create Single Cmp Package")) Is Nothing
            System.Threading.Thread.Sleep(100)
        End While

        Dim pressSingleCmp As New Thread(AddressOf clickButton)
        pressSingleCmp.Start("Create Single Cmp Package")

        While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Package")) Is Nothing
            System.Threading.Thread.Sleep(100)
        End While

        ' The last click runs on this thread, followed by a wait for the success text.
        clickButton("Package")
        While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Component packaging complete with no errors")) Is Nothing
            System.Threading.Thread.Sleep(100)
        End While

        ' The packager is killed once the success text appears, and then cmpinfo.dat is restored.
        repackageCmpProcess.Kill()
        'Restore original cmpinfo.dat
        If FileIO.FileSystem.FileExists(cmpInfoDatPath & ".temp") Then
            FileIO.FileSystem.MoveFile(cmpInfoDatPath & ".temp", cmpInfoDatPath, True)
        Else
            FileIO.FileSystem.DeleteFile(cmpInfoDatPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
        End If

    End Sub

    ''' <summary>
    ''' Invokes the first descendant of the packager window whose name equals buttonName. If none
    ''' exists yet, FindFirst returns Nothing and the call throws; on a worker thread that exception
    ''' reaches the UnhandledException handler registered in New.
    ''' </summary>
    Private Sub clickButton(ByVal buttonName As String)
        Dim invPattern As InvokePattern = DirectCast(mas2Window.FindFirst(TreeScope.Descendants,
New PropertyCondition(AutomationElement.NameProperty, buttonName)).GetCurrentPattern(InvokePattern.Pattern),
  InvokePattern)

        invPattern.Invoke()
    End Sub


    ''' <summary>
    ''' Walks the desktop's top-level children in the raw view and returns the first one owned by
    ''' the process id, or Nothing if none matches.
    ''' </summary>
    Private Function GetAutomationElementFromProcessId(ByVal processId As Integer) As AutomationElement


        Dim ProcessTargetWindow As AutomationElement
        ProcessTargetWindow = TreeWalker.RawViewWalker.GetFirstChild(AutomationElement.RootElement)

        While Not ProcessTargetWindow Is Nothing
            If ProcessTargetWindow.Current.ProcessId = processId Then
                Exit While
            End If
            ProcessTargetWindow = TreeWalker.RawViewWalker.GetNextSibling(ProcessTargetWindow)
        End While

        Return ProcessTargetWindow
    End Function

    ''' <summary>
    ''' The logger is registered right after InitializeComponent, so later failures are logged. The
    ''' sorter is created here because ColumnClick and Form1_Load use it.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptions

        lvwColumnSorter = New ListViewColumnSorter()
        lvComponents.ListViewItemSorter = lvwColumnSorter

    End Sub
    ''' <summary>
    ''' Appends the full exception text to GetModMgr.log in the current directory.
    ''' </summary>
    Private Shared Sub UnhandledExceptions(sender As Object, e As UnhandledExceptionEventArgs)
        FileIO.FileSystem.WriteAllText("GetModMgr.log", e.ExceptionObject.ToString, True)
    End Sub

    ''' <summary>
    ''' Escape clears the box, and the resulting TextChanged refreshes the list.
    ''' </summary>
    Private Sub tbSearch_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbSearch.KeyPress
        If e.KeyChar = ChrW(Keys.Escape) Then
            tbSearch.Clear()

        End If
    End Sub

    ''' <summary>
    ''' Every keystroke re-runs a refresh, and each refresh downloads the registered list from the
    ''' service again.
    ''' </summary>
    Private Sub tbSearch_TextChanged(sender As Object, e As EventArgs) Handles tbSearch.TextChanged
        If cbInstalledOnly.Checked Then
            refreshComponents(tbSearch.Text)
        Else
            refreshComponentsReggedOnly(tbSearch.Text)
        End If
    End Sub

    ''' <summary>
    ''' Runs the extractor tool from the current directory once per top-level .mas file and stops as
    ''' soon as outputPath\fileName exists. Returns that path, or "filenotfound". The output folder
    ''' is created first, and a file already there counts as found.
    ''' </summary>
    Public Function extractFile(ByVal fileName As String, ByVal installedPath As String, ByVal outputPath As String) As String
        FileIO.FileSystem.CreateDirectory(outputPath)
        For Each masFile As String In FileIO.FileSystem.GetFiles(installedPath, FileIO.SearchOption.SearchTopLevelOnly, "*.mas")
            Dim modMgrProcess As New Process
            modMgrProcess.StartInfo.FileName = Environment.CurrentDirectory & "\ModMgr.exe"
            modMgrProcess.StartInfo.Arguments = "-q -x""" & masFile & """ -o""" & outputPath & """ """ & fileName & """"
            modMgrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            modMgrProcess.Start()
            modMgrProcess.WaitForExit()
            If FileIO.FileSystem.FileExists(outputPath & "\" & fileName) Then Exit For
        Next
        If Not FileIO.FileSystem.FileExists(outputPath & "\" & fileName) Then
            Return "filenotfound"
        End If
        Return outputPath & "\" & fileName
    End Function

    ''' <summary>
    ''' Runs the extractor on every top-level .mas file with the given name or pattern, waiting for
    ''' each run. Returns the number of files in the output folder, including any left there from
    ''' before.
    ''' </summary>
    Public Function extractFiles(ByVal fileName As String, ByVal installedPath As String, ByVal outputPath As String) As Integer
        FileIO.FileSystem.CreateDirectory(outputPath)
        For Each masFile As String In FileIO.FileSystem.GetFiles(installedPath, FileIO.SearchOption.SearchTopLevelOnly, "*.mas")
            Dim modMgrProcess As New Process
            modMgrProcess.StartInfo.FileName = Environment.CurrentDirectory & "\ModMgr.exe"
            modMgrProcess.StartInfo.Arguments = "-q -x""" & masFile & """ -o""" & outputPath & """ """ & fileName & """"
            modMgrProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            modMgrProcess.Start()
            modMgrProcess.WaitForExit()
        Next

        Return FileIO.FileSystem.GetFiles(outputPath).Count

    End Function

    Private Sub bLog_Click(sender As Object, e As EventArgs) Handles bLog.Click

        Dim logWindow As New Log()
        logWindow.ShowDialog()

    End Sub

    ''' <summary>
    ''' Ctrl held builds a mod package; otherwise the packager is simply opened.
    ''' </summary>
    Private Sub bPackager_Click(sender As Object, e As EventArgs) Handles bPackager.Click
        If Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl) Then
            buildvMod()
        ElseIf Not (Keyboard.IsKeyDown(Key.LeftCtrl) Or Keyboard.IsKeyDown(Key.RightCtrl)) Then
            runPackager()
        End If
    End Sub

    ''' <summary>
    ''' Builds a mod package from the selected components. It does nothing unless the extractor tool
    ''' is in the current directory, and a cancelled dialog returns before any change. The dialog
    ''' values are stored under Mods\&lt;modName&gt;, and lastMod records the mod name.
    ''' </summary>
    Public Sub buildvMod()
        If FileIO.FileSystem.FileExists(Environment.CurrentDirectory & "\ModMgr.exe") Then

            Dim version As String = ""
            Dim auth As String = ""
            Dim modFilePath As String = ""
            Dim url As String = ""
            Dim desc As String = ""
            Dim rfmMasPath As String = ""
            Dim modDialog = New vmod()
            modDialog.ShowDialog()
            If modDialog.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            version = modDialog.version
            auth = modDialog.auth
            url = modDialog.url
            ' Output: the dialog path's folder and base name, plus _v<version>.rfmod. Example:
            ' "C:\Mods\Series.rfmod" with version "1.5" gives "C:\Mods\Series_v1.5.rfmod".
            modFilePath = Path.Combine(Path.GetDirectoryName(modDialog.path), Path.GetFileNameWithoutExtension(modDialog.path) & "_v" & version & ".rfmod")
            desc = modDialog.desc
            rfmMasPath = modDialog.rfmMasPath

            'Set Registry info for the mod
            If Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName) Is Nothing Then
                Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName)
            End If
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).SetValue("lastMod", modDialog.modName)

            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("author", modDialog.auth)
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("filepath", modDialog.path)
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("rfmpath", modDialog.rfmPath)
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("iconpath", modDialog.iconPath)
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("url", modDialog.url)
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("desc", modDialog.desc)
            Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr\Mods\" & modDialog.modName, True).SetValue("version", modDialog.version)

            Dim locs As New List(Of String), vehs As New List(Of String), snds As New List(Of String)

            Dim pkgInfoText As New StringBuilder

            pkgInfoText.AppendLine("[Package]")

            pkgInfoText.AppendLine("Name=" & modDialog.modName)
            pkgInfoText.AppendLine("Type=0")
            pkgInfoText.AppendLine("Version=" & modDialog.version)
            pkgInfoText.AppendLine("BaseVersion=")
            pkgInfoText.AppendLine("MinVersion=")

            pkgInfoText.AppendLine("Author=" & auth)
            ' Written as a Windows file time: 100-nanosecond intervals counted from 1601.
            pkgInfoText.AppendLine("Date=" & DateTime.Now.ToFileTimeUtc)
            pkgInfoText.AppendLine("ID=")
            pkgInfoText.AppendLine("URL=" & url)
            ' Line breaks in the description are replaced by Chr(15), and one more is appended.
            pkgInfoText.AppendLine("Desc=" & desc.Replace(vbNewLine, Chr(15)) & Chr(15))
            pkgInfoText.AppendLine("Category=0")
            pkgInfoText.AppendLine("Origin=0")
            pkgInfoText.AppendLine("Flags=0")
            pkgInfoText.AppendLine("CurLocation=0")
            pkgInfoText.AppendLine("NumLocations=1")
            pkgInfoText.AppendLine("Location=" & modFilePath)
            pkgInfoText.AppendLine("CurRFM=0")
            pkgInfoText.AppendLine("NumRFM=1")
            pkgInfoText.AppendLine("RFM=" & rfmMasPath)

            ' MultiCmp items are expanded as in register, but only list items of type Location,
            ' Sounds or Vehicle are selected. There is no recursion, because the next loop reads
            ' the updated selection.
            For Each lvi As ListViewItem In lvComponents.SelectedItems
                Dim mftFile As New mftFile(lvi.Tag, "")
                If mftFile.TypeTypes(mftFile.type) = "MultiCmp" Then
                    lvi.Selected = False

                    Dim cmpInfos As New List(Of mftFile)
                    Dim inComp As Boolean = False
                    Dim multiCmpInfoFile As New StringBuilder
                    For Each line As String In System.Text.RegularExpressions.Regex.Split(FileIO.FileSystem.ReadAllText(mftFile.cmpInfoPath), vbCrLf)
                        If line.ToLower.Contains("[component]") Then
                            If inComp = True Then
                                cmpInfos.Add(New mftFile("", multiCmpInfoFile.ToString))
                            End If
                            inComp = True
                            multiCmpInfoFile = New StringBuilder
                            multiCmpInfoFile.Append(line & vbCrLf)
                        Else
                            If inComp = True Then
                                multiCmpInfoFile.Append(line & vbCrLf)
                            End If
                        End If
                    Next
                    cmpInfos.Add(New mftFile("", multiCmpInfoFile.ToString))

                    Dim selectedMfts As New List(Of String)
                    For Each subCmp As mftFile In cmpInfos
                        Select Case subCmp.TypeTypes(subCmp.type)
                            Case "Location"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Locations\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Vehicle"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Vehicles\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Sounds"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Sounds\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "HUD"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\HUD\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Scripts"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Scripts\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Cometary"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Commentary\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Talent"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Talent\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Helmets"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Sounds\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Nations"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Sounds\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Showroom"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Showroom\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "UI"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\UI\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                            Case "Other"
                                selectedMfts.Add((cbWorkingPath.Text & "\Installed\Shared\" & subCmp.name & "\" & subCmp.version & "\" & subCmp.name & ".mft").ToLower)
                        End Select
                    Next

                    selectedMfts = selectedMfts.ConvertAll(Function(mftPath) mftPath.Replace("\", Path.DirectorySeparatorChar))
                    tbSearch.Text = ""
                    For Each lvItem As ListViewItem In lvComponents.Items
                        If selectedMfts.Contains(lvItem.Tag.ToString.ToLower) Then
                            If lvItem.SubItems(2).Text = "Location" Or lvItem.SubItems(2).Text = "Sounds" Or lvItem.SubItems(2).Text = "Vehicle" Then
                                lvItem.Selected = True
                            End If
                        End If
                    Next
                End If
            Next
            ' Each selected component adds entry lines. Files are extracted into a ~temp folder
            ' under the working path, which is deleted after each component.
            For Each lvi As ListViewItem In lvComponents.SelectedItems
                Dim showroomData As New StringBuilder
                Dim mftFile As New mftFile(lvi.Tag, "")

                Select Case mftFile.TypeTypes(mftFile.type)
                    Case "Location"
                        For Each masPath As String In FileIO.FileSystem.GetFiles(Path.GetDirectoryName(lvi.Tag.ToString), FileIO.SearchOption.SearchTopLevelOnly, "*.mas")
                            extractFiles("*.gdb", Path.GetDirectoryName(lvi.Tag.ToString), cbWorkingPath.Text & "\~temp")
                        Next
                        For Each gdbPath As String In FileIO.FileSystem.GetFiles(cbWorkingPath.Text & "\~temp", FileIO.SearchOption.SearchTopLevelOnly, "*.gdb")
                            Dim gdb As New gdbFile(gdbPath)
                            ' One line per track database, e.g. Track="Ring v1.0,0" "Ring GP,1".
                            locs.Add("Track=""" & mftFile.name & " v" & mftFile.version & ",0"" """ & gdb.EventName & ",1""")
                        Next
                        FileIO.FileSystem.DeleteDirectory(cbWorkingPath.Text & "\~temp", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                    Case "Vehicle"
                        For Each masPath As String In FileIO.FileSystem.GetFiles(Path.GetDirectoryName(lvi.Tag.ToString), FileIO.SearchOption.SearchTopLevelOnly, "*.mas")
                            extractFiles("*.veh", Path.GetDirectoryName(lvi.Tag.ToString), cbWorkingPath.Text & "\~temp")
                        Next
                        ' One line per vehicle component, listing each vehicle description:
                        ' Vehicle="GT3 v1.2,0" "Car A,1" "Car B,1", with the trailing space
                        ' trimmed.
                        showroomData.Append("Vehicle=""" & mftFile.name & " v" & mftFile.version & ",0"" ")
                        For Each vehPath As String In FileIO.FileSystem.GetFiles(cbWorkingPath.Text & "\~temp", FileIO.SearchOption.SearchTopLevelOnly, "*.veh")
                            Dim veh As New vehFile(vehPath)
                            showroomData.Append("""" & veh.Description & ",1"" ")
                        Next
                        FileIO.FileSystem.DeleteDirectory(cbWorkingPath.Text & "\~temp", FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                        vehs.Add(showroomData.ToString.Trim)
                    Case "Sounds"
                        ' Sounds need no extraction, only the name and version.
                        snds.Add("Sound=""" & mftFile.name & " v" & mftFile.version & ",0""")
                End Select

            Next
            ' Each count line comes before its entries.
            pkgInfoText.AppendLine("NumTrackFiles=" & locs.Count)
            For Each loc As String In locs
                pkgInfoText.AppendLine(loc)
            Next

            pkgInfoText.AppendLine("NumVehicleFiles=" & vehs.Count)
            For Each veh In vehs
                pkgInfoText.AppendLine(veh)
            Next

            pkgInfoText.AppendLine("NumOtherFiles=" & snds.Count)
            For Each snd In snds
                pkgInfoText.AppendLine(snd)
            Next

            pkgInfoText.AppendLine("rFmFile=")
            pkgInfoText.AppendLine("IconFile=")
            pkgInfoText.AppendLine("SmallIconFile=")
            pkgInfoText.AppendLine("")
            pkgInfoText.AppendLine("CurPackage=0")
            'Save pkgInfo to folder.
            Dim pkgInfoPath As String = ""
            ' Same location rule as cmpinfo.dat in repackage.
            If FileIO.FileSystem.DirectoryExists(Environment.GetEnvironmentVariable("UserProfile") & "\AppData\Roaming") Then
                pkgInfoPath = Environment.GetEnvironmentVariable("UserProfile") & "\AppData\Roaming" & "\pkginfo.dat"
            Else
                pkgInfoPath = Environment.GetEnvironmentVariable("UserProfile") & "\Application Data" & "\pkginfo.dat"
            End If

            'Finally launch MAS2 to create the file
            If locs.Count = 0 Or vehs.Count = 0 Then
                MsgBox("You need to select at least one Vehicle and one Location component.")
                Me.Cursor = System.Windows.Forms.Cursors.Arrow
                Exit Sub
            Else
                ' An existing pkginfo.dat is kept as .temp and restored after the build.
                If FileIO.FileSystem.FileExists(pkgInfoPath) Then
                    FileIO.FileSystem.MoveFile(pkgInfoPath, pkgInfoPath & ".temp", True)
                End If
                FileIO.FileSystem.WriteAllText(pkgInfoPath, pkgInfoText.ToString, False, System.Text.Encoding.ASCII)
                Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr", True).SetValue("version", modDialog.version)

                Dim buildModProcess As New Process()
                buildModProcess.StartInfo.FileName = """" & cbWorkingPath.Text & "\Support\Tools\MAS2.exe"""
                buildModProcess.StartInfo.WorkingDirectory = cbWorkingPath.Text
                buildModProcess.Start()
                Do While buildModProcess.MainWindowHandle = IntPtr.Zero
                    System.Threading.Thread.Sleep(10)
                Loop
                mas2Window = GetAutomationElementFromProcessId(buildModProcess.Id)


                ' Presses create, then Edit Existing Mod Package. Package is clicked only when
                ' autobuild is set; otherwise the user presses it, and this loop waits either way
                ' for the completion text.
                Dim pressCreate As New Thread(AddressOf clickButton)
                pressCreate.Start("Create the package file.")
                While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Edit Existing Mod Package")) Is Nothing
                    System.Threading.Thread.Sleep(100)
                End While

                Dim pressEditMod As New Thread(AddressOf clickButton)
                pressEditMod.Start("Edit Existing Mod Package")

                While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Package")) Is Nothing
                    System.Threading.Thread.Sleep(100)
                End While
                If modDialog.autobuild = True Then clickButton("Package")
                While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Mod Packaging complete with no errors")) Is Nothing _
                        And mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Mod Packaging complete with no errors")) Is Nothing
                    System.Threading.Thread.Sleep(100)
                End While


                ' The packager is killed after success and the previous pkginfo.dat is restored or
                ' the generated one deleted.
                buildModProcess.Kill()
                'Restore original pkginfo.dat
                If FileIO.FileSystem.FileExists(pkgInfoPath & ".temp") Then
                    FileIO.FileSystem.MoveFile(pkgInfoPath & ".temp", pkgInfoPath, True)
                Else
                    FileIO.FileSystem.DeleteFile(pkgInfoPath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.DoNothing)
                End If
                ' Removes the getmodmgr folder under the system temp path with all its contents.
                Dim dir As String = Path.Combine(Path.GetTempPath(), "getmodmgr")
                FileIO.FileSystem.DeleteDirectory(dir, FileIO.DeleteDirectoryOption.DeleteAllContents)

                Me.Cursor = System.Windows.Forms.Cursors.Arrow
            End If
        End If
    End Sub

    ''' <summary>
    ''' Launches the packager in the working path, presses create and waits until the
    ''' single-component button exists, then leaves the packager open for the user.
    ''' </summary>
    Sub runPackager()
        If Not FileIO.FileSystem.FileExists(cbWorkingPath.Text & "\Support\Tools\MAS2.exe") Then
            MsgBox("Unable to locate MAS2.exe. Check your Working Dir to be sure it is pointing to your DataPath and not your Core.")
            Exit Sub
        End If

        'Launch MAS2
        Dim packagerProcess As New Process
        packagerProcess.StartInfo.FileName = """" & cbWorkingPath.Text & "\Support\Tools\MAS2.exe"""
        packagerProcess.StartInfo.WorkingDirectory = cbWorkingPath.Text
        packagerProcess.Start()
        Do While packagerProcess.MainWindowHandle = IntPtr.Zero
            System.Threading.Thread.Sleep(10)
        Loop
        mas2Window = GetAutomationElementFromProcessId(packagerProcess.Id)

        Dim pressCreate As New Thread(AddressOf clickButton)
        pressCreate.Start("Create the package file.")
        While mas2Window.FindFirst(TreeScope.Descendants, New PropertyCondition(AutomationElement.NameProperty, "Create Single Cmp Package")) Is Nothing
            System.Threading.Thread.Sleep(100)
        End While

    End Sub

    ''' <summary>
    ''' Export and packaging read manifest paths from the Tag, so they are disabled in registered
    ''' mode, where the Tag is a signature. The list is then rebuilt for the new mode.
    ''' </summary>
    Private Sub cbInstalledOnly_CheckedChanged(sender As Object, e As EventArgs) Handles cbInstalledOnly.CheckedChanged
        If cbInstalledOnly.Checked = False Then
            Me.bExport.Enabled = False
            Me.bPackager.Enabled = False
            refreshComponentsReggedOnly(tbSearch.Text)
        Else
            Me.bExport.Enabled = True
            Me.bPackager.Enabled = True
            refreshComponents(tbSearch.Text)
        End If
    End Sub

    ''' <summary>
    ''' The dialog receives the current working path.
    ''' </summary>
    Private Sub bMods_Click(sender As Object, e As EventArgs) Handles bMods.Click
        Dim dmodsWindow As New dMods()
        dmodsWindow.datapath = cbWorkingPath.Text
        dmodsWindow.ShowDialog()
    End Sub

    ''' <summary>
    ''' Unregisters each selected signature, taken from the manifest or the Tag; replies are
    ''' ignored. In installed mode the following refresh also restores each manifest's original URL
    ''' through unfixURL.
    ''' </summary>
    Private Sub bUnReg_Click(sender As Object, e As EventArgs) Handles bUnReg.Click
        If cbInstalledOnly.Checked Then
            For Each lvi As ListViewItem In lvComponents.SelectedItems
                Dim mftFile As New mftFile(lvi.Tag, "")
                wc.DownloadString("http://getmod.zensalia-racing.example/json/unreg.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(password) & "&sig=" & mftFile.signature)

            Next
            refreshComponents(tbSearch.Text)
        Else
            For Each lvi As ListViewItem In lvComponents.SelectedItems
                wc.DownloadString("http://getmod.zensalia-racing.example/json/unreg.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(password) & "&sig=" & lvi.Tag)
            Next
            refreshComponentsReggedOnly(tbSearch.Text)
        End If
    End Sub
End Class
