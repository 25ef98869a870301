''' <summary>
''' The pattern jobs of the Menu, run as a user does: pattern files written here with FilePut of
''' the program's own structures, converted, and the saved .5pt files read back.
''' </summary>
Public Class PatternTests
    ''' <summary>
    ''' Header words as GREEN_UTAConvTable_PTN.csv reads them: PV range high 1000.0 (1 decimal), start
    ''' setpoint 25.0, 2 repeat cycles, wait zones off (-1), the pattern name from word 31.
    ''' </summary>
    Private Shared Function Words(ByVal name As String) As Integer()
        ' Sized to 41 words so that indexes 0 to 40 exist; the name fills the last ten, 31 through
        ' 40.
        Dim lData(40) As Integer
        lData(0) = 10000
        lData(2) = 1
        lData(10) = 250
        lData(23) = 2
        ' The loop sets words 13, 15, 17, 19 and 21, five in all, each to -1.
        For i As Integer = 13 To 21 Step 2
            lData(i) = -1
        Next
        ' Padding to 20 characters gives exactly two characters for each of the ten name words; a
        ' longer name keeps only its first 20 characters, because the loop reads indexes 0 to 19.
        Dim text As String = name.PadRight(20)
        For i As Integer = 0 To 9
            ' Each word holds two characters, the first in the high byte: for RAMP, word 31 holds
            ' R over A, word 32 holds M over P, and words 33 to 40 hold pairs of spaces.
            lData(31 + i) = AscW(text(2 * i)) << 8 Or AscW(text(2 * i + 1))
        Next
        Return lData
    End Function

    Private Shared Function Segment(ByVal target As Integer, ByVal time As Integer, ByVal jc As Integer) As GreenPattern.typeSegment
        Dim seg As New GreenPattern.typeSegment
        ' A new structure's arrays are Nothing; lTSP gets two entries and uEvent gets one per
        ' pattern event, so that lTSP(0) and the event fields can be set.
        ReDim seg.lTSP(1)
        ReDim seg.uEvent(GreenPattern.TYPE_PATTERN_EVENT_NUMBER - 1)
        seg.lTSP(0) = target
        seg.lTime = time
        seg.lJC = jc
        Return seg
    End Function

    ''' <summary>50.0 for 30 min with time event 1 on at 10 and off at 20; 50.0 for 60 min; 0.0 for 45 min with JC 25.</summary>
    Private Shared Function Segments() As GreenPattern.typeSegment()
        Dim first As GreenPattern.typeSegment = Segment(500, 30, 0)
        ' Event number 1 with on time 10 and off time 20; the converted first segment is expected
        ' to carry them as PNO_SEG_TON1 and PNO_SEG_TOF1.
        first.uEvent(0).lNo = 1
        first.uEvent(0).lA = 10
        first.uEvent(0).lB = 20
        Return {first, Segment(500, 60, 0), Segment(0, 45, 25)}
    End Function

    Private Shared Function EnhancedFile(ByVal name As String, ByVal segs() As GreenPattern.typeSegment) As GreenPattern.typeEnhancePatternFile
        Dim file As New GreenPattern.typeEnhancePatternFile
        file.Initialize()
        file.uModelInfo.lSystem = 7
        ' lMaxSeg counts the segments in use; with an empty array it is 0, which is the case
        ' PatternFileWithoutSegmentsShowsItsMessage relies on.
        file.lMaxSeg = segs.Length
        file.lData = Words(name)
        ' All 99 slots, 0 to 98, are filled; slots past the given segments get zero segments with
        ' sized arrays, so every slot is a complete record.
        For i As Integer = 0 To 98
            file.uPattern(i) = If(i < segs.Length, segs(i), Segment(0, 0, 0))
        Next
        Return file
    End Function

    Private Shared Sub SetFolders(ByVal source As String, ByVal target As String)
        ' The settings are loaded and saved back whole, so only the two folders change; each test
        ' sets them again because they persist between tests.
        Dim settings As New UTAConvProperty()
        settings.Load()
        settings.FolderInfo.GreenFileFolder = source
        settings.FolderInfo.PetternFileFolder = target
        settings.Save()
    End Sub

    ''' <summary>Clicks a Menu link with the debug data on and returns the robot that answered the dialogs.</summary>
    Private Shared Function Run(ByVal link As String, ByVal ParamArray answers() As Action(Of Form)) As DialogRobot
        Using main As New MDIParent()
            main.Show()
            ' Debug data is switched on before the job starts, so the conversion also writes the
            ' CSV files that DebugCsv reads.
            StartTests.MenuItem(main, "DebugDataToolStripMenuItem").PerformClick()
            ' The robot starts only after the window is shown, and the dialogs the link opens use
            ' its answers in order.
            Using robot As New DialogRobot(answers)
                ConvertTests.ClickLink(main, link)
                ' An empty Unexpected and no pending answers mean the job opened exactly as many
                ' dialogs as answers were given, and none of the answers threw.
                Assert.Empty(robot.Unexpected)
                Assert.Equal(0, robot.Pending)
                ' The robot is disposed on return, which only stops its timer, so the caller can
                ' still read its Messages.
                Return robot
            End Using
        End Using
    End Function

    Private Shared Function Saved(ByVal path As String) As IL5A_STP.PatternData
        Dim pattern As New IL5A_STP.PatternData()
        ' Load must report success before any field is read.
        Assert.True(pattern.Load(path))
        Return pattern
    End Function

    Private Shared Function Values(ByVal info() As IL5A_PAR.ParameterInfomation) As Dictionary(Of String, String)
        ' Keyed by parameter name; a repeated name would make ToDictionary throw and fail the
        ' test.
        Return info.ToDictionary(Function(p) p.paraKeyName, Function(p) p.ParaData)
    End Function

    Private Shared Function DebugCsv(ByVal name As String) As String
        ' The CSV lies in the program's temp folder, where it is written because Run turned debug
        ' data on.
        Return IO.File.ReadAllText(IO.Path.Combine(New IL5A_Host.FolderInfo().TempFolder, name))
    End Function

    <Fact>
    Public Sub PatternFileBecomesA5ptFileUnderAnAcceptedName()
        Dim folder As String = ConvertTests.NewFolder()
        Dim source As String = ConvertTests.WriteFile(IO.Path.Combine(folder, "ramp.p5p"), EnhancedFile("RAMP", Segments()))
        SetFolders(folder, folder)
        ' Answers in order: pick the source, answer OK and Yes to the two messages that follow,
        ' give a .txt name, which is refused with a message, give 37 letters plus .5pt (41
        ' characters), refused as over 40 bytes, and finally give ramp.5pt, which is saved.
        Dim robot As DialogRobot = Run("LinkLabelPatternFile", DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK), DialogRobot.Reply(DialogResult.Yes),
                                       DialogRobot.ChooseFile(IO.Path.Combine(folder, "ramp.txt")), DialogRobot.Reply(DialogResult.OK),
                                       DialogRobot.ChooseFile(IO.Path.Combine(folder, New String("a"c, 37) & ".5pt")), DialogRobot.Reply(DialogResult.OK),
                                       DialogRobot.ChooseFile(IO.Path.Combine(folder, "ramp.5pt")))
        ' Skip(2) passes over the two messages answered with OK and Yes, leaving exactly the two
        ' refusals in the order they came.
        Assert.Equal({DialogRobot.Resource("MSG_N_DIFF_FILEEXTENTION_PTN"), DialogRobot.Resource("MSG_N_OVER40BYTE_FILENAME")}, robot.Messages.Skip(2))

        Dim pattern As IL5A_STP.PatternData = Saved(IO.Path.Combine(folder, "ramp.5pt"))
        Assert.Equal("RAMP", pattern.PTN_PNAME)
        ' 250 comes from header word 10, the 25.0 start setpoint, and the 2 below comes from word
        ' 23.
        Assert.Equal("250", Values(pattern.PROG_STAT.paramInfo)("PNO_PTN_SSP1"))
        Assert.Equal("2", Values(pattern.PROG_STAT.paramInfo)("PNO_PTN_RCY"))
        Dim seg1 As Dictionary(Of String, String) = Values(pattern.PROG_SEG(0).paramInfo)
        Assert.Equal({"500", "30", "10", "20"}, {seg1("PNO_SEG_TSP"), seg1("PNO_SEG_TIME"), seg1("PNO_SEG_TON1"), seg1("PNO_SEG_TOF1")})
        Assert.Equal("60", Values(pattern.PROG_SEG(1).paramInfo)("PNO_SEG_TIME"))
        Dim seg3 As Dictionary(Of String, String) = Values(pattern.PROG_SEG(2).paramInfo)
        ' The third segment was written with JC 25 and is expected as 20 after conversion, both
        ' here and in the debug CSV below.
        Assert.Equal({"0", "45", "20"}, {seg3("PNO_SEG_TSP"), seg3("PNO_SEG_TIME"), seg3("PNO_SEG_JC")})
        ' Only ramp.5pt exists, so the refused 41-character name was not saved.
        Assert.Equal(1, IO.Directory.GetFiles(folder, "*.5pt").Length)
        Dim csv As String = DebugCsv("UTAdvancedWrite_Pattern.csv")
        Assert.Contains("RAMP", csv)
        Assert.Contains("PNO_SEG_JC,0,0,20", csv)
    End Sub

    <Fact>
    Public Sub OldPatternFileKeepsItsJC()
        Dim folder As String = ConvertTests.NewFolder()
        Dim header As New GreenPatternNormal.typeNormalPatternFile
        header.MAX_SEG = 3
        ' Words places the name at 31 to 40; the first three words are then overwritten in the
        ' order the old format uses.
        header.lINFO = Words("OLD")
        header.lINFO(0) = 1       ' old order of the first words: decimals, range high, range low
        header.lINFO(1) = 10000
        header.lINFO(2) = 0
        Dim source As String = IO.Path.Combine(folder, "old.5pp")
        Dim fno As Integer = FreeFile()
        FileOpen(fno, source, OpenMode.Binary)
        ' Record number -1 writes at the current position, so the segments follow the header
        ' directly, in order.
        FilePut(fno, header, -1)
        For Each seg As GreenPattern.typeSegment In Segments()
            Dim old As New GreenPatternNormal.typeSegment
            old.lTSP = seg.lTSP
            old.lTime = seg.lTime
            old.lJC = seg.lJC
            ' The old format has its own event type, so each event is copied field by field.
            old.uEvent = seg.uEvent.Select(Function(e) New GreenPatternNormal.typePatternEvent With {.lNo = e.lNo, .lA = e.lA, .lB = e.lB}).ToArray()
            FilePut(fno, old, -1)
        Next
        FileClose(fno)
        SetFolders(folder, folder)
        ' The same four answers as for an enhanced file (pick, OK, Yes, save name); no message
        ' text is checked here.
        Run("LinkLabelPatternFile", DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK), DialogRobot.Reply(DialogResult.Yes),
            DialogRobot.ChooseFile(IO.Path.Combine(folder, "old.5pt")))

        Dim pattern As IL5A_STP.PatternData = Saved(IO.Path.Combine(folder, "old.5pt"))
        Assert.Equal("OLD", pattern.PTN_PNAME)
        Assert.Equal("250", Values(pattern.PROG_STAT.paramInfo)("PNO_PTN_SSP1"))
        Assert.Equal("10", Values(pattern.PROG_SEG(0).paramInfo)("PNO_SEG_TON1"))
        Dim seg3 As Dictionary(Of String, String) = Values(pattern.PROG_SEG(2).paramInfo)
        ' As with the enhanced file, JC 25 comes out as 20.
        Assert.Equal({"45", "20"}, {seg3("PNO_SEG_TIME"), seg3("PNO_SEG_JC")})
    End Sub

    <Fact>
    Public Sub FallingSegmentInRateModeKeepsAPositiveRate()
        Dim folder As String = ConvertTests.NewFolder()
        ' A single segment targets 0 while Words sets the start setpoint to 25.0, so the segment
        ' falls.
        Dim file As GreenPattern.typeEnhancePatternFile = EnhancedFile("RATE", {Segment(0, 0, 0)})
        file.lData(6) = 1           ' segments set by ramp rate
        file.uPattern(0).lTMRT = 1  ' 25.0 down to 0.0 at 0.1 a minute: 250 minutes, over the 5999 cap
        Dim source As String = ConvertTests.WriteFile(IO.Path.Combine(folder, "rate.p5p"), file)
        SetFolders(folder, folder)
        Run("LinkLabelPatternFile", DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK), DialogRobot.Reply(DialogResult.Yes),
            DialogRobot.ChooseFile(IO.Path.Combine(folder, "rate.5pt")))

        Dim seg1 As Dictionary(Of String, String) = Values(Saved(IO.Path.Combine(folder, "rate.5pt")).PROG_SEG(0).paramInfo)
        ' The time is held at the 5999 cap, and the rate is expected as a positive 3 even though
        ' the setpoint falls.
        Assert.Equal({"5999", "3"}, {seg1("PNO_SEG_TIME"), seg1("PNO_SEG_TMRT")})
    End Sub

    <Fact>
    Public Sub FolderOfPatternFilesBecomes5ptFilesAfterAskingToReplace()
        Dim source As String = ConvertTests.NewFolder()
        Dim target As String = ConvertTests.NewFolder()
        ConvertTests.WriteFile(IO.Path.Combine(source, "PTN001.p5p"), EnhancedFile("FIRST", Segments()))
        ConvertTests.WriteFile(IO.Path.Combine(source, "PTN002.p5p"), EnhancedFile("SECOND", {Segment(300, 15, 0)}))
        ' This name lacks the .p5p extension, so the folder job is expected to skip it without
        ' showing a read error.
        ConvertTests.WriteFile(IO.Path.Combine(source, "PTN003_p5p"), EnhancedFile("COPY", Segments()))  ' not a pattern file name
        ' A file already in the target makes the job ask before replacing; its text is not a
        ' pattern, so reading SECOND back below shows it was overwritten.
        IO.File.WriteAllText(IO.Path.Combine(target, "PTN002.5pt"), "old")
        SetFolders(source, target)
        ' Answers: the source folder, OK and Yes to two messages, the target folder, then Yes to
        ' the replace question.
        Dim robot As DialogRobot = Run("LinkLabelPatternAllFile", DialogRobot.ChooseFolder(), DialogRobot.Reply(DialogResult.OK), DialogRobot.Reply(DialogResult.Yes),
                                       DialogRobot.ChooseFolder(), DialogRobot.Reply(DialogResult.Yes))
        Assert.Equal(DialogRobot.Resource("MSG_Q_PTN_ALLSAVE_DELPTN"), robot.Messages.Last())
        Assert.DoesNotContain(DialogRobot.Resource("MSG_E_CONVERTFILE_READ"), robot.Messages)

        Dim first As IL5A_STP.PatternData = Saved(IO.Path.Combine(target, "PTN001.5pt"))
        Assert.Equal("FIRST", first.PTN_PNAME)
        Assert.Equal("20", Values(first.PROG_SEG(2).paramInfo)("PNO_SEG_JC"))
        Dim second As IL5A_STP.PatternData = Saved(IO.Path.Combine(target, "PTN002.5pt"))
        Assert.Equal("SECOND", second.PTN_PNAME)
        Dim seg1 As Dictionary(Of String, String) = Values(second.PROG_SEG(0).paramInfo)
        Assert.Equal({"300", "15"}, {seg1("PNO_SEG_TSP"), seg1("PNO_SEG_TIME")})
        ' In a folder run, each file writes its own debug CSV, named after the source file's base
        ' name.
        Assert.Contains("FIRST", DebugCsv("UTAdvancedWrite_Pattern_PTN001.csv"))
        Assert.Contains("SECOND", DebugCsv("UTAdvancedWrite_Pattern_PTN002.csv"))
    End Sub

    <Fact>
    Public Sub FolderWithoutPatternFilesShowsItsMessage()
        ' Two new empty folders, so the source holds no pattern file.
        SetFolders(ConvertTests.NewFolder(), ConvertTests.NewFolder())
        Dim robot As DialogRobot = Run("LinkLabelPatternAllFile", DialogRobot.ChooseFolder(), DialogRobot.Reply(DialogResult.OK))
        ' The not-found message is the only dialog after the folder browser; any further dialog
        ' would land in Unexpected and fail Run.
        Assert.Equal({DialogRobot.Resource("MSG_E_CONVERT_FILENOTFOUND")}, robot.Messages)
    End Sub

    <Fact>
    Public Sub PatternFileWithoutSegmentsShowsItsMessage()
        Dim folder As String = ConvertTests.NewFolder()
        Dim source As String = ConvertTests.WriteFile(IO.Path.Combine(folder, "empty.p5p"), EnhancedFile("EMPTY", {}))
        SetFolders(folder, folder)
        ' Only the open dialog and one message are answered, so Run fails if the job goes on to a
        ' save dialog.
        Dim robot As DialogRobot = Run("LinkLabelPatternFile", DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK))
        Assert.Equal({DialogRobot.Resource("MSG_E_NOT_EXIST_SEGMENT")}, robot.Messages)
    End Sub
End Class
