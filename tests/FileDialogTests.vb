''' <summary>Job J8: save and restore through CUI.getFilename, and SmartphoneFileDialog's tree.</summary>
Public Class FileDialogTests

    ' Expands the tree from its root "\" along the folders of a path and selects the last node.
    Friend Shared Function SelectPath(ByVal dialog As SmartphoneFileDialog, ByVal target As String) As TreeNode
        ' The walk starts at the first root node. The target is split on "/" with empty parts
        ' dropped, so "/tmp/x/game.sav" gives tmp, x and game.sav.
        Dim node As TreeNode = dialog.treeFiles.Nodes(0)
        For Each part As String In target.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            node.Expand()
            For Each child As TreeNode In node.Nodes
                ' A part that no child matches leaves node where it was, so the selection ends at
                ' the deepest folder that did match. The inner loop keeps scanning the old node's
                ' children, so among children with the same text the last one wins.
                If child.Text = part Then node = child
            Next
        Next
        dialog.treeFiles.SelectedNode = node
        Return node
    End Function

    Private Shared Function Names(ByVal node As TreeNode) As List(Of String)
        Dim result As New List(Of String)
        ' The node is expanded before its children are read, as SelectPath also does.
        node.Expand()
        For Each child As TreeNode In node.Nodes
            result.Add(child.Text)
        Next
        ' An ordinal sort puts upper case before lower case. "STORY.Z5" ('S' is 83) therefore
        ' comes before "notes.txt" ('n' is 110), which comes before "saves" ('s' is 115). The
        ' expected lists below rely on this order.
        result.Sort(StringComparer.Ordinal)
        Return result
    End Function

    ''' <summary>
    ''' Each step runs after the previous step's command has been answered. "look" makes the move
    ''' count 1, and the first save goes to a new file without a question. The save file then holds
    ''' release 34, serial 871124 and move 1, one per line, as ZCPU.SaveGame writes them. The
    ''' engine's "Ok." plus newline, followed by its newline and "&gt;", shows in the box as CRLFs.
    ''' </summary>
    <Fact>
    Public Sub SmartphoneSaveAddsSavAsksBeforeOverwritingAndRestoreReadsIt()
        Using player As New Player(platform:="SmartPhone")
            Dim form As UIForm = player.Form
            Dim saved As String = Path.Combine(player.Folder, "game.sav")
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub() player.Type("look"),
                Sub()
                    player.WhenShown(Of SmartphoneFileDialog)(
                        Sub(dialog)
                            SelectPath(dialog, player.Folder)
                            dialog.txtFilename.Text = "game"
                            dialog.txtFilename.Focus()
                            dialog.mnuSelect.PerformClick()
                        End Sub)
                    player.Type("save")
                End Sub,
                Sub()
                    Assert.EndsWith("Ok." & vbCrLf & vbCrLf & ">", form.txtOutput.Text)
                    Assert.Equal("34" & vbLf & "871124" & vbLf & "1" & vbLf, File.ReadAllText(saved))
                    ' Saving over game.sav raises the overwrite question, and without a Yes answer
                    ' the dialog stays up. Cancelling then hands the engine an empty file name, so
                    ' SaveGame returns False and "Failed." is printed.
                    player.WhenShown(Of SmartphoneFileDialog)(
                        Sub(dialog)
                            SelectPath(dialog, saved)
                            Assert.Equal("game.sav", dialog.txtFilename.Text)
                            dialog.txtFilename.Focus()
                            dialog.mnuSelect.PerformClick()
                            Assert.True(dialog.Visible)
                            dialog.mnuCancel.PerformClick()
                        End Sub)
                    player.Type("save")
                End Sub,
                Sub()
                    Assert.EndsWith("Failed." & vbCrLf & vbCrLf & ">", form.txtOutput.Text)
                    player.Type("look")
                End Sub,
                Sub()
                    Assert.EndsWith("Moves: 2", form.txtStatus.Text)
                    ' The restore dialog is opened with saveFlag False and shows no file name box.
                    ' Restoring brings back the saved move count of 1 in place of the 2 reached
                    ' after the second "look".
                    player.WhenShown(Of SmartphoneFileDialog)(
                        Sub(dialog)
                            Assert.False(dialog.txtFilename.Visible)
                            SelectPath(dialog, saved)
                            dialog.mnuSelect.PerformClick()
                        End Sub)
                    player.Type("restore")
                End Sub,
                Sub() Assert.EndsWith("Moves: 1", form.txtStatus.Text))
            ' Only the second save asked a question, so exactly one message was recorded.
            Assert.Equal({"The file you have selected already exists -- do you want to overwrite it?"}, player.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' The same folder is listed once with a filter and once with none. With "*.z5;*.dat",
    ''' "STORY.Z5" must match despite its case, "notes.txt" is hidden, and the "saves" folder is
    ''' kept.
    ''' </summary>
    <Fact>
    Public Sub FilterShowsMatchingFilesWhateverTheirCaseAndAnEmptyFilterShowsAll()
        Using player As New Player(platform:="SmartPhone")
            Directory.CreateDirectory(Path.Combine(player.Folder, "saves"))
            File.WriteAllText(Path.Combine(player.Folder, "STORY.Z5"), "")
            File.WriteAllText(Path.Combine(player.Folder, "notes.txt"), "")
            For Each filter As String In {"Stories|*.z5;*.dat", ""}
                Using dialog As New SmartphoneFileDialog With {.Filter = filter}
                    dialog.Show()
                    Dim shown As List(Of String) = Names(SelectPath(dialog, player.Folder))
                    If filter = "" Then
                        Assert.Equal({"STORY.Z5", "notes.txt", "saves"}, shown)
                    Else
                        Assert.Equal({"STORY.Z5", "saves"}, shown)
                    End If
                End Using
            Next
        End Using
    End Sub
End Class
