Imports System.Net
Imports System.IO.Compression
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Runtime.Serialization.Formatters
Imports System.Web
Imports System.Web.Script.Serialization
''' <summary>
''' Record of seven string properties, each backed by its own private field, marked for binary and
''' data-contract serialization.
''' </summary>
<Serializable()> _
<DataContract()> _
Public Class cmpClass
    Private m_sig As String
    Private m_url As String
    Private m_username As String
    Private m_description As String
    Private m_downloads As String
    Private m_category As String
    Private m_version As String

    Public Property sig() As String
        Get
            Return m_sig
        End Get
        Set(ByVal value As String)
            m_sig = value
        End Set
    End Property

    Public Property url() As String
        Get
            Return m_url
        End Get
        Set(ByVal value As String)
            m_url = value
        End Set
    End Property

    Public Property username() As String
        Get
            Return m_username
        End Get
        Set(ByVal value As String)
            m_username = value
        End Set
    End Property

    Public Property description() As String
        Get
            Return m_description
        End Get
        Set(ByVal value As String)
            m_description = value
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

    Public Property category() As String
        Get
            Return m_category
        End Get
        Set(ByVal value As String)
            m_category = value
        End Set
    End Property

    Public Property version() As String
        Get
            Return m_version
        End Get
        Set(ByVal value As String)
            m_version = value
        End Set
    End Property

End Class

''' <summary>
''' One row of the download log; refreshLog fills a list of these from a JSON array by matching JSON
''' field names to these property names, and reads timestamp, ip, browser and url.
''' </summary>
<Serializable()> _
<DataContract()> _
Public Class logClass
    Private m_timestamp As String
    Private m_ip As String
    Private m_browser As String
    Private m_sig As String
    Private m_url As String

    Public Property timestamp() As String
        Get
            Return m_timestamp
        End Get
        Set(ByVal value As String)
            m_timestamp = value
        End Set
    End Property

    Public Property ip() As String
        Get
            Return m_ip
        End Get
        Set(ByVal value As String)
            m_ip = value
        End Set
    End Property

    Public Property browser() As String
        Get
            Return m_browser
        End Get
        Set(ByVal value As String)
            m_browser = value
        End Set
    End Property

    Public Property sig() As String
        Get
            Return m_sig
        End Get
        Set(ByVal value As String)
            m_sig = value
        End Set
    End Property

    Public Property url() As String
        Get
            Return m_url
        End Get
        Set(ByVal value As String)
            m_url = value
        End Set
    End Property
End Class
Public Class Log
    ''' <summary>
    ''' One WebClient kept for the form's lifetime and reused by every refreshLog call.
    ''' </summary>
    Private wc As WebClient = New WebClient
    ''' <summary>
    ''' Sets DialogResult to OK before closing so a caller that showed this form as a dialog gets OK
    ''' back.
    ''' </summary>
    Private Sub bOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub
    Private Sub Log_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetDoubleBuffered(lvLog)
    End Sub
    ''' <summary>
    ''' InitializeComponent must run first because refreshLog fills lvLog, so the log is downloaded
    ''' synchronously while the form is being built, before it is shown.
    ''' </summary>
    Sub New()
        InitializeComponent()
        refreshLog()
    End Sub
    ''' <summary>
    ''' DoubleBuffered is protected on Control, so it is set through reflection with the NonPublic
    ''' and Instance flags; the control then paints off-screen, which reduces flicker as rows are
    ''' added.
    ''' </summary>
    Public Shared Sub SetDoubleBuffered(ByVal control As Control) ' http://stackoverflow.com/questions/76993/how-to-double-buffer-net-controls-on-a-form
        GetType(Control).InvokeMember("DoubleBuffered", _
        Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic, _
        Nothing, control, New Object() {True})
    End Sub
    Public Sub refreshLog()
        ' Cleared before the download, so a failure leaves the list empty or holding only the rows
        ' added before the error.
        lvLog.Items.Clear()
        Try
            ' Blocking GET whose body must be a JSON array of log records; both values are
            ' URL-encoded so characters such as & or spaces don't break the query string.
            Dim plainTextLog As String = wc.DownloadString("http://modlog.example/json/log.php?user=" & HttpUtility.UrlEncode(Form1.user) & "&pass=" & HttpUtility.UrlEncode(Form1.password))
            Dim js As New JavaScriptSerializer()
            ' A JSON null gives Nothing here, and the loop below then throws, which the Catch
            ' turns into a message box.
            Dim entries As List(Of logClass) = js.Deserialize(Of List(Of logClass))(plainTextLog)
            For Each entry As logClass In entries
                Dim lvi As New ListViewItem
                ' A timestamp without an offset parses with unspecified kind, which ToLocalTime
                ' treats as UTC and shifts by the local offset; an unparseable value throws and
                ' ends the loop.
                lvi.Text = DateTime.Parse(entry.timestamp).ToLocalTime
                lvi.SubItems.Add(entry.ip)
                ' Yes appears only on an exact, case-sensitive match of the browser string;
                ' anything else, including a missing value, shows No.
                If entry.browser = "ISI nMotor" Then
                    lvi.SubItems.Add("Yes")
                Else
                    lvi.SubItems.Add("No")
                End If
                ' Column order is time, IP, yes/no, URL; lvLog_DoubleClick relies on the IP
                ' staying at sub-item index 1.
                lvi.SubItems.Add(entry.url)
                lvLog.Items.Add(lvi)
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub bRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bRefresh.Click
        refreshLog()
    End Sub

    Private Sub lvLog_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvLog.DoubleClick
        ' Does nothing with no selection; otherwise opens the first selected row's IP on an
        ' external lookup page in the default browser.
        If lvLog.SelectedItems.Count > 0 Then
            System.Diagnostics.Process.Start("http://www.ip-tracker.org/locator/ip-lookup.php?ip=" + lvLog.SelectedItems(0).SubItems(1).Text)
        End If
    End Sub
End Class
