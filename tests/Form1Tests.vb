''' <summary>
''' One test a job, each through the built program's own window (ProgramWindow), and the band
''' table that the loads and conversions rest on. All in one class, so they run one at a time.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' The title is matched as a regular expression by ProgramWindow.FindWindow, so the plus signs
    ''' are escaped and the anchors make the pattern cover the whole title.
    ''' </summary>
    Private Const AppMessage As String = "^SDR# <> SDR\+\+ Frequency Converter$"

    ''' <summary>
    ''' Builds one memory entry with its children in the order Name, GroupName, Frequency,
    ''' DetectorType and FilterBandwidth. The embedded expressions escape their text, so names
    ''' containing XML characters stay well formed.
    ''' </summary>
    Private Shared Function MemoryEntry(group As String, name As String, frequency As Long, detector As String, bandwidth As Integer) As XElement
        Return <MemoryEntry><Name><%= name %></Name><GroupName><%= group %></GroupName><Frequency><%= frequency %></Frequency><DetectorType><%= detector %></DetectorType><FilterBandwidth><%= bandwidth %></FilterBandwidth></MemoryEntry>
    End Function

    ''' <summary>
    ''' Two entries that share a group and a name and differ only in frequency. The converter has to
    ''' tell them apart when it makes bookmark keys.
    ''' </summary>
    Private Shared ReadOnly TwoTowers As String = <ArrayOfMemoryEntry>
                                                      <%= MemoryEntry("Air", "Tower", 118100000, "AM", 8000) %>
                                                      <%= MemoryEntry("Air", "Tower", 121500000, "AM", 8000) %>
                                                  </ArrayOfMemoryEntry>.ToString()

    <Fact>
    Public Sub BandNamesAndCodesAreInverses()
        Dim names() As String = {"NFM", "WFM", "AM", "DSB", "USB", "CW", "LSB", "RAW"}
        ' These lookups run on a Form1 created in the test process, without starting the built
        ' program.
        Using form As New Form1
            ' Each index in names is also that band's code, and the loop checks the mapping in
            ' both directions for codes 0 to 7.
            For code As Short = 0 To 7
                Assert.Equal(names(code), form.getBandNameByNumber(code))
                Assert.Equal(CInt(code), form.getBandCodeByString(names(code)))
            Next
            ' "FM" is part of both NFM and WFM, yet it must give Nothing, so a name is looked up
            ' as a whole. Code 8 is one past the table.
            Assert.Null(form.getBandCodeByString("FM"))
            Assert.Null(form.getBandNameByNumber(8))
        End Using
    End Sub

    <Fact>
    Public Sub XmlFileConvertsToSortedBookmarkLists()
        Using program As New ProgramWindow
            Dim input As String = <ArrayOfMemoryEntry>
                                      <%= MemoryEntry("Broadcast", "Radio", 99500000, "WFM", 200000) %>
                                      <%= MemoryEntry("Air", "Tower", 118100000, "AM", 8000) %>
                                      <%= MemoryEntry("Air", "Tower", 121500000, "AM", 8000) %>
                                  </ArrayOfMemoryEntry>.ToString()
            program.LoadFile(program.WriteFile("frequencies.xml", input))
            program.ConvertIntoDesktop()
            ' The tests wait for the program's message box before reading the output, so the file
            ' is already written when it is read.
            program.AnswerMessage(AppMessage)

            Dim json = JObject.Parse(File.ReadAllText(Path.Combine(program.Desktop, "frequency_manager_config.json")))
            ' The input lists Broadcast first, but the lists come out in name order.
            Assert.Equal({"Air", "Broadcast"}, CType(json("lists"), JObject).Properties().Select(Function(list) list.Name))
            Assert.Equal("Air", CStr(json("selectedList")))
            Dim air = json("lists")("Air")("bookmarks")
            ' AM is index 2 in the band table and becomes mode 2. DeepEquals fails if the bookmark
            ' has any extra key.
            Assert.True(JToken.DeepEquals(JObject.Parse("{""bandwidth"": 8000, ""frequency"": 118100000, ""mode"": 2}"), air("Tower")))
            ' The second "Tower" would clash with the first, so its key gets its frequency in
            ' parentheses.
            Assert.Equal(121500000L, CLng(air("Tower (121500000)")("frequency")))
            ' WFM is index 1, so this bookmark has mode 1.
            Assert.Equal(1L, CLng(json("lists")("Broadcast")("bookmarks")("Radio")("mode")))
        End Using
    End Sub

    <Fact>
    Public Sub JsonFileConvertsToMemoryEntries()
        Using program As New ProgramWindow
            ' The names "Ham & CB" and "Net <40m>" check that the XML output escapes them. Mode 6
            ' maps back to LSB.
            program.LoadFile(program.WriteFile("frequency_manager_config.json",
                "{""lists"": {""Air"": {""bookmarks"": {""Tower"": {""bandwidth"": 8000, ""frequency"": 118100000, ""mode"": 2}}}," &
                """Ham & CB"": {""bookmarks"": {""Net <40m>"": {""bandwidth"": 2800, ""frequency"": 7100000, ""mode"": 6}}}}}"))
            program.ConvertIntoDesktop()
            program.AnswerMessage(AppMessage)

            Dim entries = XDocument.Load(Path.Combine(program.Desktop, "frequencies.xml")).Root.Elements("MemoryEntry").ToList()
            Assert.Equal(2, entries.Count)
            Dim net = entries.Single(Function(entry) entry.Element("Name").Value = "Net <40m>")
            Assert.Equal({"Ham & CB", "7100000", "LSB", "2800"}, {"GroupName", "Frequency", "DetectorType", "FilterBandwidth"}.Select(Function(field) net.Element(field).Value))
        End Using
    End Sub

    <Fact>
    Public Sub RenamedChannelIsTheBookmarkKey()
        Using program As New ProgramWindow
            program.LoadFile(program.WriteFile("frequencies.xml", TwoTowers))
            ' Row 2 is the second Tower. Once renamed, it needs no frequency suffix, and the keys
            ' keep row order.
            program.RenameChannel(2, "Approach")
            program.ConvertIntoDesktop()
            program.AnswerMessage(AppMessage)

            Dim bookmarks = JObject.Parse(File.ReadAllText(Path.Combine(program.Desktop, "frequency_manager_config.json")))("lists")("Air")("bookmarks")
            Assert.Equal({"Tower", "Approach"}, CType(bookmarks, JObject).Properties().Select(Function(bookmark) bookmark.Name))
        End Using
    End Sub

    <Fact>
    Public Sub ExistingOutputIsMovedToADatedBackup()
        Using program As New ProgramWindow
            ' An older output file is already on the Desktop, so the converter must deal with it
            ' before writing.
            File.WriteAllText(Path.Combine(program.Desktop, "frequency_manager_config.json"), "old")
            ' A file with a single entry loads too.
            program.LoadFile(program.WriteFile("frequencies.xml", <ArrayOfMemoryEntry><%= MemoryEntry("Air", "Tower", 118100000, "AM", 8000) %></ArrayOfMemoryEntry>.ToString()))
            program.ConvertIntoDesktop()
            ' Return answers this extra message box before the usual completion message appears.
            program.AnswerMessage("^SDRSharptoSDR$")
            program.AnswerMessage(AppMessage)

            ' Single requires exactly one backup file. Its name carries two-, two- and four-digit
            ' groups, then a six-digit group.
            Dim backup As String = Directory.GetFiles(program.Desktop, "frequency_manager_config_*.json").Single()
            Assert.Matches("frequency_manager_config_\d\d-\d\d-\d{4}_\d{6}\.json$", backup)
            ' The backup still holds "old", so the earlier file was kept intact and a new config
            ' file was written.
            Assert.Equal("old", File.ReadAllText(backup))
            Assert.NotNull(JObject.Parse(File.ReadAllText(Path.Combine(program.Desktop, "frequency_manager_config.json")))("lists")("Air")("bookmarks")("Tower"))
        End Using
    End Sub

    <Fact>
    Public Sub InvalidFilesAreReportedAndLeaveTheGridEmpty()
        Using program As New ProgramWindow
            program.LoadFile(program.WriteFile("frequencies.xml", TwoTowers))
            ' The second load reads truncated XML after a good load. The error message is
            ' answered, and the grid is expected to end up empty.
            program.LoadFile(program.WriteFile("frequencies.xml", "<ArrayOfMemoryEntry><MemoryEntry>"))
            program.AnswerMessage(AppMessage)
            program.LoadFile(program.WriteFile("frequency_manager_config.json", "{""lists"": {""Air"": "))
            program.AnswerMessage(AppMessage)

            ' With no rows Convert File is disabled, so a click opens no folder dialog.
            program.ClickConvert()
            ' FindWindow returns "" when no dialog appears within 3 seconds. The short timeout
            ' keeps this negative check quick.
            Assert.Equal("", program.FindWindow("^Browse For Folder$", 3000))
        End Using
    End Sub
End Class
