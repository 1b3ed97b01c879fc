Imports System.Runtime.Serialization
Imports System.Web
Imports System.Web.Script.Serialization

''' <summary>
''' Holds one download entry as exchanged with the web service in JSON; the list view shows it as a
''' row whose first column is Yes/No, second the URL and third the download count.
''' </summary>
<Serializable()> _
<DataContract()> _
Public Class urlClass
    Private m_url As String
    ''' <summary>
    ''' 1 means enabled; on load any other value is shown as "No", and on OK "No" is sent back as 0.
    ''' </summary>
    Private m_enabled As Integer
    ''' <summary>
    ''' The download count is kept as text; it is set to 0 for new rows and for rows whose URL is
    ''' changed.
    ''' </summary>
    Private m_downloads As String

    Public Property url() As String
        Get
            Return m_url
        End Get
        Set(ByVal value As String)
            m_url = value
        End Set
    End Property

    Public Property enabled() As Integer
        Get
            Return m_enabled
        End Get
        Set(ByVal value As Integer)
            m_enabled = value
        End Set
    End Property

    Public Property downloads() As String
        Get
            Return m_downloads
        End Get
        Set(ByVal value As String)
            m_downloads = value
        End Set
    End Property

End Class
''' <summary>
''' Reads selected key=value settings from a text file into public fields; keys not matched are
''' ignored and fields keep their defaults.
''' </summary>
Public Class vehFile
    Public HDVehicle, Upgrades, Team, Description, Classes As String
    Public Number As Integer
    ''' <summary>
    ''' Reads until ReadLine returns Nothing, skipping lines that start with // after trimming; a
    ''' key seen again later overwrites the earlier value.
    ''' </summary>
    Public Sub New(vehFileName As String)
        Using sr As New System.IO.StreamReader(vehFileName)
            Dim line As String
            Do
                line = sr.ReadLine
                If Not line Is Nothing AndAlso Not line.Trim().StartsWith("//") Then
                    ' Select Case True takes the first case whose key text appears anywhere in the
                    ' lowercased line, so matching is case-insensitive, while the stored value
                    ' keeps its case.
                    Select Case True
                        Case line.ToLower.Trim.Contains("hdvehicle=")
                            ' The value is the text after the first "=", cut at the first "/" and
                            ' stripped of quotes, e.g. HDVehicle="car.hdv" //main gives car.hdv
                            ' followed by a space, because trailing spaces are not trimmed.
                            HDVehicle = line.Split("=")(1).Split("/")(0).Replace(Chr(34), "")
                        Case line.ToLower.Trim.Contains("upgrades=")
                            Upgrades = line.Split("=")(1).Split("/")(0).Replace(Chr(34), "")
                        Case line.ToLower.Trim.Contains("number=")
                            ' The text is converted to Integer implicitly; a value that cannot be
                            ' converted throws out of the constructor.
                            Number = line.Split("=")(1).Split("/")(0).Replace(Chr(34), "")
                        Case line.ToLower.Trim.Contains("team=")
                            Team = line.Split("=")(1).Split("/")(0).Replace(Chr(34), "")
                        Case line.ToLower.Trim.Contains("description=")
                            Description = line.Split("=")(1).Split("/")(0).Replace(Chr(34), "")
                        Case line.ToLower.Trim.Contains("classes=")
                            Classes = line.Split("=")(1).Split("/")(0).Replace(Chr(34), "")
                    End Select
                End If
            Loop While Not line Is Nothing
        End Using
    End Sub
End Class
''' <summary>
''' Dialog for editing the URL list of one signature: Load fetches the list from the service, the
''' buttons and keys edit the rows, and OK sends the whole list back.
''' </summary>
Public Class URLs
    Public cmpName As String = ""
    ''' <summary>
    ''' Set by the caller before the dialog is shown; sig is shown in tbSig and sent with every
    ''' request, and user and pass are used on OK, while Load uses Form1's credentials.
    ''' </summary>
    Public sig, version, type, json, user, pass, desc, cat As String

    ''' <summary>
    ''' Rebuilds urlClass entries from the rows in list order, reading the same columns that Load
    ''' fills, and keeps the serialized JSON in the json field.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim urlList As New List(Of urlClass)
        For Each item As ListViewItem In lvURLs.Items
            Dim srvData As New urlClass
            srvData.url = item.SubItems(1).Text
            If item.Text = "Yes" Then
                srvData.enabled = 1
            Else
                srvData.enabled = 0
            End If
            srvData.downloads = item.SubItems(2).Text
            urlList.Add(srvData)
        Next
        Dim j As New JavaScriptSerializer
        json = j.Serialize(urlList)
        Dim client As New System.Net.WebClient
        ' A non-empty list is posted as JSON with desc, cat and version; an empty list calls the
        ' unregister endpoint instead, so deleting every row unregisters the signature. If either
        ' request throws, DialogResult is never set and the form stays open.
        If urlList.Count > 0 Then

            client.UploadString("http://mods.example/json/updatereg.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(pass) & "&sig=" & sig & "&desc=" & HttpUtility.UrlEncode(desc) & "&cat=" & HttpUtility.UrlEncode(cat) & "&version=" & version, "POST", json)
        Else
            client.DownloadString("http://mods.example/json/unreg.php?user=" & HttpUtility.UrlEncode(user) & "&pass=" & HttpUtility.UrlEncode(pass) & "&sig=" & sig)
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub URLs_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Delete Then
            For Each item As ListViewItem In lvURLs.SelectedItems
                item.Remove()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills one row per entry, in the column order that OK_Button_Click reads back.
    ''' </summary>
    Private Sub URLs_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Dim client As New System.Net.WebClient
        json = client.DownloadString("http://mods.example/json/listurls.php?user=" & HttpUtility.UrlEncode(Form1.user) & "&pass=" & HttpUtility.UrlEncode(Form1.password) & "&sig=" & sig)
        Dim j As New JavaScriptSerializer
        Dim urlList As List(Of urlClass) = j.Deserialize(Of List(Of urlClass))(json)
        tbSig.Text = sig
        For Each url As urlClass In urlList
            Dim newLine As New ListViewItem
            If url.enabled = 1 Then
                newLine.Text = "Yes"
            Else
                newLine.Text = "No"
            End If
            newLine.SubItems.Add(url.url)
            newLine.SubItems.Add(url.downloads)
            lvURLs.Items.Add(newLine)
        Next
    End Sub
    ''' <summary>
    ''' Opens an EditURL dialog for each selected row in turn; a row whose dialog is cancelled is
    ''' left as it was.
    ''' </summary>
    Private Sub editURL()
        For Each lvi As ListViewItem In lvURLs.SelectedItems
            Dim enabledURL As Boolean = False
            If lvi.Text = "Yes" Then
                enabledURL = True
            End If
            Dim url As String = lvi.SubItems(1).Text
            Dim editURLWindow As New EditURL(url, enabledURL)
            editURLWindow.ShowDialog()
            If editURLWindow.DialogResult = Windows.Forms.DialogResult.OK Then

                If editURLWindow.enabledURL Then
                    lvi.Text = "Yes"
                Else
                    lvi.Text = "No"
                End If
                ' Only a changed URL resets the download count; toggling enabled alone keeps the
                ' count.
                If Not lvi.SubItems(1).Text = editURLWindow.url Then
                    lvi.SubItems(1).Text = editURLWindow.url
                    ' The Integer 0 is converted to the text "0".
                    lvi.SubItems(2).Text = 0
                End If
            End If
        Next
    End Sub

    Private Sub bEdit_Click(sender As Object, e As System.EventArgs) Handles bEdit.Click
        editURL()
    End Sub

    Private Sub bDel_Click(sender As Object, e As System.EventArgs) Handles bDel.Click
        For Each item As ListViewItem In lvURLs.SelectedItems
            item.Remove()
        Next
    End Sub

    ''' <summary>
    ''' Closing with OK but an empty URL adds nothing.
    ''' </summary>
    Private Sub bNew_Click(sender As Object, e As System.EventArgs) Handles bNew.Click
        Dim NewURLWindow As New NewURL
        NewURLWindow.ShowDialog()
        If NewURLWindow.DialogResult = Windows.Forms.DialogResult.OK Then
            If Not NewURLWindow.url = "" Then
                Dim add As New ListViewItem
                If NewURLWindow.enabledURL Then
                    add.Text = "Yes"
                Else
                    add.Text = "No"
                End If
                add.SubItems.Add(NewURLWindow.url)
                add.SubItems.Add(0)
                lvURLs.Items.Add(add)
            End If
        End If
    End Sub

    Private Sub lvURLs_DoubleClick(sender As Object, e As System.EventArgs) Handles lvURLs.DoubleClick
        ' Edits only when exactly one row is selected, whereas bEdit edits every selected row.
        If lvURLs.SelectedItems.Count = 1 Then
            editURL()
        End If
    End Sub

    Private Sub lvURLs_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lvURLs.MouseClick
        If lvURLs.SelectedItems.Count > 0 Then
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' GetModTest.exe is looked up relative to the current working directory.
                If FileIO.FileSystem.FileExists("GetModTest.exe") Then
                    Dim runTest As New Process
                    runTest.StartInfo.FileName = "GetModTest.exe"
                    ' Passes the first selected URL and a file named from the window caption
                    ' before its first colon, e.g. a caption "MyMod: URLs" gives
                    ' FILE:"MyMod.rfcmp".
                    runTest.StartInfo.Arguments = "URL:" & lvURLs.SelectedItems(0).SubItems(1).Text & " FILE:" & Chr(34) & Me.Text.Split(":")(0).Trim & ".rfcmp" & Chr(34)
                    runTest.Start()
                    ' Blocks the UI thread until the test program exits.
                    runTest.WaitForExit()
                End If
            End If
        End If

    End Sub

End Class
