<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SmartphoneFileDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SmartphoneFileDialog))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuSelect = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.treeFiles = New System.Windows.Forms.TreeView
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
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
        'ImageList1
        '
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        '
        'treeFiles
        '
        Me.treeFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeFiles.ImageIndex = 0
        Me.treeFiles.ImageList = Me.ImageList1
        Me.treeFiles.Location = New System.Drawing.Point(0, 0)
        Me.treeFiles.Name = "treeFiles"
        Me.treeFiles.SelectedImageIndex = 0
        Me.treeFiles.Size = New System.Drawing.Size(240, 236)
        Me.treeFiles.TabIndex = 0
        '
        'txtFilename
        '
        Me.txtFilename.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtFilename.Location = New System.Drawing.Point(0, 236)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(240, 30)
        Me.txtFilename.TabIndex = 1
        '
        'SmartphoneFileDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(131.0!, 131.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.treeFiles)
        Me.Controls.Add(Me.txtFilename)
        Me.Menu = Me.mainMenu1
        Me.Name = "SmartphoneFileDialog"
        Me.Text = "Select File"
        Me.ResumeLayout(False)

    End Sub
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuSelect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents treeFiles As System.Windows.Forms.TreeView
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
End Class
