<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Log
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
        Me.lvLog = New System.Windows.Forms.ListView()
        Me.chTimeStamp = New System.Windows.Forms.ColumnHeader()
        Me.chIP = New System.Windows.Forms.ColumnHeader()
        Me.chInGame = New System.Windows.Forms.ColumnHeader()
        Me.chURL = New System.Windows.Forms.ColumnHeader()
        Me.bRefresh = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvLog
        '
        Me.lvLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chTimeStamp, Me.chIP, Me.chInGame, Me.chURL})
        Me.lvLog.FullRowSelect = True
        Me.lvLog.Location = New System.Drawing.Point(12, 12)
        Me.lvLog.Name = "lvLog"
        Me.lvLog.Size = New System.Drawing.Size(965, 436)
        Me.lvLog.TabIndex = 1
        Me.lvLog.UseCompatibleStateImageBehavior = False
        Me.lvLog.View = System.Windows.Forms.View.Details
        '
        'chTimeStamp
        '
        Me.chTimeStamp.Text = "Time"
        Me.chTimeStamp.Width = 137
        '
        'chIP
        '
        Me.chIP.Text = "IP"
        Me.chIP.Width = 103
        '
        'chInGame
        '
        Me.chInGame.Text = "In Game"
        Me.chInGame.Width = 69
        '
        'chURL
        '
        Me.chURL.Text = "URL"
        Me.chURL.Width = 606
        '
        'bRefresh
        '
        Me.bRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bRefresh.Location = New System.Drawing.Point(902, 454)
        Me.bRefresh.Name = "bRefresh"
        Me.bRefresh.Size = New System.Drawing.Size(75, 23)
        Me.bRefresh.TabIndex = 2
        Me.bRefresh.Text = "Refresh"
        Me.bRefresh.UseVisualStyleBackColor = True
        '
        'Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(993, 489)
        Me.Controls.Add(Me.bRefresh)
        Me.Controls.Add(Me.lvLog)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Log"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Log"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lvLog As System.Windows.Forms.ListView
    Friend WithEvents chIP As System.Windows.Forms.ColumnHeader
    Friend WithEvents chInGame As System.Windows.Forms.ColumnHeader
    Friend WithEvents chURL As System.Windows.Forms.ColumnHeader
    Friend WithEvents chTimeStamp As System.Windows.Forms.ColumnHeader
    Friend WithEvents bRefresh As System.Windows.Forms.Button
End Class
