Imports ZaxCS

''' <summary>Jobs J1 to J10 and J15 to J17: the story window as UIForm drives the engine through CUI.</summary>
Public Class GameTests

    ''' <summary>
    ''' The options XML sets status size 9 and story size 12, which the fonts must show. Its one
    ''' recent story enables mnuRecent. With no game running, the logo is up, the output is hidden,
    ''' and restart and history are disabled.
    ''' </summary>
    <Fact>
    Public Sub StartShowsMenusAndLogoWithOptionsLoaded()
        Using player As New Player("<Options><StatusFontSize>9</StatusFontSize><StoryFontSize>12</StoryFontSize><Maximize>False</Maximize><MRU><Story><Filename>/stories/a.z5</Filename></Story></MRU></Options>")
            Dim form As UIForm = player.Form
            Assert.Equal({"File", "Menu"}, {form.Menu.MenuItems(0).Text, form.Menu.MenuItems(1).Text})
            Assert.True(form.picLogo.Visible)
            Assert.NotNull(form.picLogo.Image)
            Assert.False(form.txtOutput.Visible)
            Assert.False(form.mnuRestart.Enabled)
            Assert.False(form.mnuShowHistory.Enabled)
            Assert.True(form.mnuRecent.Enabled)
            Assert.Equal(12, CInt(form.txtOutput.Font.SizeInPoints))
            Assert.Equal(9, CInt(form.txtStatus.Font.SizeInPoints))
        End Using
    End Sub

    ''' <summary>
    ''' The status text comes from ZCPU's version 3 path: the name "minizork", a fixed score of 0
    ''' and the move count. The count goes from 0 to 1 after "look". Once play ends, the reloaded
    ''' options must list the story as their only recent file.
    ''' </summary>
    <Fact>
    Public Sub VersionThreeStoryShowsBannerAndStatusAndCountsMoves()
        Using player As New Player()
            Dim form As UIForm = player.Form
            Dim story As String = player.WriteStory("minizork.z3", 3)
            player.Play(story,
                Sub()
                    Assert.Contains("minizork" & vbCrLf & "Release 34 / Serial number 871124" & vbCrLf & "Z-machine version 3" & vbCrLf, form.txtOutput.Text)
                    Assert.Equal("minizork.    Score: 0. Moves: 0", form.txtStatus.Text)
                    player.Type("look")
                End Sub,
                Sub() Assert.Equal("minizork.    Score: 0. Moves: 1", form.txtStatus.Text))
            Dim options As New COptions()
            options.Load()
            Assert.Equal({story}, options.MRU)
        End Using
    End Sub

    ''' <summary>
    ''' A version 5 story makes ZCPU draw "advent" and "Moves: 0" in the upper window. The move text
    ''' is placed at the screen width in characters minus its length, and the status must still
    ''' measure no wider than the box.
    ''' </summary>
    <Fact>
    Public Sub VersionFiveStatusIsDrawnInTheUpperWindowAndFitsTheBox()
        Using player As New Player()
            Dim form As UIForm = player.Form
            player.Play(player.WriteStory("advent.z5", 5),
                Sub()
                    Dim status As String = form.txtStatus.Text
                    Assert.StartsWith("advent ", status)
                    Assert.EndsWith("   Moves: 0", status)
                    Assert.DoesNotContain(vbCrLf, status)
                    Using g As Graphics = form.CreateGraphics()
                        Assert.True(g.MeasureString(status, form.txtStatus.Font).Width <= form.txtStatus.ClientSize.Width, status)
                    End Using
                    form.ClearWindow(1)
                    Assert.Equal("", form.txtStatus.Text)
                    ' CUI is reached through UIForm's private zui field so that a two-row upper
                    ' window can be driven directly. Shrinking the form by 10 pixels forces a new
                    ' layout, after which the box must still show both rows at twice its one-row
                    ' height.
                    Dim zui As CUI = DirectCast(GetType(UIForm).GetField("zui", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), CUI)
                    Dim oneRow As Integer = form.txtStatus.Height
                    zui.splitScreen(2)
                    zui.setCurrentWindow(1)
                    zui.setCursorPosition(1, 1)
                    zui.showString("West of House" & vbLf & "Score: 3")
                    zui.setCurrentWindow(0)
                    form.Height -= 10
                    Assert.Equal("West of House" & vbCrLf & "Score: 3", form.txtStatus.Text)
                    Assert.Equal(2 * oneRow, form.txtStatus.Height)
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' "no story" is 8 bytes. That is neither a 12-byte Blorb header nor the 64 bytes
    ''' ZCPU.initialize needs, so it throws its "too short" message. The front end shows that
    ''' message after "Unable to load story file: " and stays at the logo.
    ''' </summary>
    <Fact>
    Public Sub FileThatIsNoStoryIsRefused()
        Using player As New Player()
            Dim notes As String = Path.Combine(player.Folder, "notes.txt")
            File.WriteAllText(notes, "no story")
            player.Play(notes)
            Assert.Equal({"Unable to load story file: the file is too short to hold a Z-machine header."}, player.Messages)
            Assert.True(player.Form.picLogo.Visible)
            Assert.False(player.Form.mnuRestart.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The first Open starts minizork without a question. The second Open asks first, and without a
    ''' Yes the running game's status stays as it was. Only after Answer is set to "Yes" does the
    ''' same choice replace it with advent. Both messages are the same question.
    ''' </summary>
    <Fact>
    Public Sub OpenStoryDuringAGameAsksFirstAndOnlyYesReplacesIt()
        Using player As New Player(platform:="SmartPhone")
            Dim form As UIForm = player.Form
            Dim first As String = player.WriteStory("minizork.z3", 3)
            Dim second As String = player.WriteStory("advent.z5", 5)
            Dim choose As Func(Of String, Action(Of SmartphoneFileDialog)) =
                Function(story) Sub(dialog)
                                    FileDialogTests.SelectPath(dialog, story)
                                    dialog.mnuSelect.PerformClick()
                                End Sub
            player.WhenShown(choose(first))
            player.Start(AddressOf form.mnuOpenStory.PerformClick,
                Sub()
                    player.WhenShown(choose(second))
                    form.mnuOpenStory.PerformClick()
                    Assert.Equal("minizork.    Score: 0. Moves: 0", form.txtStatus.Text)
                    player.Answer = "Yes"
                    player.WhenShown(choose(second))
                    player.Nested(AddressOf form.mnuOpenStory.PerformClick)
                End Sub,
                Sub() Assert.StartsWith("advent ", form.txtStatus.Text))
            Assert.Equal(2, player.Messages.Count)
            Assert.All(player.Messages, Sub(m) Assert.Equal("Your current game progress will be lost -- are you sure you wish to continue?", m))
        End Using
    End Sub

    ''' <summary>
    ''' The input box must sit on the prompt's line, within 3 pixels of it, and to the right of the
    ''' "&gt;" character. An empty line must leave the output unchanged. The padded command is
    ''' echoed with its spaces, while the engine's reply shows it trimmed by ZCPU and counts one
    ''' move.
    ''' </summary>
    <Fact>
    Public Sub CommandIsTypedAfterThePromptEchoedAndGivenTrimmed()
        Using player As New Player()
            Dim form As UIForm = player.Form
            Dim before As String = Nothing
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub()
                    Dim box As TextBox = form.txtOutput
                    Dim prompt As Point = box.GetPositionFromCharIndex(box.TextLength - 1)
                    Assert.True(form.txtInput.Visible)
                    Assert.InRange(form.txtInput.Top - box.Top, prompt.Y - 3, prompt.Y + 3)
                    Assert.True(form.txtInput.Left > prompt.X)
                    before = box.Text
                    player.Type("")
                End Sub,
                Sub()
                    Assert.Equal(before, form.txtOutput.Text)
                    player.Type("  open mailbox ")
                End Sub,
                Sub()
                    Assert.Contains(">   open mailbox " & vbCrLf & "The stand-in engine read ""open mailbox"".", form.txtOutput.Text)
                    Assert.EndsWith("Moves: 1", form.txtStatus.Text)
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The three commands give this trace: Up recalls "north", then "look", and a third Up stays at
    ''' "look". Down returns to "north", and Down past the newest command clears the box. "look" and
    ''' "LOOK" are kept as one entry.
    ''' </summary>
    <Fact>
    Public Sub UpAndDownRecallCommandsKeepingRepeatsOnce()
        Using player As New Player()
            Dim form As UIForm = player.Form
            Dim recalled As New List(Of String)
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub() player.Type("look"),
                Sub() player.Type("LOOK"),
                Sub() player.Type("north"),
                Sub()
                    For Each key As Keys In {Keys.Up, Keys.Up, Keys.Up, Keys.Down, Keys.Down}
                        Player.PressKey(form, key)
                        recalled.Add(form.txtInput.Text)
                    Next
                End Sub)
            Assert.Equal({"north", "look", "look", "north", ""}, recalled)
        End Using
    End Sub

    ''' <summary>
    ''' "quit" makes ZCPU read a single key, and the input box is hidden while it waits. "n" only
    ''' prints a newline and the game goes on. The second quit's "y" calls ui.quit, after which the
    ''' form stays open at the logo with the game menus disabled.
    ''' </summary>
    <Fact>
    Public Sub QuitAsksForOneKeyAndOnlyYesEndsTheGame()
        Using player As New Player()
            Dim form As UIForm = player.Form
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub() player.Type("quit"),
                Sub()
                    Assert.EndsWith("Are you sure you want to quit? ", form.txtOutput.Text)
                    Assert.False(form.txtInput.Visible)
                    Player.Press(form, "n"c)
                End Sub,
                Sub() player.Type("quit"),
                Sub() Player.Press(form, "y"c))
            Assert.False(form.IsDisposed)
            Assert.True(form.picLogo.Visible)
            Assert.False(form.mnuRestart.Enabled)
            Assert.False(form.mnuShowHistory.Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The 500 earlier lines come to about 18,390 characters. The 300-word command, about 2,290
    ''' characters, appears twice: in the echo and in the engine's reply. Unless the story text is
    ''' cut back, the box would therefore pass the 20,000 asserted below.
    ''' </summary>
    <Fact>
    Public Sub LongOutputPagesBehindTheMorePromptAndIsCutBack()
        Using player As New Player()
            Dim form As UIForm = player.Form
            Dim earlier As New List(Of String)
            Dim words As New List(Of String)
            For i As Integer = 1 To 500
                earlier.Add("Line " & i & " of the earlier story text.")
            Next
            For i As Integer = 1 To 300
                words.Add("word" & i)
            Next
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub()
                    form.txtOutput.Text = String.Join(vbCrLf, earlier) & vbCrLf & ">"
                    player.Type(String.Join(" ", words))
                End Sub,
                Sub()
                    Assert.True(form.tmrMorePrompt.Enabled)
                    Assert.False(form.txtInput.Visible)
                    Dim box As TextBox = form.txtOutput
                    Dim presses As Integer = 0
                    ' Space is pressed until the More timer stops, capped at 1000 presses. At
                    ' least two presses are required, so the reply must take more than one page.
                    Do While form.tmrMorePrompt.Enabled AndAlso presses < 1000
                        Player.PressKey(form, Keys.Space)
                        presses += 1
                    Loop
                    Assert.InRange(presses, 2, 999)
                    Assert.False(form.lblMore.Visible)
                    Assert.True(form.txtInput.Visible)
                    Assert.InRange(box.TextLength, 1, 20000)
                    Assert.StartsWith("Line ", box.Text)
                    Assert.EndsWith("word300""." & vbCrLf & vbCrLf & ">", box.Text)
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The first Restart, without a Yes, leaves the move count at 1. With Yes, ZCPU's restart
    ''' branch clears window 0, resets the count to 0 and prints the banner again, so the output
    ''' starts with it.
    ''' </summary>
    <Fact>
    Public Sub RestartAsksAndYesStartsTheStoryAfresh()
        Using player As New Player()
            Dim form As UIForm = player.Form
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub() player.Type("look"),
                Sub()
                    Assert.EndsWith("Moves: 1", form.txtStatus.Text)
                    form.mnuRestart.PerformClick()
                    Assert.EndsWith("Moves: 1", form.txtStatus.Text)
                    player.Answer = "Yes"
                    player.Nested(AddressOf form.mnuRestart.PerformClick)
                End Sub,
                Sub()
                    Assert.StartsWith("minizork" & vbCrLf & "Release 34", form.txtOutput.Text)
                    Assert.EndsWith("Moves: 0", form.txtStatus.Text)
                End Sub)
            Assert.Equal(2, player.Messages.Count)
            Assert.All(player.Messages, Sub(m) Assert.Equal("Are you sure you want to restart this story?", m))
        End Using
    End Sub

    ''' <summary>
    ''' The first Exit asks and the form stays visible. The second, answered Yes, disposes the form,
    ''' and Play returns without another command being typed.
    ''' </summary>
    <Fact>
    Public Sub ExitAsksWhileAGameRunsAndClosingEndsTheWait()
        Using player As New Player()
            Dim form As UIForm = player.Form
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub()
                    form.mnuExit.PerformClick()
                    Assert.True(form.Visible)
                    player.Answer = "Yes"
                    form.mnuExit.PerformClick()
                End Sub)
            Assert.True(form.IsDisposed)
            Assert.Equal({"Are you sure you want to exit PocketZax?", "Are you sure you want to exit PocketZax?"}, player.Messages)
        End Using
    End Sub

    ''' <summary>
    ''' The stub InputPanel is 80 pixels high, and enabling it raises EnabledChanged. The story box
    ''' must end that much higher. The form's private InputPanel1 is read by reflection, and the
    ''' history handler checks that the panel was put away before HistoryForm appeared.
    ''' </summary>
    <Fact>
    Public Sub StoryAreaEndsAboveTheInputPanelWhichIsPutAwayBeforeHistory()
        Using player As New Player()
            Dim form As UIForm = player.Form
            Dim panel As Microsoft.WindowsCE.Forms.InputPanel = Nothing
            player.WhenShown(Of HistoryForm)(
                Sub(history)
                    Assert.False(panel.Enabled)
                    history.Close()
                End Sub)
            player.Play(player.WriteStory("minizork.z3", 3),
                Sub()
                    panel = DirectCast(GetType(UIForm).GetField("InputPanel1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Microsoft.WindowsCE.Forms.InputPanel)
                    Dim full As Integer = form.txtOutput.Bottom
                    panel.Enabled = True
                    Assert.Equal(full - panel.Bounds.Height, form.txtOutput.Bottom)
                    Assert.Equal("minizork.    Score: 0. Moves: 0", form.txtStatus.Text)
                    form.mnuShowHistory.PerformClick()
                    Assert.Equal(full, form.txtOutput.Bottom)
                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' On SmartPhone the status box is 18 pixels wider than the client area, and on PocketPC it
    ''' matches it. Cancelling the Open dialog starts no game and asks nothing.
    ''' </summary>
    <Fact>
    Public Sub SmartphoneGetsItsOwnFileDialogAndStatusWidth()
        Using player As New Player(platform:="SmartPhone")
            Dim form As UIForm = player.Form
            Assert.Equal(form.ClientSize.Width + 18, form.txtStatus.Width)
            player.WhenShown(Of SmartphoneFileDialog)(
                Sub(dialog)
                    Assert.StartsWith("Z-Machine games|*.dat;*.z3;", dialog.Filter)
                    dialog.mnuCancel.PerformClick()
                End Sub)
            player.Start(AddressOf form.mnuOpenStory.PerformClick)
            Assert.True(form.picLogo.Visible)
            Assert.Empty(player.Messages)
        End Using
        Using player As New Player(platform:="PocketPC")
            Assert.Equal(player.Form.ClientSize.Width, player.Form.txtStatus.Width)
        End Using
    End Sub
End Class
