<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class vmod
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.tbVersion = New System.Windows.Forms.TextBox()
        Me.tbAuth = New System.Windows.Forms.TextBox()
        Me.tbURL = New System.Windows.Forms.TextBox()
        Me.tbDesc = New System.Windows.Forms.TextBox()
        Me.tbFilePath = New System.Windows.Forms.TextBox()
        Me.bBrowse = New System.Windows.Forms.Button()
        Me.cbMods = New System.Windows.Forms.ComboBox()
        Me.bDelete = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbAuto = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.bBrowseRfm = New System.Windows.Forms.Button()
        Me.tbrFmPath = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.bBrowseIcon = New System.Windows.Forms.Button()
        Me.tbIconPath = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(383, 374)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'tbVersion
        '
        Me.tbVersion.Location = New System.Drawing.Point(75, 38)
        Me.tbVersion.Name = "tbVersion"
        Me.tbVersion.Size = New System.Drawing.Size(454, 20)
        Me.tbVersion.TabIndex = 2
        '
        'tbAuth
        '
        Me.tbAuth.Location = New System.Drawing.Point(75, 64)
        Me.tbAuth.Name = "tbAuth"
        Me.tbAuth.Size = New System.Drawing.Size(454, 20)
        Me.tbAuth.TabIndex = 3
        '
        'tbURL
        '
        Me.tbURL.Location = New System.Drawing.Point(75, 90)
        Me.tbURL.Name = "tbURL"
        Me.tbURL.Size = New System.Drawing.Size(454, 20)
        Me.tbURL.TabIndex = 4
        '
        'tbDesc
        '
        Me.tbDesc.Location = New System.Drawing.Point(75, 116)
        Me.tbDesc.Multiline = True
        Me.tbDesc.Name = "tbDesc"
        Me.tbDesc.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbDesc.Size = New System.Drawing.Size(454, 162)
        Me.tbDesc.TabIndex = 5
        '
        'tbFilePath
        '
        Me.tbFilePath.Location = New System.Drawing.Point(75, 342)
        Me.tbFilePath.Name = "tbFilePath"
        Me.tbFilePath.Size = New System.Drawing.Size(373, 20)
        Me.tbFilePath.TabIndex = 6
        '
        'bBrowse
        '
        Me.bBrowse.Location = New System.Drawing.Point(454, 340)
        Me.bBrowse.Name = "bBrowse"
        Me.bBrowse.Size = New System.Drawing.Size(75, 23)
        Me.bBrowse.TabIndex = 7
        Me.bBrowse.Text = "Browse"
        Me.bBrowse.UseVisualStyleBackColor = True
        '
        'cbMods
        '
        Me.cbMods.FormattingEnabled = True
        Me.cbMods.Location = New System.Drawing.Point(75, 12)
        Me.cbMods.Name = "cbMods"
        Me.cbMods.Size = New System.Drawing.Size(414, 21)
        Me.cbMods.TabIndex = 8
        '
        'bDelete
        '
        Me.bDelete.Location = New System.Drawing.Point(496, 12)
        Me.bDelete.Name = "bDelete"
        Me.bDelete.Size = New System.Drawing.Size(33, 23)
        Me.bDelete.TabIndex = 9
        Me.bDelete.Text = "X"
        Me.bDelete.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Name"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Version"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Author"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 93)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "URL"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 119)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Description"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 345)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Filename"
        '
        'cbAuto
        '
        Me.cbAuto.AutoSize = True
        Me.cbAuto.Checked = True
        Me.cbAuto.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbAuto.Location = New System.Drawing.Point(13, 377)
        Me.cbAuto.Name = "cbAuto"
        Me.cbAuto.Size = New System.Drawing.Size(70, 17)
        Me.cbAuto.TabIndex = 16
        Me.cbAuto.Text = "Autobuild"
        Me.cbAuto.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 287)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 19
        Me.Label7.Text = "rFm"
        '
        'bBrowseRfm
        '
        Me.bBrowseRfm.Location = New System.Drawing.Point(454, 282)
        Me.bBrowseRfm.Name = "bBrowseRfm"
        Me.bBrowseRfm.Size = New System.Drawing.Size(75, 23)
        Me.bBrowseRfm.TabIndex = 18
        Me.bBrowseRfm.Text = "Browse"
        Me.bBrowseRfm.UseVisualStyleBackColor = True
        '
        'tbrFmPath
        '
        Me.tbrFmPath.Location = New System.Drawing.Point(75, 284)
        Me.tbrFmPath.Name = "tbrFmPath"
        Me.tbrFmPath.Size = New System.Drawing.Size(373, 20)
        Me.tbrFmPath.TabIndex = 17
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 316)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(28, 13)
        Me.Label8.TabIndex = 22
        Me.Label8.Text = "Icon"
        '
        'bBrowseIcon
        '
        Me.bBrowseIcon.Location = New System.Drawing.Point(454, 311)
        Me.bBrowseIcon.Name = "bBrowseIcon"
        Me.bBrowseIcon.Size = New System.Drawing.Size(75, 23)
        Me.bBrowseIcon.TabIndex = 21
        Me.bBrowseIcon.Text = "Browse"
        Me.bBrowseIcon.UseVisualStyleBackColor = True
        '
        'tbIconPath
        '
        Me.tbIconPath.Location = New System.Drawing.Point(75, 313)
        Me.tbIconPath.Name = "tbIconPath"
        Me.tbIconPath.Size = New System.Drawing.Size(373, 20)
        Me.tbIconPath.TabIndex = 20
        '
        'vmod
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(541, 415)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.bBrowseIcon)
        Me.Controls.Add(Me.tbIconPath)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.bBrowseRfm)
        Me.Controls.Add(Me.tbrFmPath)
        Me.Controls.Add(Me.cbAuto)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bDelete)
        Me.Controls.Add(Me.cbMods)
        Me.Controls.Add(Me.bBrowse)
        Me.Controls.Add(Me.tbFilePath)
        Me.Controls.Add(Me.tbDesc)
        Me.Controls.Add(Me.tbURL)
        Me.Controls.Add(Me.tbAuth)
        Me.Controls.Add(Me.tbVersion)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "vmod"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "vmod"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents tbVersion As System.Windows.Forms.TextBox
    Friend WithEvents tbAuth As System.Windows.Forms.TextBox
    Friend WithEvents tbURL As System.Windows.Forms.TextBox
    Friend WithEvents tbDesc As System.Windows.Forms.TextBox
    Friend WithEvents tbFilePath As System.Windows.Forms.TextBox
    Friend WithEvents bBrowse As System.Windows.Forms.Button
    Friend WithEvents cbMods As System.Windows.Forms.ComboBox
    Friend WithEvents bDelete As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbAuto As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents bBrowseRfm As System.Windows.Forms.Button
    Friend WithEvents tbrFmPath As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents bBrowseIcon As System.Windows.Forms.Button
    Friend WithEvents tbIconPath As System.Windows.Forms.TextBox

End Class
