''' <summary>
''' Shows the options' most-recently-used entries as a one-column details list, each by its file
''' name without extension, and returns the chosen one. When exactly one item is selected,
''' activating it or pressing Select looks up the full entry with GetMRU and stores it in
''' selectedStory, then sets DialogResult to OK. The caller reads selectedStory after that.
''' LayoutWindow runs on load and on every resize to keep the list filling the client area.
''' </summary>
Friend Class RecentFilesForm

    Private myOptions As COptions
    Friend selectedStory As String

    Friend Sub New(ByVal Options As COptions)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.myOptions = Options
    End Sub

    Private Sub LayoutWindow()
        With Me.lvwRecentFiles
            ' The list's left offset is reused as the margin on the right and at the bottom; for a
            ' 240-wide client with Left 4, the list gets width 232.
            .Size = New Size(Me.ClientRectangle.Width - .Left * 2, Me.ClientRectangle.Height - .Top - .Left)
            If .Columns.Count > 0 Then
                ' The column gets 90% of the list's inner width. The guard matters because Resize
                ' can call this before Load has added the column.
                .Columns(0).Width = Me.lvwRecentFiles.ClientRectangle.Width * 0.9
            End If
        End With
    End Sub

    Private Sub ReturnSelectedFile()
        selectedStory = Me.lvwRecentFiles.Items(Me.lvwRecentFiles.SelectedIndices(0)).Text
        ' The list shows only the name without extension, so GetMRU maps that text back to the
        ' stored MRU entry.
        selectedStory = Me.myOptions.GetMRU(selectedStory)
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub RecentFilesForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lvi As ListViewItem
        With Me.lvwRecentFiles
            .View = View.Details
            .Items.Clear()
            .Columns.Clear()
            .Columns.Add("Name", 100, HorizontalAlignment.Center)
            Me.LayoutWindow()

            For Each story As String In Me.myOptions.MRU
                lvi = New ListViewItem
                lvi.Text = System.IO.Path.GetFileNameWithoutExtension(story)
                .Items.Add(lvi)
            Next
        End With
        Me.LayoutWindow()
        Me.Show()
        Me.lvwRecentFiles.Focus()
    End Sub

    Private Sub lvwRecentFiles_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwRecentFiles.ItemActivate
        If lvwRecentFiles.SelectedIndices.Count = 1 Then
            Me.ReturnSelectedFile()
        End If
    End Sub

    Private Sub mnuSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelect.Click
        If lvwRecentFiles.SelectedIndices.Count = 1 Then
            Me.ReturnSelectedFile()
        End If
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub RecentFilesForm_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.LayoutWindow()
    End Sub
End Class
