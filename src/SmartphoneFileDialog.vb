''' <summary>
''' Browses the file system in a tree that is read lazily and returns a path in FileName. The caller
''' sets Filter and SaveMode before showing it. The root "\" node and each folder node get an empty
''' placeholder child so they can be expanded; BeforeExpand replaces it with the real subfolders and
''' the files that match Filter. A node's ImageIndex also marks its kind, with icoFile meaning a
''' file. In open mode Select works only on a file node. In save mode the first press of Select
''' moves to the filename box and relabels the menus OK/Back, and the second press combines the
''' chosen folder with the typed name.
''' </summary>
Public Class SmartphoneFileDialog

    ''' <summary>
    ''' Indexes into the tree's image list. icoFile is also the only marker that tells a file node
    ''' from a folder node.
    ''' </summary>
    Const icoClose As Integer = 0
    Const icoOpen As Integer = 1
    Const icoFile As Integer = 2

    Public Filter As String
    Public FileName As String

    Public SaveMode As Boolean

    Private Sub SmartphoneFileDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim trnRoot As New TreeNode
        Try
            trnRoot.ImageIndex = icoClose
            trnRoot.SelectedImageIndex = icoOpen
            trnRoot.Text = "\"
            treeFiles.Nodes.Add(trnRoot)
            ' An empty placeholder child makes the root show an expander before anything is read
            ' from disk.
            trnRoot.Nodes.Add("")
            treeFiles.SelectedNode = trnRoot

            If SaveMode = False Then
                txtFilename.Visible = False
            Else
                mnuSelect.Text = "Select Folder"
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub treeFiles_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeFiles.AfterSelect
        If SaveMode = False Then
            ' In open mode only a file node enables Select. In save mode, clicking an existing
            ' file copies its name into the box so it can be overwritten.
            If e.Node.ImageIndex = icoFile Then
                mnuSelect.Enabled = True
            Else
                mnuSelect.Enabled = False
            End If
        Else
            If e.Node.ImageIndex = icoFile Then
                txtFilename.Text = e.Node.Text
            End If
        End If
    End Sub

    Private Sub treeFiles_BeforeExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles treeFiles.BeforeExpand
        If e.Node.ImageIndex = icoFile Then Exit Sub
        Try
            'remove dummy child node and add actual child nodes
            e.Node.Nodes.Clear()
            ' Clear runs on every expansion, so expanding a folder again reloads it from disk and
            ' drops any subtree already expanded under it.
            displayChildNodes(e.Node)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        'change image index for parent node
        If e.Node.GetNodeCount(False) > 0 Then
            e.Node.ImageIndex = icoClose
            e.Node.SelectedImageIndex = icoOpen
        End If

    End Sub

    Private Sub displayChildNodes(ByVal parentNode As TreeNode)

        Dim subDirInfo As IO.DirectoryInfo
        ' With the root text "\" and the tree's "\" separator, FullPath gives "\\Docs" for a child
        ' Docs; stripExtraSlash turns this into "\Docs".
        Dim startDir As New IO.DirectoryInfo(stripExtraSlash(parentNode.FullPath))
        Dim newNode As TreeNode

        ' load subdirectories
        Try
            ' Folders and files are loaded in separate Try blocks, so a failure listing subfolders
            ' still lets the files be listed.
            For Each subDirInfo In startDir.GetDirectories
                newNode = New TreeNode
                newNode.Text = subDirInfo.Name
                newNode.ImageIndex = icoClose
                newNode.SelectedImageIndex = icoOpen
                parentNode.Nodes.Add(newNode)
                newNode.Nodes.Add("")
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

        Dim fileInfo As IO.FileInfo
        Dim filesNode As TreeNode

        ' next load files
        Try
            For Each fileInfo In startDir.GetFiles
                If matchesFilter(fileInfo.Name) Then
                    filesNode = New TreeNode
                    filesNode.Text = fileInfo.Name
                    filesNode.ImageIndex = icoFile
                    filesNode.SelectedImageIndex = icoFile
                    parentNode.Nodes.Add(filesNode)
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Function matchesFilter(ByVal filename As String) As Boolean
        ' Filter uses the "description|masks" form, such as "Text|*.txt;*.log". Only the second
        ' segment is read, and its masks are split on ";". An empty filter, or one with no "|",
        ' accepts every file.
        If Len(Filter) = 0 Then Return True
        If Split(Filter, "|").Length < 2 Then Return True
        Dim masks As String = Split(Filter, "|")(1)
        For Each mask As String In Split(masks, ";")
            ' Both sides are lower-cased, so the match ignores case. VB Like handles the "*" and
            ' "?" wildcards.
            If LCase(filename) Like LCase(mask) Then Return True
        Next
        Return False
    End Function

    Function stripExtraSlash(ByVal str As String) As String
        'This method strips the extra "\" the TreeView
        'prepends at the root level entries
        If str.Length > 1 And Mid(str, 1, 1) = "\" Then
            stripExtraSlash = Mid(str, 2, str.Length - 1)
        Else
            stripExtraSlash = str
        End If
    End Function

    Private Sub mnuSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelect.Click
        If SaveMode = False Then


            ' Checking for a file node keeps a folder from being returned as FileName.
            If Not treeFiles.SelectedNode Is Nothing AndAlso treeFiles.SelectedNode.ImageIndex = icoFile Then
                Me.FileName = stripExtraSlash(treeFiles.SelectedNode.FullPath)
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            ' Change the functions of the menu to say "OK" vs. "Select Folder"
            ' when the fields are focused; also make sure the Filename box has focus
            If treeFiles.Focused() Then
                txtFilename.Focus()
                txtFilename.SelectAll()
                mnuSelect.Text = "OK"
                mnuCancel.Text = "Back"
            Else
                ' Make sure there is a fileName and Path
                If Not treeFiles.SelectedNode Is Nothing AndAlso Len(txtFilename.Text) > 0 Then
                    FileName = stripExtraSlash(treeFiles.SelectedNode.FullPath)
                    ' With file a.txt selected under \Docs, FileName first becomes \Docs, so the
                    ' typed name is combined with the file's folder.
                    If treeFiles.SelectedNode.ImageIndex = icoFile Then
                        FileName = IO.Path.GetDirectoryName(FileName)
                    End If
                    FileName = IO.Path.Combine(FileName, txtFilename.Text)
                    If IO.File.Exists(FileName) Then
                        ' DefaultButton2 makes No the default. Answering No leaves the dialog open
                        ' in its current state.
                        If MsgBox("The file you have selected already exists -- do you want to overwrite it?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            End If
        End If
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        ' The "Back" caption marks the save-mode filename step. Back returns focus to the tree and
        ' restores the first-step captions instead of closing.
        If mnuCancel.Text = "Back" Then
            treeFiles.Focus()
            mnuSelect.Text = "Select Folder"
            mnuCancel.Text = "Cancel"
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub treeFiles_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles treeFiles.KeyPress
        ' Enter acts like Select only while the menu is enabled. In save mode the menu stays
        ' enabled, so Enter on the tree moves focus to the filename box.
        If e.KeyChar = vbCr Or e.KeyChar = vbLf Then
            If Me.mnuSelect.Enabled Then
                Me.mnuSelect_Click(mnuSelect, New System.EventArgs)
            End If
        End If
    End Sub
End Class
