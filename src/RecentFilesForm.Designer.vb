<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecentFilesForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lvwRecentFiles = New System.Windows.Forms.ListView
        Me.lblRecent = New System.Windows.Forms.Label
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuSelect = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'lvwRecentFiles
        '
        Me.lvwRecentFiles.BackColor = System.Drawing.Color.FromArgb(CType(CType(126, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lvwRecentFiles.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.lvwRecentFiles.ForeColor = System.Drawing.Color.White
        Me.lvwRecentFiles.FullRowSelect = True
        Me.lvwRecentFiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwRecentFiles.Location = New System.Drawing.Point(8, 24)
        Me.lvwRecentFiles.Name = "lvwRecentFiles"
        Me.lvwRecentFiles.Size = New System.Drawing.Size(224, 240)
        Me.lvwRecentFiles.TabIndex = 10
        Me.lvwRecentFiles.View = System.Windows.Forms.View.Details
        '
        'lblRecent
        '
        Me.lblRecent.ForeColor = System.Drawing.Color.White
        Me.lblRecent.Location = New System.Drawing.Point(8, 8)
        Me.lblRecent.Name = "lblRecent"
        Me.lblRecent.Size = New System.Drawing.Size(224, 20)
        Me.lblRecent.Text = "Recent story files:"
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuSelect)
        Me.mainMenu1.MenuItems.Add(Me.mnuCancel)
        '
        'mnuSelect
        '
        Me.mnuSelect.Text = "Select"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'RecentFilesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.lvwRecentFiles)
        Me.Controls.Add(Me.lblRecent)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "RecentFilesForm"
        Me.Text = "PocketZax"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvwRecentFiles As System.Windows.Forms.ListView
    Friend WithEvents lblRecent As System.Windows.Forms.Label
    Private WithEvents mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSelect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
End Class
