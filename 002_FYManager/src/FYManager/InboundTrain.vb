' Reads train files and message files from disk into objects the program can use. InboundTrain
' takes a train file, pulls the train name and exit number from its TrainName= and UseExit= lines,
' and gets a map id from digits in the file name. InGameMessages reads message files through
' XMLFileToMessageData. An XML file is mapped straight into a MessageData. Any other file is
' parsed from its name and text, rebuilt through MessageDataToXML and MessageToXML, saved as XML
' beside the original, and the original is then deleted.
Imports System.IO
Imports FYMCommon
Namespace FYManager
Public Class InboundTrain
    Public Property File As FileInfo
    Public Property TrainName As String
    Public Property ExitNumber As Integer
    Public Property MapID As MapID
    ''' <summary>
    ''' If true, the connection is assumed to be defined by this files presence in the appropriate folder. The name will be displayed as "CustomConnection,<train name>,<exit number>"
    ''' </summary>
    Public ReadOnly Property IsTr1File As Boolean
        Get
            ' FileInfo.Extension includes the leading dot, so the literal must include it too.
            Return File.Extension = ".tr1"
        End Get
    End Property
    Public ReadOnly Property Filename As String
        Get
            Return File.Name
        End Get
    End Property
    Public ReadOnly Property Filepath As String
        Get
            Return File.FullName
        End Get
    End Property
    Public ReadOnly Property DaysOld As Integer
        Get
            ' Counts from the file's creation time in local time. CInt rounds to the nearest whole
            ' number, with halves going to the even number, so 1.6 days gives 2 and 2.5 days gives
            ' 2.
            Return CInt((DateTime.Now - File.CreationTime).TotalDays)
        End Get
    End Property

    Sub New(File As FileInfo, TrainName As String, ExitNumber As Integer)
        Me.File = File
        Me.TrainName = TrainName
        Me.ExitNumber = ExitNumber
        ' The file name must have at least five characters, and characters 1 to 4 must be numeric.
        ' For example "X0123.tr1" gives "0123", which becomes 123. A shorter name throws
        ' ArgumentOutOfRangeException, and non-digits make CInt throw.
        MapID = FYMCommon.MapID.FromInt(CInt(Filename.Substring(1, 4)))
    End Sub
    ''' <summary>
    ''' Scans line by line and stops once both keys are found. A key that never appears leaves "" or
    ''' 0. A repeated key read before the loop stops overwrites the earlier value.
    ''' </summary>
    Public Shared Function FromFile(File As FileInfo) As InboundTrain
        Dim trainname As String = ""
        Dim exitnum As Integer = 0
        Dim checkedtrain As Boolean = False
        Dim checkedexit As Boolean = False
        Using InputReader As New IO.StreamReader(File.FullName)
            Do While InputReader.Peek >= 0
                Dim linedata As String = InputReader.ReadLine
                If linedata.StartsWith("TrainName=") Then
                    ' Index 1 of the SplitEquals result is taken as the train name.
                    trainname = SplitString.SplitEquals(linedata, 2)(1)
                    checkedtrain = True
                End If
                If linedata.StartsWith("UseExit=") Then
                    ' Keeps only the text between the first and second "=", so anything after a
                    ' second "=" is dropped.
                    linedata = linedata.Split(New Char() {"="c})(1)
                    ' A value such as "3:..." keeps only the part before the colon, giving exit 3.
                    ' A non-numeric value throws from CInt.
                    If linedata.Contains(":") Then
                        exitnum = CInt(linedata.Split(New Char() {":"c})(0))
                    Else
                        exitnum = CInt(linedata)
                    End If
                    checkedexit = True
                End If
                If checkedtrain AndAlso checkedexit Then Exit Do
            Loop
        End Using

        Return New InboundTrain(File, trainname, exitnum)
    End Function

    ''' <summary>
    ''' Returns the train name, so list controls show the name instead of the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.TrainName
    End Function
End Class
Module InGameMessages

    ''' <summary>
    ''' Produces a sortable timestamp with no colons, so it works both in the date element and
    ''' inside file names.
    ''' </summary>
    Public Const MESSAGE_DATE_FORMAT_STRING As String = "yyyy-MM-dd_HH-mm-ss"
    ''' <summary>
    ''' Commented text message file
    ''' </summary>
    Public Const FILE_EXT_MSG As String = ".msg"
    ''' <summary>
    ''' These suffixes mark request files. ConvertMessageToXMLAndMessageData tests the file name
    ''' against them to build the subject and the new extension.
    ''' </summary>
    Public Const FILE_EXT_APP As String = ".app"
    Public Const FILE_EXT_REL As String = ".rel"
    Public Const FILE_EXT_REL_DELAYED As String = ".rdl"
    ''' <summary>
    ''' Inbox is 0, so a MessageData set to Nothing counts as an Inbox message.
    ''' </summary>
    Public Enum MessageType As Byte
        Inbox = 0
        Draft
        Sent
    End Enum

    Public Structure MessageData
        Public filepath As String
        Public sender As String
        Public recipient As String
        Public subject As String
        Public messageText As String
        Public dateutc As DateTime
        Public messageType As MessageType
    End Structure

    ''' <summary>
    ''' Builds the declaration and a fymmessage root with format 1.0. Below it go sender, recipient,
    ''' subject, date and messagetext, with the date stamped as the current UTC time.
    ''' </summary>
    Public Function MessageToXML(sender As String, recipient As String, subject As String, messageText As String) As Xml.XmlDocument
        Dim nowutc As DateTime = DateTime.UtcNow()
        Dim doc As New Xml.XmlDocument
        Dim xmldecl As Xml.XmlDeclaration = doc.CreateXmlDeclaration("1.0", "UTF-8", Nothing)
        doc.AppendChild(xmldecl)
        Dim xmlele_root As Xml.XmlElement = doc.CreateElement("fymmessage")
        xmlele_root.SetAttribute("format", "1.0")
        Dim xmlele_sender As Xml.XmlElement = doc.CreateElement("sender")
        xmlele_sender.AppendChild(doc.CreateTextNode(sender))
        Dim xmlele_reci As Xml.XmlElement = doc.CreateElement("recipient")
        xmlele_reci.AppendChild(doc.CreateTextNode(recipient))
        Dim xmlele_subject As Xml.XmlElement = doc.CreateElement("subject")
        xmlele_subject.AppendChild(doc.CreateTextNode(subject))
        Dim xmlele_date As Xml.XmlElement = doc.CreateElement("date")
        xmlele_date.AppendChild(doc.CreateTextNode(nowutc.ToString(MESSAGE_DATE_FORMAT_STRING, Globalization.CultureInfo.InvariantCulture)))
        Dim xmlele_message As Xml.XmlElement = doc.CreateElement("messagetext")
        xmlele_message.AppendChild(doc.CreateTextNode(messageText))
        xmlele_root.AppendChild(xmlele_sender)
        xmlele_root.AppendChild(xmlele_reci)
        xmlele_root.AppendChild(xmlele_subject)
        xmlele_root.AppendChild(xmlele_date)
        xmlele_root.AppendChild(xmlele_message)
        doc.AppendChild(xmlele_root)
        Return doc
    End Function

    Public Function MessageDataToXML(md As MessageData) As Xml.XmlDocument
        Dim doc As Xml.XmlDocument = MessageToXML(md.sender, md.recipient, md.subject, md.messageText)
        ' Replaces the stamped current time with the structure's own date, so rewriting a message
        ' keeps its original time.
        doc.SelectSingleNode("/fymmessage/date").InnerText = md.dateutc.ToString(MESSAGE_DATE_FORMAT_STRING, Globalization.CultureInfo.InvariantCulture)
        Return doc
    End Function

    Private Function XMLToMessageData(doc As Xml.XmlDocument, filepath As String) As MessageData
        ' All lookups use absolute paths. A missing element returns Nothing, and reading its
        ' InnerText then throws NullReferenceException.
        Dim xmlele_root As Xml.XmlElement = CType(doc.DocumentElement.SelectSingleNode("/fymmessage"), Xml.XmlElement)
        Dim xmlele_sender As Xml.XmlElement = CType(xmlele_root.SelectSingleNode("/fymmessage/sender"), Xml.XmlElement)
        Dim xmlele_reci As Xml.XmlElement = CType(xmlele_root.SelectSingleNode("/fymmessage/recipient"), Xml.XmlElement)
        Dim xmlele_subject As Xml.XmlElement = CType(xmlele_root.SelectSingleNode("/fymmessage/subject"), Xml.XmlElement)
        Dim xmlele_date As Xml.XmlElement = CType(xmlele_root.SelectSingleNode("/fymmessage/date"), Xml.XmlElement)
        Dim xmlele_message As Xml.XmlElement = CType(xmlele_root.SelectSingleNode("/fymmessage/messagetext"), Xml.XmlElement)
        Dim mdat As MessageData
        ' Zeroes every field, which leaves messageType as Inbox.
        mdat = Nothing
        mdat.sender = xmlele_sender.InnerText
        mdat.recipient = xmlele_reci.InnerText
        mdat.subject = xmlele_subject.InnerText
        mdat.messageText = xmlele_message.InnerText
        mdat.filepath = filepath

        ' Tries the file's own format first, then en-us, then en-gb. A failure in the last parse
        ' is not caught and passes to the caller. For example "25/12/2020" fails as en-us (month
        ' 25) and then succeeds as en-gb.
        Try
            mdat.dateutc = DateTime.ParseExact(xmlele_date.InnerText, MESSAGE_DATE_FORMAT_STRING, Globalization.CultureInfo.InvariantCulture)
        Catch ex As FormatException
            Try
                mdat.dateutc = DateTime.Parse(xmlele_date.InnerText, Globalization.CultureInfo.CreateSpecificCulture("en-us"))
            Catch ex2 As FormatException
                mdat.dateutc = DateTime.Parse(xmlele_date.InnerText, Globalization.CultureInfo.CreateSpecificCulture("en-gb"))
            End Try
        End Try

        Return mdat
    End Function

    ''' <summary>
    ''' Take a non-XML message and convert it to an XML document
    ''' </summary>
    ''' <param name="filepath">assigned to the returned MessageData structure</param>
    Private Function ConvertMessageToXMLAndMessageData(text As String, filepath As String) As MessageData
        ' Plain-text messages use "~" as a line break.
        text = text.Replace("~", vbCrLf)
        Dim sens As MessageData
        sens = Nothing
        Dim DummyFile As New FileInfo(filepath)
        ' Name keeps the extension, which the EndsWith checks below rely on.
        Dim FilenameWithoutExtension As String = DummyFile.Name
        ' Example: "a-Bob-Yard.app" is cut at the first dot and then split on "-", giving sender
        ' "Bob" and subject "Yard Apply". A name with fewer than two "-" parts throws when reading
        ' the sender. A request file also needs a third part for the subject.
        Dim sendSubjParts() As String = FilenameWithoutExtension.Split("."c)(0).Split("-"c)
        Dim use_Ext As String = FILE_EXT_MSG
        Dim messageIsApp As Boolean = False
        sens.messageText = text
        sens.messageType = MessageType.Inbox
        sens.sender = sendSubjParts(1)
        ' The recipient is always the local username from the game options, not a value from the
        ' file.
        sens.recipient = CStr(GameData.Options.Option("Username"))


        If FilenameWithoutExtension.EndsWith(FILE_EXT_APP) Then
            sens.subject = sendSubjParts(2) & " Apply"
            use_Ext = FILE_EXT_APP
            messageIsApp = True
        ElseIf FilenameWithoutExtension.EndsWith(FILE_EXT_REL) Then
            sens.subject = sendSubjParts(2) & " Relinquish"
            use_Ext = FILE_EXT_REL
            messageIsApp = True
        ElseIf FilenameWithoutExtension.EndsWith(FILE_EXT_REL_DELAYED) Then
            sens.subject = sendSubjParts(2) & " Delayed Relinquish"
            use_Ext = FILE_EXT_REL_DELAYED
            messageIsApp = True
        End If
        ' The message date is taken from the source file's last write time in UTC, since plain
        ' text carries no date.
        sens.dateutc = My.Computer.FileSystem.GetFileInfo(filepath).LastWriteTimeUtc
        Dim xmlfilename As String
        If messageIsApp Then
            ' Example: YMREQUEST_Bob_Yard Apply.app. Files with other names get the uppercased
            ' recipient, the sender, the timestamp and ".msg".
            xmlfilename = $"YMREQUEST_{sens.sender}_{sens.subject}{use_Ext}"
        Else
            xmlfilename = $"{sens.recipient.ToUpper}_{sens.sender}_{sens.dateutc.ToString(MESSAGE_DATE_FORMAT_STRING)}{FILE_EXT_MSG}"
        End If
        Dim xmlfilepath As String = IO.Path.Combine(DummyFile.Directory.FullName, xmlfilename)
        sens.filepath = xmlfilepath
        ' The saved date element and the file name both use dateutc.
        Dim doc As Xml.XmlDocument = MessageDataToXML(sens)
        ' The XML is saved before the original is deleted, so a failed save leaves the source file
        ' in place.
        doc.Save(xmlfilepath)
        IO.File.Delete(filepath)
        Return sens
    End Function

    Public Function XMLFileToMessageData(path As String) As MessageData
        Dim filedat As String = File.ReadAllText(path)
        ' Only text that begins exactly with "<?xml" is treated as XML. Leading whitespace sends
        ' the file down the plain-text conversion path.
        If Not filedat.StartsWith("<?xml") Then
            Return ConvertMessageToXMLAndMessageData(filedat, path)
        Else
            Dim fileDataXML As New Xml.XmlDocument
            ' With no resolver, external DTDs and entities named in the file are not fetched while
            ' loading.
            fileDataXML.XmlResolver = Nothing
            fileDataXML.Load(path)
            Return XMLToMessageData(fileDataXML, path)
        End If
    End Function

End Module
End Namespace
