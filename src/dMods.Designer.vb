<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dMods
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
        Me.lvMods = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.bDelMod = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lvMods
        '
        Me.lvMods.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvMods.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvMods.FullRowSelect = True
        Me.lvMods.Location = New System.Drawing.Point(13, 13)
        Me.lvMods.Name = "lvMods"
        Me.lvMods.Size = New System.Drawing.Size(621, 439)
        Me.lvMods.TabIndex = 1
        Me.lvMods.UseCompatibleStateImageBehavior = False
        Me.lvMods.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Name"
        Me.ColumnHeader1.Width = 510
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Version"
        '
        'bDelMod
        '
        Me.bDelMod.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.bDelMod.Location = New System.Drawing.Point(13, 461)
        Me.bDelMod.Name = "bDelMod"
        Me.bDelMod.Size = New System.Drawing.Size(75, 23)
        Me.bDelMod.TabIndex = 2
        Me.bDelMod.Text = "Delete"
        Me.bDelMod.UseVisualStyleBackColor = True
        '
        'dMods
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(646, 499)
        Me.Controls.Add(Me.bDelMod)
        Me.Controls.Add(Me.lvMods)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dMods"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Mods"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvMods As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents bDelMod As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
End Class
