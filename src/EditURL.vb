''' <summary>
''' Modal dialog for editing a URL and its enabled flag: the constructor seeds the public fields and
''' controls, OK copies the controls back into the fields, and Cancel keeps the constructor values.
''' </summary>
Public Class EditURL

    Public url As String
    Public enabledURL As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        enabledURL = cbEnabled.Checked
        url = tbURL.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub New(ByVal url As String, ByVal enabled As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.url = url
        enabledURL = enabled
        tbURL.Text = url
        cbEnabled.Checked = enabled
    End Sub

    Private Sub EditURL_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Focus the box with all text selected, so typing replaces the current URL.
        tbURL.Select()
        tbURL.SelectAll()
    End Sub
End Class
