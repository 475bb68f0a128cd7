<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuOK = New System.Windows.Forms.MenuItem()
        Me.mnuCancel = New System.Windows.Forms.MenuItem()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboStatusFontSize = New System.Windows.Forms.ComboBox()
        Me.cboStoryFontSize = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkMaximize = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuOK)
        Me.mainMenu1.MenuItems.Add(Me.mnuCancel)
        '
        'mnuOK
        '
        Me.mnuOK.Text = "OK"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'lblOptions
        '
        Me.lblOptions.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblOptions.Location = New System.Drawing.Point(8, 8)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.Size = New System.Drawing.Size(100, 32)
        Me.lblOptions.Text = "Options"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(16, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 21)
        Me.Label1.Text = "Status text font size:"
        '
        'cboStatusFontSize
        '
        Me.cboStatusFontSize.Location = New System.Drawing.Point(160, 40)
        Me.cboStatusFontSize.Name = "cboStatusFontSize"
        Me.cboStatusFontSize.Size = New System.Drawing.Size(56, 22)
        Me.cboStatusFontSize.TabIndex = 2
        '
        'cboStoryFontSize
        '
        Me.cboStoryFontSize.Location = New System.Drawing.Point(160, 64)
        Me.cboStoryFontSize.Name = "cboStoryFontSize"
        Me.cboStoryFontSize.Size = New System.Drawing.Size(56, 22)
        Me.cboStoryFontSize.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(16, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 21)
        Me.Label2.Text = "Story text font size:"
        '
        'chkMaximize
        '
        Me.chkMaximize.Location = New System.Drawing.Point(16, 96)
        Me.chkMaximize.Name = "chkMaximize"
        Me.chkMaximize.Size = New System.Drawing.Size(200, 16)
        Me.chkMaximize.TabIndex = 16
        Me.chkMaximize.Text = "Maximize window"
        '
        'OptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.chkMaximize)
        Me.Controls.Add(Me.cboStoryFontSize)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cboStatusFontSize)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblOptions)
        Me.Menu = Me.mainMenu1
        Me.Name = "OptionsForm"
        Me.Text = "PocketZax"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblOptions As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboStatusFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents mnuOK As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents cboStoryFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkMaximize As System.Windows.Forms.CheckBox
End Class
