Imports Microsoft.Win32
Imports System.Net
Imports System.Web

Public Class Settings

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' CreateSubKey opens the key or creates it if missing, so the first save works too;
        ' Settings_Load reads these two values back from the same key.
        Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr").SetValue("user", tbUser.Text)
        Registry.CurrentUser.CreateSubKey("Software\Zalmevia Brisabex\GetModMgr").SetValue("password", tbPassword.Text)
        Form1.user = tbUser.Text
        Form1.password = tbPassword.Text
        Dim wc As New WebClient
        ' The credentials are URL-encoded so characters such as & or spaces can't break the query.
        ' The reply text becomes Form1's download address. If DownloadString throws, the exception
        ' leaves this handler before the lines below run, so the dialog stays open.
        Form1.defGetmodUrl = wc.DownloadString("http://getmod.zensalia-racing.example/json/lookupurl.php?user=" & HttpUtility.UrlEncode(Form1.user) & "&pass=" & HttpUtility.UrlEncode(Form1.password))
        ' This is what the ShowDialog caller receives; Cancel_Button_Click gives Cancel instead.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Settings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' GetValue returns an Object, which late binding turns into the box's text.
        tbUser.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr").GetValue("user")
        tbPassword.Text = Registry.CurrentUser.OpenSubKey("Software\Zalmevia Brisabex\GetModMgr").GetValue("password")
    End Sub
End Class
