Namespace FYMCommon
''' <summary>
''' The player's settings by name. Each known name has a type ("Bool", "Float", "Int" or
''' "String"), a default and the text the options form shows. Saved as "name=value" lines, with
''' numbers written in the invariant culture; a value that is Nothing (no username yet) is not
''' written, so it reads back as Nothing.
''' </summary>
Public Class Options
    ''' <summary>
    ''' Holds the fixed facts about one option name; the player's current values are kept separately
    ''' in the values dictionary.
    ''' </summary>
    Private Class OptionInfo
        Public OptionType As String
        Public DefaultValue As Object
        Public DisplayText As String

        Public Sub New(optionType As String, defaultValue As Object, displayText As String)
            Me.OptionType = optionType
            Me.DefaultValue = defaultValue
            Me.DisplayText = displayText
        End Sub
    End Class

    ''' <summary>
    ''' This table decides which names the constructors accept and which type SetOption converts to.
    ''' PlayerChatColor is stored as the Int from ToArgb rather than as a Color, so it round-trips
    ''' through the "name=value" text like any other number.
    ''' </summary>
    Private Shared ReadOnly knownOptions As New Dictionary(Of String, OptionInfo) From {
        {"Username", New OptionInfo("String", Nothing, "Username")},
        {"LastVersionRun", New OptionInfo("String", Nothing, "Last version run")},
        {"PlayerChatColor", New OptionInfo("Int", Color.FromArgb(255, 40, 206).ToArgb(), "Chat colour")},
        {"ShowTextOnMouseOver", New OptionInfo("Bool", True, "Show text on mouse over")},
        {"EnableRRSounds", New OptionInfo("Bool", True, "Enable railroad sounds")},
        {"ShowChatOnMap", New OptionInfo("Bool", True, "Show chat on map")},
        {"ShowGameplayMessages", New OptionInfo("Bool", True, "Show gameplay messages in chat")},
        {"EnableIMCranes", New OptionInfo("Bool", True, "Enable intermodal cranes")},
        {"EnableFlashSelected", New OptionInfo("Bool", True, "Flash the selected vehicle")},
        {"EnableSound", New OptionInfo("Bool", True, "Enable sound")},
        {"EnableVoiceOnSelect", New OptionInfo("Bool", False, "Enable voice on select")},
        {"ShowLoginPopup", New OptionInfo("Bool", True, "Show a popup when a player logs in")},
        {"ReverseSpeed", New OptionInfo("Float", 10.0F, "Reverse speed (mph)")},
        {"UseChatBG", New OptionInfo("Bool", True, "Use a background behind chat text")},
        {"ShowCommonLeg", New OptionInfo("Bool", True, "Show the common leg of switches")},
        {"ShowSidingsAllFilters", New OptionInfo("Bool", False, "Show sidings for all filters")},
        {"CarSelectRadius", New OptionInfo("Float", 5.0F, "Car select radius")},
        {"SwitchSelectRadius", New OptionInfo("Float", 8.0F, "Switch select radius")},
        {"UseManualUnload", New OptionInfo("Bool", False, "Use manual unload")},
        {"LoadTimeFactor", New OptionInfo("Float", 1.0F, "Load time factor")},
        {"MyMapsOpens", New OptionInfo("Bool", False, "Open with my maps listed")},
        {"NewTrainOpensTrainInfo", New OptionInfo("Bool", True, "A new train opens train information")},
        {"TrainInfoPausesGame", New OptionInfo("Bool", True, "Train information pauses the game")},
        {"MinimizePausesGame", New OptionInfo("Bool", True, "Minimising the map pauses the game")},
        {"EnterAt60MPH", New OptionInfo("Bool", False, "Trains enter at 60 mph")},
        {"ShowBlocksDefault", New OptionInfo("Bool", False, "Show blocks by default")},
        {"ShowFuelMilesTravelled", New OptionInfo("Bool", False, "Show fuel and miles travelled")}
    }

    ''' <summary>
    ''' One entry per known name once New() has run. Username and LastVersionRun start as Nothing,
    ''' which OutputOptions leaves out.
    ''' </summary>
    Private ReadOnly values As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Every option at its default.
    ''' </summary>
    Public Sub New()
        For Each entry In knownOptions
            values(entry.Key) = entry.Value.DefaultValue
        Next
    End Sub

    ''' <summary>
    ''' The defaults, overwritten by the "name=value" lines given. Unknown names are skipped.
    ''' </summary>
    Public Sub New(lines As IEnumerable(Of String))
        ' The defaults are loaded first, so any option missing from the lines keeps its default
        ' value.
        Me.New()
        For Each line As String In lines
            Dim parts As String() = SplitString.SplitEquals(line, 2)
            ' A line that does not split into exactly two parts, or that names an unknown option,
            ' is skipped. A later line with the same name overwrites an earlier one.
            If parts.Length = 2 AndAlso knownOptions.ContainsKey(parts(0)) Then
                ' A value that does not convert, such as "abc" for a Float, makes Convert throw,
                ' and the exception propagates out of this constructor.
                SetOption(parts(0), parts(1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Indexing the dictionary throws KeyNotFoundException for a name that is not in knownOptions.
    ''' </summary>
    Public Function [Option](name As String) As Object
        Return values(name)
    End Function

    Public Function BooleanOption(name As String) As Boolean
        Return CBool(values(name))
    End Function

    Public Function FloatOption(name As String) As Single
        Return CSng(values(name))
    End Function

    Public Function StringOption(name As String) As String
        Return CStr(values(name))
    End Function

    ''' <summary>
    ''' Stores the value as the option's type; text is read in the invariant culture.
    ''' </summary>
    Public Sub SetOption(name As String, value As Object)
        Dim invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        ' GetOptionType indexes knownOptions, so calling SetOption with an unknown name throws
        ' before anything is stored.
        Select Case GetOptionType(name)
            Case "Bool"
                value = Convert.ToBoolean(value, invariant)
            Case "Float"
                ' Parsing uses the invariant culture, so "10.5" is read as 10.5 whatever the
                ' machine's regional decimal separator is.
                value = Convert.ToSingle(value, invariant)
            Case "Int"
                value = Convert.ToInt32(value, invariant)
            Case Else
                ' Nothing is kept as Nothing instead of becoming an empty string, so an option
                ' that was never set stays unwritten and reads back as Nothing.
                value = If(value Is Nothing, Nothing, Convert.ToString(value, invariant))
        End Select
        values(name) = value
    End Sub

    Public Function OutputOptions() As List(Of String)
        Dim lines As New List(Of String)
        ' Lines follow the dictionary's enumeration order. Options whose value is Nothing produce
        ' no line at all.
        For Each entry In values
            If entry.Value IsNot Nothing Then
                ' Writing in the invariant culture gives text such as "10.5" and "True" that
                ' SetOption parses back unchanged.
                lines.Add(entry.Key & "=" & Convert.ToString(entry.Value, Globalization.CultureInfo.InvariantCulture))
            End If
        Next
        Return lines
    End Function

    Public Function GetOptionDisplayText(name As String) As String
        ' This also throws KeyNotFoundException for an unknown name, as GetOptionType does.
        Return knownOptions(name).DisplayText
    End Function

    Public Function GetOptionType(name As String) As String
        Return knownOptions(name).OptionType
    End Function
End Class
End Namespace
