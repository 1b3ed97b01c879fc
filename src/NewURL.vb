''' <summary>
''' Modal dialog whose caller reads the public url and enabledURL fields once it returns OK.
''' </summary>
Public Class NewURL

    Public url As String
    Public enabledURL As Boolean

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        enabledURL = cbEnabled.Checked
        url = tbURL.Text
        ' Both fields are assigned only here, so they hold the entered values only when the dialog
        ' ends with OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NewURL_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
