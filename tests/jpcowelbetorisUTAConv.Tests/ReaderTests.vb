''' <summary>
''' Each reader reads a file written here with FilePut of the reader's own structure.
''' </summary>
Public Class ReaderTests
    ''' <summary>
    ''' Writes the records with FilePut at record number -1, one after another from the start of a
    ''' new temp file, and returns its path; each test deletes the file at its end.
    ''' </summary>
    Private Shared Function WriteRecords(ByVal ParamArray records() As ValueType) As String
        Dim path As String = IO.Path.GetTempFileName()
        Dim fno As Integer = FreeFile()
        FileOpen(fno, path, OpenMode.Binary)
        ' Records arrive as ValueType, so structures of any kind can be written in one call.
        For Each record As ValueType In records
            FilePut(fno, record, -1)
        Next
        FileClose(fno)
        Return path
    End Function

    Private Shared Function NewSegment(ByVal target As Integer, ByVal jc As Integer) As GreenPattern.typeSegment
        Dim seg As New GreenPattern.typeSegment
        ReDim seg.lTSP(1)
        ReDim seg.uEvent(GreenPattern.TYPE_PATTERN_EVENT_NUMBER - 1)
        seg.lTSP(0) = target
        seg.lTime = 30
        seg.lJC = jc
        Return seg
    End Function

    <Fact>
    Public Sub EnhancedParameterFile()
        Dim file As New Green.typeEnhanceParameterFile
        ' Only the low 16 bits, &H8106, are expected back, as 33030.
        file.uModelInfo.lSystem = &HFFFF8106
        ' A new structure's arrays are Nothing, so they are sized before the write.
        ReDim file.sTitleName(2)
        ReDim file.sTitle(1)
        ReDim file.lData(1299)
        ReDim file.uUsr(7)
        file.sName = "author"
        file.lData(99) = 1234
        ' The reader is expected to return this word as info.sParameter.
        file.lData(840) = &H5554   ' "UT"
        Dim path As String = WriteRecords(file)

        Dim para As New Green.typeEnhanceParameterFile
        Dim info As New Green.typeFileInformation
        Assert.True(New Green().ReadEnhanceFile(path, para, info))
        Assert.Equal(33030, para.uModelInfo.lSystem)
        Assert.Equal(1234, para.lData(99))
        Assert.Equal("UT", info.sParameter)
        ' The name is compared after Trim, so any padding the read adds does not matter.
        Assert.Equal("author", info.sName.Trim())
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub NormalParameterFile()
        Dim file As New Green.typeNormalParameterFile
        file.sKATASIKI = "UT550-12"
        ReDim file.lINFO(1299)
        ReDim file.uROMUSR(7)
        file.lINFO(1279) = 2
        Dim path As String = WriteRecords(file)

        Dim para As New Green.typeNormalParameterFile
        Dim info As New Green.typeFileInformation
        Assert.True(New Green().ReadNormalFile(path, para, info))
        Assert.Equal("UT550-12", para.sKATASIKI)
        Assert.Equal(2, para.lINFO(1279))
        ' The information holds only the file name, without its folder.
        Assert.Equal(IO.Path.GetFileName(path), info.sFileName)
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub EnhancedPatternFile()
        Dim file As New GreenPattern.typeEnhancePatternFile
        file.Initialize()
        file.uModelInfo.lSystem = 7
        file.lMaxSeg = 2
        ' All 99 slots get sized zero segments; slot 1 is then replaced with the segment that is
        ' checked.
        For i As Integer = 0 To 98
            file.uPattern(i) = NewSegment(0, 0)
        Next
        file.uPattern(1) = NewSegment(500, 25)
        Dim path As String = WriteRecords(file)

        Dim pat As New GreenPattern.typeEnhancePatternFile
        Assert.True(New GreenPattern().ReadEnhancePatternFile(path, pat))
        Assert.Equal(2, pat.lMaxSeg)
        Assert.Equal(500, pat.uPattern(1).lTSP(0))
        Assert.Equal(25, pat.uPattern(1).lJC)
        IO.File.Delete(path)
    End Sub

    <Fact>
    Public Sub NormalPatternFile()
        Dim header As New GreenPatternNormal.typeNormalPatternFile
        header.MAX_SEG = 2
        ReDim header.lINFO(40)
        header.lINFO(1) = 7
        ' One header followed by two segments, matching MAX_SEG.
        Dim path As String = WriteRecords(header, NewNormalSegment(100), NewNormalSegment(200))

        Dim pat As New GreenPatternNormal.typeNormalPatternFile
        ' The reader fills segs itself; it starts as Nothing and is expected back with MAX_SEG
        ' entries.
        Dim segs() As GreenPatternNormal.typeSegment = Nothing
        Dim info As New GreenPatternNormal.typeFileInformation
        Assert.True(New GreenPatternNormal().ReadNormalFile(path, pat, segs, info))
        Assert.Equal(7, pat.lINFO(1))
        Assert.Equal(2, segs.Length)
        Assert.Equal(200, segs(1).lTSP(0))
        IO.File.Delete(path)
    End Sub

    Private Shared Function NewNormalSegment(ByVal target As Integer) As GreenPatternNormal.typeSegment
        Dim seg As New GreenPatternNormal.typeSegment
        ReDim seg.lTSP(1)
        ' Eight events, indexes 0 to 7.
        ReDim seg.uEvent(7)
        seg.lTSP(0) = target
        Return seg
    End Function
End Class
