Imports ZaxCS

''' <summary>Jobs J1 to J10 and J15 to J17: the story window as UIForm drives the engine through CUI.</summary>
Public Class GameTests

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
End Class
