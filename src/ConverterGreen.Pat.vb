' Reads pattern files into fixed-layout structures in two ways. The enhanced format is loaded by
' one FileGet straight into typeEnhancePatternFile, and then two model-info words are passed
' through ConvertMethod.ChangeHex. The normal format takes two passes over the file. First FileGet
' fills the typeNormalPatternFile header to learn MAX_SEG. Then the whole file is read again as
' bytes, and getSegment decodes each segment at a computed offset into a typeSegment prepared by
' initializeTypeSegment. The size constants fix that byte layout and must agree with the field
' sizes of the structures.
Imports System
Imports System.IO

Imports Microsoft.VisualBasic

Public Class GreenPattern

    ''' <summary>
    ''' Byte size of typeNormalPatternFile: MAX_SEG and UTMD_DB take 4 bytes each and the 41 Int32s
    ''' of lINFO take 164, giving 172, so segment data starts right after it.
    ''' </summary>
    Public Const TYPE_NORMAL_PATTERN_FILE_UPPER_PART_SIZE As Integer = 172
    ''' <summary>
    ''' Fixed part of a segment: the two lTSP values plus the four Int32 fields, 6 × 4 = 24 bytes.
    ''' </summary>
    Public Const TYPE_SEGMENT_UPPER_PART_SIZE As Integer = 24
    ''' <summary>
    ''' One event is three Int32s (lNo, lA, lB), 12 bytes, so each segment is 24 + 8 × 12 = 120
    ''' bytes long.
    ''' </summary>
    Public Const TYPE_PATTERN_EVENT_SIZE As Integer = 12
    Public Const TYPE_PATTERN_EVENT_NUMBER As Integer = 8

    Public Structure typeModelInfo
        Dim lSystem As Int32
        Dim lOption As Int32
        Dim lModelType As Int32
    End Structure

    Public Structure typePatternEvent
        Dim lNo As Int32
        Dim lA As Int32
        Dim lB As Int32
    End Structure

    Public Structure typeSegment
        ''' <summary>
        ''' VBFixedArray gives the upper bound, so lTSP holds two values, which getSegment reads
        ''' from the first eight bytes of the segment.
        ''' </summary>
        <VBFixedArray(1)> Dim lTSP() As Int32
        Dim lTime As Int32
        Dim lTMRT As Int32
        Dim lPIDno As Int32
        Dim lJC As Int32

        <VBFixedArray(TYPE_PATTERN_EVENT_NUMBER - 1)> Dim uEvent() As typePatternEvent

    End Structure

    ''' <summary>
    ''' Filled whole by one FileGet, so field order and the fixed string and array lengths define
    ''' the file layout; changing any of them shifts every later field.
    ''' </summary>
    Public Structure typeEnhancePatternFile
        Dim uModelInfo As typeModelInfo
        <VBFixedArray(3)> Dim lDate() As Int32
        <VBFixedString(14)> Dim sDummy1 As String

        <VBFixedString(20), VBFixedArray(2)> Dim sTitleName() As String
        <VBFixedString(40), VBFixedArray(1)> Dim sTitle() As String
        <VBFixedString(40)> Dim sName As String
        <VBFixedString(40)> Dim sFileName As String
        <VBFixedString(400)> Dim sComment As String
        <VBFixedString(50)> Dim sDummy2 As String

        Dim lMaxSeg As Int32

        <VBFixedArray(40)> Dim lData() As Int32

        ''' <summary>
        ''' Holds 99 segments inline (bounds 0 to 98), whereas in the normal format the segment
        ''' count comes from MAX_SEG.
        ''' </summary>
        <VBFixedArray(98)> Dim uPattern() As typeSegment

        ''' <summary>
        ''' Allocates every array with the same upper bound as its VBFixedArray attribute and blanks
        ''' the strings, so indexing works before any read.
        ''' </summary>
        Public Sub Initialize()

            Me.uModelInfo = New typeModelInfo

            ReDim Me.lDate(3)
            Me.sDummy1 = String.Empty

            ReDim Me.sTitleName(2)
            Dim i As Integer
            For i = 0 To Me.sTitleName.Length - 1
                Me.sTitleName(i) = String.Empty
            Next

            ReDim Me.sTitle(1)
            For i = 0 To Me.sTitle.Length - 1
                Me.sTitle(i) = String.Empty
            Next
            Me.sName = String.Empty
            Me.sFileName = String.Empty

            Me.sComment = String.Empty
            Me.sDummy2 = String.Empty

            Me.lMaxSeg = 0

            ReDim Me.lData(40)
            ReDim Me.uPattern(98)
        End Sub

    End Structure


    ''' <summary>
    ''' Returns True only when the open and the read both succeed; any exception is swallowed and
    ''' yields False, and ReadData_Pat may then be partly filled.
    ''' </summary>
    Function ReadEnhancePatternFile(ByVal Path As String, ByRef ReadData_Pat As typeEnhancePatternFile) As Boolean

        Dim fno As Integer
        Dim Success As Boolean = False

        fno = FreeFile()
        Try
            FileOpen(fno, Path, OpenMode.Binary)

            Me.setReadData_Pat(fno, ReadData_Pat)

            Success = True

        Catch ex As Exception
        Finally
            FileClose(fno)
        End Try

        Return Success

    End Function

    ''' <summary>
    ''' Reads from the current file position (record -1), then passes lSystem and lOption through
    ''' ConvertMethod.ChangeHex; lModelType is left as read.
    ''' </summary>
    Protected Sub setReadData_Pat(ByVal fno As Integer, ByRef ReadData_Pat As typeEnhancePatternFile)
        FileGet(fno, ReadData_Pat, -1)
        ReadData_Pat.uModelInfo.lSystem = ConvertMethod.ChangeHex(ReadData_Pat.uModelInfo.lSystem)
        ReadData_Pat.uModelInfo.lOption = ConvertMethod.ChangeHex(ReadData_Pat.uModelInfo.lOption)
    End Sub

    ''' <summary>
    ''' The header is read through FileGet, then the whole file is loaded again as bytes to decode
    ''' segments by offset into listSegment.
    ''' </summary>
    Public Function ReadNormalFile(ByVal Path As String, ByRef ReadData_Pat As typeNormalPatternFile, ByRef listSegment As ArrayList) As Boolean

        Dim Success As Boolean = False

        Try
            ' This overload is chosen by its String and typeNormalPatternFile arguments; it opens
            ' and closes its own handle and rethrows, so a failure here skips the segment read and
            ' returns False.
            Me.setReadData_Pat(Path, ReadData_Pat)

            ' MAX_SEG is used as read: if the file is shorter than the segments it names,
            ' BitConverter throws, the exception is swallowed and listSegment keeps its prior
            ' value; a zero or negative count gives an empty list.
            listSegment = Me.setSegmentData(Path, ReadData_Pat.MAX_SEG)

            Success = True
        Catch ex As Exception
        End Try

        Return Success

    End Function
    Protected Sub setReadData_Pat(ByVal Path As String, ByRef ReadData_Pat As typeNormalPatternFile)
        Dim fno As Integer

        fno = FreeFile()
        Try
            FileOpen(fno, Path, OpenMode.Binary)

            FileGet(fno, ReadData_Pat, -1)

        Catch ex As Exception
            Throw (ex)
        Finally
            FileClose(fno)
        End Try

    End Sub

    ''' <summary>
    ''' Each added element is a boxed typeSegment in file order, so callers must cast it back when
    ''' reading the ArrayList.
    ''' </summary>
    Public Function setSegmentData(ByVal path As String, ByVal max_seg As Integer) As ArrayList
        Dim segment_data As New ArrayList
        Dim readDataAllPatternFile As Byte()

        readDataAllPatternFile = Me.getPatternFile(path)

        Dim i As Integer
        For i = 0 To max_seg - 1
            segment_data.Add(getSegment(readDataAllPatternFile, i))
        Next

        Return segment_data
    End Function

    Protected Function getSegment(ByVal bs As Byte(), ByVal no As Integer) As typeSegment

        Dim segment As typeSegment = initializeTypeSegment()
        ' Segments follow the 172-byte header at a 120-byte stride; for no = 2 the segment starts
        ' at 172 + 2 × 120 = 412.
        Dim segment_top As Integer = GreenPattern.TYPE_NORMAL_PATTERN_FILE_UPPER_PART_SIZE + (no * (TYPE_SEGMENT_UPPER_PART_SIZE + (TYPE_PATTERN_EVENT_SIZE * TYPE_PATTERN_EVENT_NUMBER)))

        ' BitConverter decodes the four bytes in the platform's byte order.
        segment.lTSP(0) = BitConverter.ToInt32(bs, segment_top) ' sp
        segment.lTSP(1) = BitConverter.ToInt32(bs, segment_top + 4) ' rsp

        segment.lTime = BitConverter.ToInt32(bs, segment_top + 4 + 4)
        segment.lTMRT = BitConverter.ToInt32(bs, segment_top + 4 + 4 + 4)
        segment.lPIDno = BitConverter.ToInt32(bs, segment_top + 4 + 4 + 4 + 4)
        segment.lJC = BitConverter.ToInt32(bs, segment_top + 4 + 4 + 4 + 4 + 4)

        Dim evt_no As Integer
        For evt_no = 0 To segment.uEvent.Length - 1
            ' Events start after the 24-byte fixed part; event 3 of the segment at 412 sits at 412
            ' + 24 + 3 × 12 = 472.
            Dim evt_top As Integer = segment_top + TYPE_SEGMENT_UPPER_PART_SIZE + (GreenPattern.TYPE_PATTERN_EVENT_SIZE * evt_no)
            segment.uEvent(evt_no).lNo = BitConverter.ToInt32(bs, evt_top)
            segment.uEvent(evt_no).lA = BitConverter.ToInt32(bs, evt_top + 4)
            segment.uEvent(evt_no).lB = BitConverter.ToInt32(bs, evt_top + 4 + 4)
        Next

        Return segment
    End Function

    ''' <summary>
    ''' Loads the whole file into one array sized from the stream length; the stream is closed in
    ''' Finally whether or not the read throws.
    ''' </summary>
    Protected Function getPatternFile(ByVal path As String) As Byte()
        Dim st As FileStream = Nothing

        Try
            st = New FileStream(path, FileMode.Open, FileAccess.Read)
            Dim read As Byte() = New Byte(CInt(st.Length) - 1) {}
            st.Read(read, 0, read.Length)
            Return read
        Catch ex As Exception
            Throw ex
        Finally
            If st IsNot Nothing Then
                st.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Returns a segment whose lTSP has two slots and whose uEvent has eight, so getSegment can
    ''' assign by index without hitting a Nothing array.
    ''' </summary>
    Protected Function initializeTypeSegment() As typeSegment
        Dim segment As New typeSegment
        Dim no As Integer
        With segment
            .lTSP = New Integer() {0, 0}
            .lJC = 0
            .lPIDno = 0
            .lTime = 0
            .lTMRT = 0
            .uEvent = New typePatternEvent(TYPE_PATTERN_EVENT_NUMBER - 1) {}
            For no = 0 To .uEvent.Length - 1
                .uEvent(no).lA = 0
                .uEvent(no).lB = 0
                .uEvent(no).lNo = 0
            Next
        End With

        Return segment
    End Function

    ''' <summary>
    ''' Matches the 172-byte TYPE_NORMAL_PATTERN_FILE_UPPER_PART_SIZE layout; FileGet reads only
    ''' this header, and the segments are decoded separately.
    ''' </summary>
    Public Structure typeNormalPatternFile
        ' パターン構造体
        Dim MAX_SEG As Int32
        Dim UTMD_DB As Int32
        <VBFixedArray(40)> Dim lINFO() As Int32


    End Structure
End Class
