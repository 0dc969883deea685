' Shows a settings dialog where the player sets a username, a chat colour, a data directory and a
' table of boolean and numeric game options. On load, one row is built per entry in settingsList:
' a label plus a CheckBox for "Bool" options or a TextBox for "Float" options, and each control is
' stored in settingsControlsDict under its option name. The OK handler walks the same list, reads
' each control back through that dictionary, writes the values to GameData.Options and saves them
' with FYMLib.SaveOptions. The username is limited to letters, digits and underscore, and a name
' already held by another player is refused unless bolallowsave or F.bolinibypass is set.
Imports FYManager.FYMCommon

Namespace FYManager
Public Class OptionsForm
    ''' <summary>
    ''' Stays 0 until the first username TextChanged event, which is skipped without checking; it is
    ''' 1 from then on.
    ''' </summary>
    Dim ichange As Integer = 0
    ''' <summary>
    ''' Set in Options_Load when a username is already stored and the player is not F.bolnewbie, so
    ''' OK skips the check for a taken name.
    ''' </summary>
    Dim bolallowsave As Boolean = False

    ''' <summary>
    ''' The settings to display in the options form.
    ''' </summary>
    ReadOnly settingsList As String() =
        New String() {
            "ShowTextOnMouseOver",
            "EnableRRSounds",
            "ShowChatOnMap",
            "ShowGameplayMessages",
            "EnableIMCranes",
            "EnableFlashSelected",
            "EnableSound",
            "EnableVoiceOnSelect",
            "ShowLoginPopup",
            "ReverseSpeed",
            "UseChatBG",
            "ShowCommonLeg",
            "ShowSidingsAllFilters",
            "CarSelectRadius",
            "SwitchSelectRadius",
            "UseManualUnload",
            "LoadTimeFactor",
            "MyMapsOpens",
            "NewTrainOpensTrainInfo",
            "TrainInfoPausesGame",
            "MinimizePausesGame",
            "EnterAt60MPH",
            "ShowBlocksDefault",
            "ShowFuelMilesTravelled"
            }

    ''' <summary>
    ''' Filled in Options_Load and read in the OK handler. Dictionary.Add throws on a repeated key,
    ''' so settingsList must hold no duplicates and Load must run only once per form instance.
    ''' </summary>
    ReadOnly settingsControlsDict As New Dictionary(Of String, Control)

    Private Sub Options_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'setup window for display
        FYMUsernameTextBox.Text = GameData.Options.StringOption("Username")
        FYMDataDirectoryTextBox.Text = F.GameDataPaths.UserDataDirPath

        ' In Visual Basic, comparing a String with Nothing treats Nothing as "", so this is true
        ' only for a non-empty stored username.
        If GameData.Options.StringOption("Username") <> Nothing And Not F.bolnewbie Then
            FYMUsernameTextBox.Enabled = False
            bolallowsave = True
        End If

        'setup chat colour swatch for display
        If F.bolnewbie Then
            ChatColourButton.BackColor = Color.FromArgb(F.newbieChatColor)
        Else
            ChatColourButton.BackColor = Color.FromArgb(GameData.Options.Option("PlayerChatColor"))
        End If
        '=============================================================================================================
        'Generate table of user settings the user can modify
        '=============================================================================================================
        OptionsTabPanel.RowCount = settingsList.Length
        ' Clears any designer row styles so that the RowStyles collection lines up one to one with
        ' the rows added below.
        OptionsTabPanel.RowStyles.Clear()
        Dim rowI As Integer = 0
        Dim tallestOptionHeight As Integer = 0
        For Each optionName As String In settingsList
            Dim description As New Label With {.Text = GameData.Options.GetOptionDisplayText(optionName), .AutoSize = True}
            description.Anchor = AnchorStyles.Left
            OptionsTabPanel.Controls.Add(description, 0, rowI)

            Dim controlType As String = GameData.Options.GetOptionType(optionName)

            Dim optionControl As Control
            If controlType = "Bool" Then
                optionControl = New CheckBox
                DirectCast(optionControl, CheckBox).Checked = CBool(GameData.Options.Option(optionName))
                DirectCast(optionControl, CheckBox).AutoSize = True
            ElseIf controlType = "Float" Then
                optionControl = New TextBox With {.Text = GameData.Options.Option(optionName)}
                DirectCast(optionControl, TextBox).TextAlign = HorizontalAlignment.Center
            Else
                ' Only "Bool" and "Float" have a control. Any other type named in settingsList
                ' stops the form from loading.
                Throw New NotImplementedException($"Options of type {controlType} are not yet implemented")
            End If
            ' Adjust control settings before adding:
            optionControl.Padding = New Padding(0)
            optionControl.Margin = New Padding(0)
            optionControl.Anchor = AnchorStyles.None

            OptionsTabPanel.Controls.Add(optionControl, 1, rowI)
            tallestOptionHeight = Math.Max(optionControl.Height, tallestOptionHeight)
            Dim optionRowStyle As New RowStyle With {.SizeType = SizeType.Absolute}
            OptionsTabPanel.RowStyles.Add(optionRowStyle)
            settingsControlsDict.Add(optionName, optionControl)
            rowI += 1
        Next
        ' Every row gets the height of the tallest control. For example, checkboxes 17 high and
        ' textboxes 20 high make every row 20 high.
        For Each style As RowStyle In OptionsTabPanel.RowStyles
            style.Height = tallestOptionHeight
        Next
        '=============================================================================================================

    End Sub
    ''' <summary>
    ''' Sets ians to 1 when the entered name matches F.strYMnames(1) to F.strYMnames(F.intYMnames),
    ''' ignoring case because both sides are upper-cased. With no match, ians is left as it was, so
    ''' the caller must clear it first.
    ''' </summary>
    Private Sub checkusername(ByRef ians As Integer)
        Dim sname As String
        Dim iname As Integer

        sname = FYMUsernameTextBox.Text
        sname = sname.ToUpper


        For iname = 1 To F.intYMnames
            ''If name is taken then set switch to indicate
            If sname = F.strYMnames(iname).ToUpper Then ians = 1 : Exit For
        Next iname


    End Sub


    Private Sub OptionsOKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsOKButton.Click
        Dim ians As Integer     'Used to indicate if name is valid to use

        'Test if user has set a username
        If FYMUsernameTextBox.Text = Nothing Then
            MessageBox.Show(Me, "No Username specified - please set a username and save.", "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        'Check if username already taken
        ians = 0
        ' A name that was already validated, or that is bypassed, keeps ians at 0 and goes
        ' straight to saving.
        If bolallowsave Or F.bolinibypass Then 'No need if name has already been validated
        Else
            checkusername(ians)
        End If
        If ians = 1 Then
            MessageBox.Show(Me, "This Username is already taken - please enter a different one before Saving", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Clearing the box raises TextChanged with empty text, which passes the character
            ' check.
            FYMUsernameTextBox.Text = Nothing
            Exit Sub
        End If

        'Save Update User Name
        GameData.Options.SetOption("Username", FYMUsernameTextBox.Text)

        For Each setting As String In settingsList
            Dim controlType As String = GameData.Options.GetOptionType(setting)
            Dim optionControl As Control = settingsControlsDict(setting)
            ' The type from GetOptionType picks the cast, matching the control that Options_Load
            ' created for this setting.
            If controlType = "Bool" Then
                GameData.Options.SetOption(setting, DirectCast(optionControl, CheckBox).Checked)
            ElseIf controlType = "Float" Then
                Dim parsed As Double
                Try
                    ' CDbl throws InvalidCastException on text such as "abc", so the option's
                    ' current value is written back unchanged.
                    parsed = CDbl(DirectCast(optionControl, TextBox).Text)
                Catch ex As InvalidCastException
                    parsed = GameData.Options.Option(setting)
                End Try
                GameData.Options.SetOption(setting, parsed)
            Else
                Throw New NotImplementedException($"Options of type {controlType} are not yet implemented")
            End If
        Next

        'Save the Options File
        FYMLib.SaveOptions(GameData.Options.OutputOptions())


        'Close the form
        Close()

    End Sub

    ''' <summary>
    ''' Checks the stored username rather than the text box, so Cancel cannot close the form until a
    ''' username has been saved at least once.
    ''' </summary>
    Private Sub OptionsCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsCancelButton.Click
        'Ensure that Options are Saved
        If GameData.Options.Option("Username") = Nothing Then
            MessageBox.Show("No Username specified - please set a username and save.", "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub

        End If

        'Close the form
        Close()

    End Sub


    Private Sub ChatColourButton_Click(sender As System.Object, e As System.EventArgs) Handles ChatColourButton.Click
        If F.bolnewbie Then
            MessageBox.Show("Non-registered players are restricted to the default chat colour", "Information",
            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The colour dialog opens only while the map is minimised or no map is open.
        If F.bolMapMinimised Or F.currentOpenMapID.IsNull Then

            ColorDialog1.ShowDialog(Me)
            Dim icColor As Integer
            Dim idefColor As Integer
            icColor = ColorDialog1.Color.ToArgb()
            idefColor = Color.Black.ToArgb()
            ' Choosing black sets the chat colour to F.newbieChatColor instead of storing black.
            If icColor = idefColor Then 'Black required for the default 
                GameData.Options.SetOption("PlayerChatColor", F.newbieChatColor)
            Else
                GameData.Options.SetOption("PlayerChatColor", icColor)
            End If

            If F.bolnewbie Then GameData.Options.SetOption("PlayerChatColor", F.newbieChatColor)
            ChatColourButton.BackColor = Color.FromArgb(GameData.Options.Option("PlayerChatColor"))

            'update chat colors
            F.UpdateChatColour()

        Else
            Dim ErrormsgFrm As New ErrorText
            ' The shared error number and text are set before ErrorText is shown.
            F.errnum = 9070
            F.errtext = "Cannot access the Colour Selector while Map is being displayed" & Environment.NewLine & _
                "Either Close or Minimise Map and then" & Environment.NewLine & _
                "Open the Colour Selector"
            ErrormsgFrm.ShowDialog(Me)
        End If

    End Sub

    Private Sub FYMUsernameTextBox_TextChanged(sender As Object, e As EventArgs) Handles FYMUsernameTextBox.TextChanged
        If ichange = 0 Then
            ichange = 1
            Exit Sub
        End If


        'Prevent use of Commas into the FYM Username
        Dim iPosition As Integer
        For I As Integer = 1 To FYMUsernameTextBox.Text.Length
            iPosition = Asc(Mid(FYMUsernameTextBox.Text, I, 1))

            'Test for acceptable Characters
            If iPosition > 47 And iPosition < 58 Then Continue For         'numeric i.e.  0-9
            If iPosition > 64 And iPosition < 91 Then Continue For         'uppercase  i.e. A-Z
            If iPosition > 96 And iPosition < 123 Then Continue For        'lowercase  i.e. a -z
            If iPosition = 95 Then Continue For                            'underscore i.e. _


            'Not acceptable so produce error message and remove character - Displays one by one!
            MessageBox.Show("Error 96002: Invalid character in UserName use only 0-9 a-z A-Z or underscore", "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Removes the last character of the text, whatever position the rejected character was
            ' at. For example, "ab," becomes "ab".
            FYMUsernameTextBox.Text = FYMUsernameTextBox.Text.Substring(0, FYMUsernameTextBox.Text.Length - 1)
            'The shortened text has already been checked again by the change it raised
            Exit For

        Next I

        Exit Sub

    End Sub

    Dim _mustSelectUserNameOrDataDir As Boolean = False

    ''' <summary>
    ''' Disabling Cancel leaves OK or a data-directory change as the only ways out of the form.
    ''' </summary>
    Public Sub SetMustSelectUsernameOrDataDir()
        OptionsCancelButton.Enabled = False
        _mustSelectUserNameOrDataDir = True
    End Sub

    Private Sub BrowseDataDirectoryButton_Click(sender As Object, e As EventArgs) Handles BrowseDataDirectoryButton.Click
        Using selectFile As New OpenFileDialog()
            selectFile.InitialDirectory = F.GameDataPaths.UserDataDirPath
            selectFile.Filter = "FYMOptions.zip (*.zip)|*.zip"
            selectFile.FilterIndex = 0
            selectFile.RestoreDirectory = True
            selectFile.Multiselect = False
            If selectFile.ShowDialog() = DialogResult.OK Then
                Dim selectedFileInfo As New System.IO.FileInfo(selectFile.FileName)
                If Not selectedFileInfo.Exists Then
                    MessageBox.Show("File does not exist", "File does not exist", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' Only a file named exactly FYMOptions.zip is accepted, and the folder that holds
                ' it becomes the new data directory.
                If selectedFileInfo.Name <> "FYMOptions.zip" Then
                    MessageBox.Show("FYMOptions.zip was not selected", "Incorrect file", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                Dim newDir = selectedFileInfo.DirectoryName
                ' The new path is written to the registry before the restart, so the restarted
                ' process can pick it up.
                FYMCommon.GameDataPaths.WriteDataPathToRegistry(newDir)
                FYMDataDirectoryTextBox.Text = selectedFileInfo.DirectoryName
                MessageBox.Show("FYM will now restart", "FYM will now restart", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.Hide() ' To make it seem that the application is quit
                Application.Restart()
                ' Application.Restart starts a new instance, and Environment.Exit(0) then ends
                ' this process straight away.
                Environment.Exit(0)
                Me.Close()
            End If
        End Using
    End Sub
End Class
End Namespace
