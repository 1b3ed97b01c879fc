<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.lvComponents = New System.Windows.Forms.ListView()
        Me.chName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chVersion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chRegistered = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chDownloads = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.bRefresh = New System.Windows.Forms.Button()
        Me.bTestURL = New System.Windows.Forms.Button()
        Me.bSettings = New System.Windows.Forms.Button()
        Me.bRegister = New System.Windows.Forms.Button()
        Me.bExport = New System.Windows.Forms.Button()
        Me.cbWorkingPath = New System.Windows.Forms.ComboBox()
        Me.bBrowse = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.bRemovePath = New System.Windows.Forms.Button()
        Me.tbSearch = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.bLog = New System.Windows.Forms.Button()
        Me.bPackager = New System.Windows.Forms.Button()
        Me.cbInstalledOnly = New System.Windows.Forms.CheckBox()
        Me.bMods = New System.Windows.Forms.Button()
        Me.bUnReg = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvComponents
        '
        Me.lvComponents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvComponents.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chVersion, Me.chType, Me.chRegistered, Me.chDownloads})
        Me.lvComponents.FullRowSelect = True
        Me.lvComponents.Location = New System.Drawing.Point(13, 41)
        Me.lvComponents.Name = "lvComponents"
        Me.lvComponents.Size = New System.Drawing.Size(827, 319)
        Me.lvComponents.TabIndex = 1
        Me.lvComponents.UseCompatibleStateImageBehavior = False
        Me.lvComponents.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 234
        '
        'chVersion
        '
        Me.chVersion.Text = "Version"
        '
        'chType
        '
        Me.chType.Text = "Type"
        Me.chType.Width = 87
        '
        'chRegistered
        '
        Me.chRegistered.Text = "Registered"
        Me.chRegistered.Width = 86
        '
        'chDownloads
        '
        Me.chDownloads.Text = "Downloads"
        Me.chDownloads.Width = 100
        '
        'bRefresh
        '
        Me.bRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bRefresh.Location = New System.Drawing.Point(765, 12)
        Me.bRefresh.Name = "bRefresh"
        Me.bRefresh.Size = New System.Drawing.Size(75, 23)
        Me.bRefresh.TabIndex = 2
        Me.bRefresh.Text = "Refresh"
        Me.bRefresh.UseVisualStyleBackColor = True
        '
        'bTestURL
        '
        Me.bTestURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bTestURL.Location = New System.Drawing.Point(289, 367)
        Me.bTestURL.Name = "bTestURL"
        Me.bTestURL.Size = New System.Drawing.Size(75, 23)
        Me.bTestURL.TabIndex = 3
        Me.bTestURL.Text = "Test URL"
        Me.bTestURL.UseVisualStyleBackColor = True
        '
        'bSettings
        '
        Me.bSettings.Location = New System.Drawing.Point(13, 12)
        Me.bSettings.Name = "bSettings"
        Me.bSettings.Size = New System.Drawing.Size(75, 23)
        Me.bSettings.TabIndex = 4
        Me.bSettings.Text = "Login"
        Me.bSettings.UseVisualStyleBackColor = True
        '
        'bRegister
        '
        Me.bRegister.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bRegister.Location = New System.Drawing.Point(13, 367)
        Me.bRegister.Name = "bRegister"
        Me.bRegister.Size = New System.Drawing.Size(107, 23)
        Me.bRegister.TabIndex = 6
        Me.bRegister.Text = "Download URLs"
        Me.bRegister.UseVisualStyleBackColor = True
        '
        'bExport
        '
        Me.bExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bExport.Location = New System.Drawing.Point(208, 367)
        Me.bExport.Name = "bExport"
        Me.bExport.Size = New System.Drawing.Size(75, 23)
        Me.bExport.TabIndex = 7
        Me.bExport.Text = "Export"
        Me.bExport.UseVisualStyleBackColor = True
        '
        'cbWorkingPath
        '
        Me.cbWorkingPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbWorkingPath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWorkingPath.FormattingEnabled = True
        Me.cbWorkingPath.Location = New System.Drawing.Point(452, 368)
        Me.cbWorkingPath.Name = "cbWorkingPath"
        Me.cbWorkingPath.Size = New System.Drawing.Size(326, 21)
        Me.cbWorkingPath.TabIndex = 8
        '
        'bBrowse
        '
        Me.bBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bBrowse.Location = New System.Drawing.Point(784, 367)
        Me.bBrowse.Name = "bBrowse"
        Me.bBrowse.Size = New System.Drawing.Size(25, 23)
        Me.bBrowse.TabIndex = 9
        Me.bBrowse.Text = "B"
        Me.bBrowse.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(380, 372)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Working Dir:"
        '
        'bRemovePath
        '
        Me.bRemovePath.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bRemovePath.Location = New System.Drawing.Point(815, 367)
        Me.bRemovePath.Name = "bRemovePath"
        Me.bRemovePath.Size = New System.Drawing.Size(25, 23)
        Me.bRemovePath.TabIndex = 11
        Me.bRemovePath.Text = "X"
        Me.bRemovePath.UseVisualStyleBackColor = True
        '
        'tbSearch
        '
        Me.tbSearch.Location = New System.Drawing.Point(141, 14)
        Me.tbSearch.Name = "tbSearch"
        Me.tbSearch.Size = New System.Drawing.Size(250, 20)
        Me.tbSearch.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(94, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Search"
        '
        'bLog
        '
        Me.bLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bLog.Location = New System.Drawing.Point(684, 12)
        Me.bLog.Name = "bLog"
        Me.bLog.Size = New System.Drawing.Size(75, 23)
        Me.bLog.TabIndex = 14
        Me.bLog.Text = "Log"
        Me.bLog.UseVisualStyleBackColor = True
        '
        'bPackager
        '
        Me.bPackager.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bPackager.Location = New System.Drawing.Point(603, 12)
        Me.bPackager.Name = "bPackager"
        Me.bPackager.Size = New System.Drawing.Size(75, 23)
        Me.bPackager.TabIndex = 15
        Me.bPackager.Text = "Package"
        Me.bPackager.UseVisualStyleBackColor = True
        '
        'cbInstalledOnly
        '
        Me.cbInstalledOnly.AutoSize = True
        Me.cbInstalledOnly.Checked = True
        Me.cbInstalledOnly.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbInstalledOnly.Location = New System.Drawing.Point(397, 16)
        Me.cbInstalledOnly.Name = "cbInstalledOnly"
        Me.cbInstalledOnly.Size = New System.Drawing.Size(89, 17)
        Me.cbInstalledOnly.TabIndex = 16
        Me.cbInstalledOnly.Text = "Installed Only"
        Me.cbInstalledOnly.UseVisualStyleBackColor = True
        '
        'bMods
        '
        Me.bMods.Location = New System.Drawing.Point(522, 12)
        Me.bMods.Name = "bMods"
        Me.bMods.Size = New System.Drawing.Size(75, 23)
        Me.bMods.TabIndex = 17
        Me.bMods.Text = "Mods"
        Me.bMods.UseVisualStyleBackColor = True
        '
        'bUnReg
        '
        Me.bUnReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bUnReg.Location = New System.Drawing.Point(127, 367)
        Me.bUnReg.Name = "bUnReg"
        Me.bUnReg.Size = New System.Drawing.Size(75, 23)
        Me.bUnReg.TabIndex = 18
        Me.bUnReg.Text = "Unregister"
        Me.bUnReg.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 401)
        Me.Controls.Add(Me.bUnReg)
        Me.Controls.Add(Me.bMods)
        Me.Controls.Add(Me.cbInstalledOnly)
        Me.Controls.Add(Me.bPackager)
        Me.Controls.Add(Me.bLog)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbSearch)
        Me.Controls.Add(Me.bRemovePath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bBrowse)
        Me.Controls.Add(Me.cbWorkingPath)
        Me.Controls.Add(Me.bExport)
        Me.Controls.Add(Me.bRegister)
        Me.Controls.Add(Me.bSettings)
        Me.Controls.Add(Me.bTestURL)
        Me.Controls.Add(Me.bRefresh)
        Me.Controls.Add(Me.lvComponents)
        Me.MinimumSize = New System.Drawing.Size(868, 440)
        Me.Name = "Form1"
        Me.ShowIcon = False
        Me.Text = "GetMod Manager"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvComponents As System.Windows.Forms.ListView
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader
    Friend WithEvents bRefresh As System.Windows.Forms.Button
    Friend WithEvents bTestURL As System.Windows.Forms.Button
    Friend WithEvents bSettings As System.Windows.Forms.Button
    Friend WithEvents bRegister As System.Windows.Forms.Button
    Friend WithEvents bExport As System.Windows.Forms.Button
    Friend WithEvents cbWorkingPath As System.Windows.Forms.ComboBox
    Friend WithEvents bBrowse As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bRemovePath As System.Windows.Forms.Button
    Friend WithEvents tbSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chRegistered As System.Windows.Forms.ColumnHeader
    Friend WithEvents chDownloads As System.Windows.Forms.ColumnHeader
    Friend WithEvents bLog As System.Windows.Forms.Button
    Friend WithEvents bPackager As System.Windows.Forms.Button
    Friend WithEvents cbInstalledOnly As System.Windows.Forms.CheckBox
    Friend WithEvents bMods As System.Windows.Forms.Button
    Friend WithEvents bUnReg As System.Windows.Forms.Button

End Class
