''' <summary>COptions as UIForm keeps it in Options.dat beside PocketZax.exe (jobs J11 and J13).</summary>
Public Class OptionsTests
    Implements IDisposable

    Public Sub New()
        ' Each test starts without Options.dat, so Load falls back to defaults; Dispose deletes it
        ' again afterwards.
        File.Delete(Player.OptionsFile)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        File.Delete(Player.OptionsFile)
    End Sub

    <Fact>
    Public Sub SavedOptionsComeBackWithSizesHeldToTheRange()
        Dim options As New COptions()
        options.Load()
        Assert.Equal({7, 8}, {options.StatusFontSize, options.StoryFontSize})
        options.StatusFontSize = 4
        options.StoryFontSize = 25
        options.Maximize = True
        options.Save()
        Dim loaded As New COptions()
        loaded.Load()
        ' Sizes are held to the range 6 to 20 when saved or loaded, so 4 comes back as 6 and 25 as
        ' 20.
        Assert.Equal({6, 20}, {loaded.StatusFontSize, loaded.StoryFontSize})
        Assert.True(loaded.Maximize)
    End Sub

    <Fact>
    Public Sub RecentListKeepsOneEntryPerShortNameNewestFirst()
        Dim options As New COptions()
        options.Load()
        options.AddMRU("/games/Zork1.z5")
        options.AddMRU("/games/advent.z5")
        ' This has the same short name as Zork1.z5 once case and extension are ignored, so it
        ' replaces that entry at the front. A fresh Load sees the list without Save.
        options.AddMRU("/other/ZORK1.dat")
        Dim loaded As New COptions()
        loaded.Load()
        Assert.Equal({"/other/ZORK1.dat", "/games/advent.z5"}, loaded.MRU)
        Assert.Equal("/games/advent.z5", loaded.GetMRU("ADVENT"))
        ' A short name that is not in the list gives an empty string.
        Assert.Equal("", loaded.GetMRU("planetfall"))
    End Sub
End Class
