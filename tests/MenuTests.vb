Imports ZaxCS

''' <summary>Jobs J11 to J14: the recent stories, history, options and about forms as UIForm opens them.</summary>
Public Class MenuTests

    ''' <summary>
    ''' The recent list shows names without folder or extension, newest first. Choosing item 1,
    ''' "first", with no game running asks nothing. After that "first" heads the list. Choosing item
    ''' 1 again picks "second", which asks before replacing the game and, without a Yes, keeps
    ''' "first".
    ''' </summary>
    <Fact>
    Public Sub RecentStoryIsChosenByNameAndAsksBeforeReplacingAGame()
        Using player As New Player("<Options><MRU><Story><Filename>{0}/second.z5</Filename></Story><Story><Filename>{0}/first.z3</Filename></Story></MRU></Options>")
            Dim form As UIForm = player.Form
            player.WriteStory("first.z3", 3)
            player.WriteStory("second.z5", 5)
            Dim listed As New List(Of String)
            Dim choose As Action(Of RecentFilesForm) =
                Sub(recent)
                    listed.Clear()
                    For Each item As ListViewItem In recent.lvwRecentFiles.Items
                        listed.Add(item.Text)
                    Next
                    recent.lvwRecentFiles.Items(1).Selected = True
                    recent.mnuSelect.PerformClick()
                End Sub
            player.WhenShown(choose)
            player.Start(AddressOf form.mnuRecent.PerformClick,
                Sub()
                    Assert.Equal({"second", "first"}, listed)
                    Assert.Equal("first.    Score: 0. Moves: 0", form.txtStatus.Text)
                    player.WhenShown(choose)
                    form.mnuRecent.PerformClick()
                    Assert.Equal({"first", "second"}, listed)
                    Assert.Equal("first.    Score: 0. Moves: 0", form.txtStatus.Text)
                End Sub)
            Assert.Equal({"Your current game progress will be lost -- are you sure you wish to continue?"}, player.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' Offsets are recorded before each key, so entry n is the offset after n presses. Two
    ''' PageDowns and a Down must move steadily downward. Up must undo the Down, so entry 4 equals
    ''' entry 2, and PageUp must undo one page, so entry 5 equals entry 1. Escape must have closed
    ''' the form by the time mnuShowHistory's click returns.
    ''' </summary>
    <Fact>
    Public Sub HistoryHoldsTheStoryTextScrollsWithKeysAndEscapeCloses()
        Using player As New Player()
            Dim form As UIForm = player.Form
            Dim scrolled As New List(Of Integer)
            player.WhenShown(Of HistoryForm)(
                Sub(history)
                    Dim box As TextBox = history.txtHistory
                    Assert.Equal(form.txtOutput.Text, box.Text)
                    Assert.True(box.ReadOnly)
                    box.SelectionStart = 0
                    box.ScrollToCaret()
                    For Each key As Keys In {Keys.PageDown, Keys.PageDown, Keys.Down, Keys.Up, Keys.PageUp, Keys.Escape}
                        scrolled.Add(Math.Abs(box.GetPositionFromCharIndex(0).Y))
                        Player.PressKey(history, key)
                    Next
                End Sub)
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub()
                    Dim lines As New List(Of String)
                    For i As Integer = 1 To 100
                        lines.Add("Line " & i)
                    Next
                    form.txtOutput.Text = String.Join(vbCrLf, lines)
                    form.mnuShowHistory.PerformClick()
                    For Each history As Form In Application.OpenForms
                        Assert.IsNotType(Of HistoryForm)(history)
                    Next
                End Sub)
            Assert.Equal(6, scrolled.Count)
            Assert.True(scrolled(0) < scrolled(1) AndAlso scrolled(1) < scrolled(2) AndAlso scrolled(2) < scrolled(3), String.Join(",", scrolled))
            Assert.Equal(scrolled(2), scrolled(4))
            Assert.Equal(scrolled(1), scrolled(5))
        End Using
    End Sub

    ''' <summary>
    ''' With no saved options the combos start at sizes 7 and 8. OK must apply 6 and 20 to the fonts
    ''' and write them, with Maximize, to the options file. Cancel must discard the size of 10
    ''' picked in the second dialog.
    ''' </summary>
    <Fact>
    Public Sub OptionsOkAppliesAndSavesThemAndCancelKeepsTheOldOnes()
        Using player As New Player()
            Dim form As UIForm = player.Form
            player.WhenShown(Of OptionsForm)(
                Sub(options)
                    Assert.Equal({7, 8}, {CInt(options.cboStatusFontSize.SelectedItem), CInt(options.cboStoryFontSize.SelectedItem)})
                    options.cboStatusFontSize.SelectedItem = 6
                    options.cboStoryFontSize.SelectedItem = 20
                    options.chkMaximize.Checked = True
                    options.mnuOK.PerformClick()
                End Sub)
            player.Start(AddressOf form.mnuOptions.PerformClick)
            Assert.Equal({6, 20}, {CInt(form.txtStatus.Font.SizeInPoints), CInt(form.txtOutput.Font.SizeInPoints)})
            Dim saved As New COptions()
            saved.Load()
            Assert.Equal({6, 20}, {saved.StatusFontSize, saved.StoryFontSize})
            Assert.True(saved.Maximize)

            player.WhenShown(Of OptionsForm)(
                Sub(options)
                    Assert.True(options.chkMaximize.Checked)
                    options.cboStoryFontSize.SelectedItem = 10
                    options.mnuCancel.PerformClick()
                End Sub)
            player.Start(AddressOf form.mnuOptions.PerformClick)
            Assert.Equal(20, CInt(form.txtOutput.Font.SizeInPoints))
        End Using
    End Sub

    ''' <summary>
    ''' The label joins PocketZax's assembly version and ZaxCS's, taken from the assemblies of
    ''' UIForm and ZCPU. The test fails if no AboutForm is among the open forms.
    ''' </summary>
    <Fact>
    Public Sub AboutShowsPocketZaxAndZaxCSVersions()
        Using player As New Player()
            player.Form.mnuAbout.PerformClick()
            For Each about As Form In Application.OpenForms
                If TypeOf about Is AboutForm Then
                    Assert.Equal("PocketZax v" & GetType(UIForm).Assembly.GetName().Version.ToString() &
                                 ". ZaxCS v" & GetType(ZCPU).Assembly.GetName().Version.ToString(), DirectCast(about, AboutForm).lblVersion.Text)
                    about.Close()
                    Return
                End If
            Next
            Assert.True(False, "no About form")
        End Using
    End Sub
End Class
