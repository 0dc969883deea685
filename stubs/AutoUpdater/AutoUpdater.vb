' Stand-in for AutoUpdater.NET (the registry does not serve it). Start(url) fetches the XML update
' manifest (<item><version/><url/><changelog/><mandatory/></item>), compares its version with the
' running program's and raises CheckForUpdateEvent with the result or the error. ShowUpdateForm
' tells the user where the update is; nothing is downloaded or installed.
Namespace AutoUpdaterDotNET

    Public Enum Mode
        Normal = 0
        Forced = 1
        ForcedDownload = 2
    End Enum

    Public Class UpdateInfoEventArgs
        Inherits EventArgs

        ''' <summary>Set when the manifest could not be fetched or read; the other values are then empty.</summary>
        Public Property [Error] As Exception
        Public Property IsUpdateAvailable As Boolean
        ''' <summary>The version the manifest offers.</summary>
        Public Property CurrentVersion As String
        ''' <summary>The running program's version.</summary>
        Public Property InstalledVersion As Version
        Public Property DownloadURL As String
        Public Property ChangelogURL As String
        Public Property Mandatory As Boolean
    End Class

    Public NotInheritable Class AutoUpdater

        Public Delegate Sub CheckForUpdateEventHandler(args As UpdateInfoEventArgs)

        Public Shared Event CheckForUpdateEvent As CheckForUpdateEventHandler

        Public Shared HttpUserAgent As String
        ''' <summary>When True, Start checks on the calling thread and raises the event before it returns.</summary>
        Public Shared Synchronous As Boolean
        Public Shared Mandatory As Boolean
        Public Shared UpdateMode As Mode = Mode.Normal
        Public Shared RunUpdateAsAdmin As Boolean = True

        Private Sub New()
        End Sub

        Public Shared Sub Start(appCast As String)
            If Synchronous Then
                RaiseEvent CheckForUpdateEvent(Check(appCast))
            Else
                Dim worker As New BackgroundWorker()
                AddHandler worker.DoWork, Sub(s, e) e.Result = Check(appCast)
                AddHandler worker.RunWorkerCompleted, Sub(s, e) RaiseEvent CheckForUpdateEvent(DirectCast(e.Result, UpdateInfoEventArgs))
                worker.RunWorkerAsync()
            End If
        End Sub

        Private Shared Function Check(appCast As String) As UpdateInfoEventArgs
            Dim args As New UpdateInfoEventArgs()
            Try
                Dim xml As String
                Using client As New WebClient()
                    If Not String.IsNullOrEmpty(HttpUserAgent) Then client.Headers(HttpRequestHeader.UserAgent) = HttpUserAgent
                    xml = client.DownloadString(appCast)
                End Using
                Dim item As XElement = XDocument.Parse(xml).Root
                If item.Name.LocalName <> "item" Then item = item.Element("item")
                If item Is Nothing OrElse item.Element("version") Is Nothing Then Throw New FormatException("The update manifest has no <item><version>.")

                Dim baseUri As New Uri(appCast)
                args.InstalledVersion = Assembly.GetEntryAssembly().GetName().Version
                args.CurrentVersion = item.Element("version").Value.Trim()
                args.IsUpdateAvailable = New Version(args.CurrentVersion) > args.InstalledVersion
                If item.Element("url") IsNot Nothing Then args.DownloadURL = New Uri(baseUri, item.Element("url").Value.Trim()).ToString()
                If item.Element("changelog") IsNot Nothing Then args.ChangelogURL = New Uri(baseUri, item.Element("changelog").Value.Trim()).ToString()
                args.Mandatory = Mandatory OrElse (item.Element("mandatory") IsNot Nothing AndAlso item.Element("mandatory").Value.Trim().ToLowerInvariant() = "true")
            Catch ex As Exception
                args = New UpdateInfoEventArgs() With {.Error = ex}
            End Try
            Return args
        End Function

        ''' <summary>Tells the user which version is available and where to get it.</summary>
        Public Shared Sub ShowUpdateForm(args As UpdateInfoEventArgs)
            Dim text As String = $"Version {args.CurrentVersion} is available (this is version {args.InstalledVersion})." &
                Environment.NewLine & Environment.NewLine & $"Download: {args.DownloadURL}"
            If Not String.IsNullOrEmpty(args.ChangelogURL) Then text &= Environment.NewLine & $"Changes: {args.ChangelogURL}"
            If args.Mandatory Then text &= Environment.NewLine & Environment.NewLine & "This update is required."
            MessageBox.Show(text, "Update available", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub
    End Class

End Namespace
