Imports System.Drawing
Imports FYMCommon

' The options file, FYMOptions.zip in the data folder, as the options form, start-up and exit use
' it. GameDataPaths is shared state, so tests that set it run in one collection.
<Collection("GameDataPaths")>
Public Class OptionsTests
    Private Shared Function NewDataDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "fymopts-" & Guid.NewGuid().ToString("N"))
        Dim paths As New GameDataPaths(New DirectoryInfo(dir), New DirectoryInfo(dir))
        Return dir
    End Function

    <Fact>
    Public Sub OptionsRoundTripThroughOptionsZipWhateverTheCulture()
        Dim dir As String = NewDataDir()
        Dim saved As New Options()
        saved.SetOption("Username", "Bob_1")
        saved.SetOption("EnableSound", False)
        saved.SetOption("ReverseSpeed", 12.5)
        saved.SetOption("PlayerChatColor", Color.Blue.ToArgb())
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Dim read As Options
        Try
            FYMLib.SaveOptions(saved.OutputOptions())
            read = FYMLib.ReadOptions()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        Assert.True(File.Exists(Path.Combine(dir, "FYMOptions.zip")))
        Assert.Equal("Bob_1", read.StringOption("Username"))
        Assert.False(read.BooleanOption("EnableSound"))
        Assert.Equal(12.5F, read.FloatOption("ReverseSpeed"))
        Assert.Equal(Color.Blue.ToArgb(), CInt(read.Option("PlayerChatColor")))
        ' Never set, so it stays unset and the welcome form shows on the next start.
        Assert.Null(read.Option("LastVersionRun"))
    End Sub

    <Fact>
    Public Sub WithoutAnOptionsFileThePlayerHasNoNameAndTheDefaults()
        NewDataDir()
        Dim read As Options = FYMLib.ReadOptions()
        ' No name means the player counts as a newbie (F.CheckIfPlayerIsRegistered).
        Assert.Null(read.Option("Username"))
        Assert.True(read.BooleanOption("EnableSound"))
        Assert.Equal(Color.FromArgb(255, 40, 206).ToArgb(), CInt(read.Option("PlayerChatColor")))
        Assert.Equal(10.0F, read.FloatOption("ReverseSpeed"))
    End Sub

    <Fact>
    Public Sub EverySettingOnTheOptionsFormIsBoolOrFloat()
        ' The list in OptionsForm.vb; any other type stops the form from loading.
        Dim settingsList As String() = {"ShowTextOnMouseOver", "EnableRRSounds", "ShowChatOnMap",
            "ShowGameplayMessages", "EnableIMCranes", "EnableFlashSelected", "EnableSound",
            "EnableVoiceOnSelect", "ShowLoginPopup", "ReverseSpeed", "UseChatBG", "ShowCommonLeg",
            "ShowSidingsAllFilters", "CarSelectRadius", "SwitchSelectRadius", "UseManualUnload",
            "LoadTimeFactor", "MyMapsOpens", "NewTrainOpensTrainInfo", "TrainInfoPausesGame",
            "MinimizePausesGame", "EnterAt60MPH", "ShowBlocksDefault", "ShowFuelMilesTravelled"}
        Dim opts As New Options()
        For Each name As String In settingsList
            Assert.Contains(opts.GetOptionType(name), {"Bool", "Float"})
            Assert.False(String.IsNullOrEmpty(opts.GetOptionDisplayText(name)))
        Next
    End Sub
End Class
