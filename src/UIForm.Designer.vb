<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UIForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenStory As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRestart As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents mnuShowHistory As System.Windows.Forms.MenuItem
    Friend WithEvents lblMore As System.Windows.Forms.Label
    Friend WithEvents tmrMorePrompt As System.Windows.Forms.Timer
    Friend WithEvents mnuRecent As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UIForm))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuOpenStory = New System.Windows.Forms.MenuItem
        Me.mnuRestart = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuShowHistory = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.txtStatus = New System.Windows.Forms.TextBox
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.picLogo = New System.Windows.Forms.PictureBox
        Me.lblMore = New System.Windows.Forms.Label
        Me.tmrMorePrompt = New System.Windows.Forms.Timer
        Me.mnuRecent = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.MenuItem1)
        Me.mnuMain.MenuItems.Add(Me.MenuItem2)
        '
        'MenuItem1
        '
        Me.MenuItem1.MenuItems.Add(Me.mnuOpenStory)
        Me.MenuItem1.MenuItems.Add(Me.mnuRecent)
        Me.MenuItem1.MenuItems.Add(Me.mnuRestart)
        Me.MenuItem1.MenuItems.Add(Me.mnuExit)
        Me.MenuItem1.Text = "File"
        '
        'mnuOpenStory
        '
        Me.mnuOpenStory.Text = "Open Story..."
        '
        'mnuRestart
        '
        Me.mnuRestart.Text = "Restart Game"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.mnuShowHistory)
        Me.MenuItem2.MenuItems.Add(Me.mnuOptions)
        Me.MenuItem2.MenuItems.Add(Me.mnuAbout)
        Me.MenuItem2.Text = "Menu"
        '
        'mnuShowHistory
        '
        Me.mnuShowHistory.Text = "Show History..."
        '
        'mnuOptions
        '
        Me.mnuOptions.Text = "Options..."
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About PocketZax"
        '
        'txtOutput
        '
        Me.txtOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtOutput.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtOutput.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtOutput.ForeColor = System.Drawing.Color.White
        Me.txtOutput.Location = New System.Drawing.Point(0, 16)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(240, 56)
        Me.txtOutput.TabIndex = 0
        Me.txtOutput.TabStop = False
        '
        'txtStatus
        '
        Me.txtStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtStatus.Font = New System.Drawing.Font("Tahoma", 7.0!, System.Drawing.FontStyle.Regular)
        Me.txtStatus.Location = New System.Drawing.Point(0, 0)
        Me.txtStatus.Multiline = True
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(240, 16)
        Me.txtStatus.TabIndex = 2
        Me.txtStatus.TabStop = False
        Me.txtStatus.WordWrap = False
        '
        'txtInput
        '
        Me.txtInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.txtInput.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtInput.Location = New System.Drawing.Point(8, 240)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(200, 21)
        Me.txtInput.TabIndex = 3
        '
        'picLogo
        '
        Me.picLogo.BackColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picLogo.Image = CType(resources.GetObject("picLogo.Image"), System.Drawing.Image)
        Me.picLogo.Location = New System.Drawing.Point(0, 80)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(240, 43)
        Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'lblMore
        '
        Me.lblMore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMore.BackColor = System.Drawing.Color.White
        Me.lblMore.Location = New System.Drawing.Point(216, 248)
        Me.lblMore.Name = "lblMore"
        Me.lblMore.Size = New System.Drawing.Size(22, 16)
        Me.lblMore.Text = "..."
        Me.lblMore.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblMore.Visible = False
        '
        'tmrMorePrompt
        '
        Me.tmrMorePrompt.Interval = 700
        '
        'mnuRecent
        '
        Me.mnuRecent.Text = "Recent Story Files..."
        '
        'UIForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(106, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(240, 266)
        Me.Controls.Add(Me.lblMore)
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.txtStatus)
        Me.Controls.Add(Me.txtOutput)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Menu = Me.mnuMain
        Me.Name = "UIForm"
        Me.Text = "PocketZax"
        Me.ResumeLayout(False)

    End Sub

End Class
