' Lets the user edit two font sizes and a maximize flag: PutSettings copies a COptions into the
' controls, GetSettings copies them back, and the OK and Cancel menu items set DialogResult for
' the caller.
Option Strict On
Option Explicit On 
Public Class OptionsForm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim i As Integer

        ' Populate the fontsize combo box

        cboStatusFontSize.Items.Clear()
        cboStoryFontSize.Items.Clear()
        ' Both combos list sizes 6 through 20, so each size sits at index size minus 6.
        For i = 6 To 20
            cboStatusFontSize.Items.Add(i)
            cboStoryFontSize.Items.Add(i)
        Next
    End Sub

    ' Get/put settings
    Friend Sub PutSettings(ByVal settings As COptions)
        ' A stored size of 11 selects index 5.
        cboStatusFontSize.SelectedIndex = settings.StatusFontSize - 6
        cboStoryFontSize.SelectedIndex = settings.StoryFontSize - 6
        chkMaximize.Checked = settings.Maximize
    End Sub
    Friend Sub GetSettings(ByVal settings As COptions)
        ' This reverses the offset, so index 5 becomes size 11.
        settings.StatusFontSize = cboStatusFontSize.SelectedIndex + 6
        settings.StoryFontSize = cboStoryFontSize.SelectedIndex + 6
        settings.Maximize = chkMaximize.Checked
    End Sub

    ' Form events
    Private Sub mnuOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOK.Click
        ' Return OK to the caller
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub
    Private Sub mnuCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        ' Return cancel to the caller
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub OptionsForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Show()
    End Sub
End Class
