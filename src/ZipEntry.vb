Imports System.IO
Imports System.IO.Compression
Imports System.Text

''' <summary>
''' One file of the archive written and read by ZipFile. Stored name = file name without
''' directories (UTF-8), data compressed with Deflate (method 8).
''' </summary>
Public Class ZipEntry
    Private _name As String
    Private _nameLength As Integer
    Private _compressedSize As Integer
    ' The fields below are set only for an entry made from a file (New ZipEntry(fileName)).
    Private _data As Byte()
    Private _crc As UInteger
    Private _size As Integer
    Private _dosTime As Integer
    Private _dosDate As Integer

    Private Shared crcTable As UInteger() = MakeCrcTable()

    Public Sub New(ByVal fileName As String)
        _name = Path.GetFileName(fileName)
        _nameLength = Encoding.UTF8.GetByteCount(_name)
        Dim raw As Byte() = File.ReadAllBytes(fileName)
        _size = raw.Length
        _crc = Crc32(raw)
        Using ms As New MemoryStream()
            Using ds As New DeflateStream(ms, CompressionMode.Compress, True)
                ds.Write(raw, 0, raw.Length)
            End Using
            _data = ms.ToArray()
        End Using
        ' Mono writes nothing for empty input; 03 00 is the empty final block that readers expect.
        If _data.Length = 0 Then _data = New Byte() {3, 0}
        _compressedSize = _data.Length
        Dim t As DateTime = File.GetLastWriteTime(fileName)
        _dosTime = (t.Hour << 11) Or (t.Minute << 5) Or (t.Second \ 2)
        _dosDate = ((t.Year - 1980) << 9) Or (t.Month << 5) Or t.Day
    End Sub

    ' Entry read back from an archive by ZipReader.
    Friend Sub New(ByVal name As String, ByVal nameLength As Integer, ByVal compressedSize As Integer)
        _name = name
        _nameLength = nameLength
        _compressedSize = compressedSize
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ' Byte count of the stored name.
    Public Function NameLength() As Integer
        Return _nameLength
    End Function

    ' Byte count of the stored (compressed) data.
    Public Function CompressedSize() As Integer
        Return _compressedSize
    End Function

    ' Writes local header, name and data at the current position of the stream.
    Friend Sub Write(ByVal stream As Stream)
        Using w As New BinaryWriter(stream, Encoding.UTF8, True)
            w.Write(ZipConstants.LocalHeaderSignature)
            w.Write(CUShort(20))                ' version needed to extract
            w.Write(CUShort(&H800))             ' flags: name is UTF-8
            w.Write(CUShort(8))                 ' method: Deflate
            w.Write(CUShort(_dosTime))
            w.Write(CUShort(_dosDate))
            w.Write(_crc)
            w.Write(_compressedSize)
            w.Write(_size)
            w.Write(CUShort(_nameLength))
            w.Write(CUShort(0))                 ' extra field length
            w.Write(Encoding.UTF8.GetBytes(_name))
            w.Write(_data)
        End Using
    End Sub

    Private Shared Function MakeCrcTable() As UInteger()
        Dim table(255) As UInteger
        For n As Integer = 0 To 255
            Dim c As UInteger = CUInt(n)
            For k As Integer = 0 To 7
                If (c And 1UI) <> 0UI Then
                    c = &HEDB88320UI Xor (c >> 1)
                Else
                    c = c >> 1
                End If
            Next k
            table(n) = c
        Next n
        Return table
    End Function

    Private Shared Function Crc32(ByVal data As Byte()) As UInteger
        Dim c As UInteger = &HFFFFFFFFUI
        For Each b As Byte In data
            c = crcTable(CInt((c Xor b) And &HFFUI)) Xor (c >> 8)
        Next b
        Return c Xor &HFFFFFFFFUI
    End Function
End Class

''' <summary>
''' Reads the entries of the archive: local headers back to back from offset 3.
''' </summary>
Public Class ZipReader
    Private baseStream As Stream

    ' nameFragment (the archive name from the last separator to the last dot) is not used.
    Public Sub New(ByVal stream As Stream, ByVal nameFragment As String)
        baseStream = stream
    End Sub

    ' Entries in file order; an empty list when the file holds only the 3-byte prefix.
    Public Function GetAllEntries() As List(Of ZipEntry)
        Dim entries As New List(Of ZipEntry)
        Dim position As Long = ZipConstants.PrefixSize
        Dim header As Byte() = ZipConstants.ReadLocalHeader(baseStream, position)
        While header IsNot Nothing
            Dim nameBytes As Byte() = ZipConstants.ReadBytes(baseStream, BitConverter.ToUInt16(header, 26))
            entries.Add(New ZipEntry(Encoding.UTF8.GetString(nameBytes), nameBytes.Length, BitConverter.ToInt32(header, 18)))
            position += ZipConstants.EntrySize(header)
            header = ZipConstants.ReadLocalHeader(baseStream, position)
        End While
        Return entries
    End Function

    ' Writes the entry at offset to path\<file name of the entry>.
    Public Sub Extract(ByVal entry As ZipEntry, ByVal offset As Long, ByVal path As String)
        Dim header As Byte() = ZipConstants.ReadLocalHeader(baseStream, offset)
        baseStream.Position = offset + ZipConstants.LocalHeaderSize + BitConverter.ToUInt16(header, 26) + BitConverter.ToUInt16(header, 28)
        Dim data As Byte() = ZipConstants.ReadBytes(baseStream, BitConverter.ToInt32(header, 18))
        Dim target As String = path & System.IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileName(entry.Name)
        Using input As New DeflateStream(New MemoryStream(data), CompressionMode.Decompress)
            Using output As New FileStream(target, FileMode.Create)
                input.CopyTo(output)
            End Using
        End Using
    End Sub
End Class

''' <summary>
''' Writes the archive: 3-byte prefix, entries back to back, then a standard central directory
''' and end record whose offsets count from byte 0.
''' </summary>
Public Class ZipWriter
    Private baseStream As Stream

    ' The stream belongs to ZipFile and is not closed here.
    Public Sub New(ByVal stream As Stream)
        baseStream = stream
    End Sub

    ' Writes the 3-byte prefix at offset 0: first as one byte, second as 16 bits little-endian
    ' (0, 6 gives 00 06 00).
    Public Sub WriteSuperHeader(ByVal first As Integer, ByVal second As Integer)
        baseStream.Position = 0
        baseStream.WriteByte(CByte(first And &HFF))
        baseStream.WriteByte(CByte(second And &HFF))
        baseStream.WriteByte(CByte((second >> 8) And &HFF))
        baseStream.Flush()
    End Sub

    ' Writes the entry after the last one, over the old directory.
    Public Sub Add(ByVal entry As ZipEntry)
        Dim position As Long = ZipConstants.PrefixSize
        Dim header As Byte() = ZipConstants.ReadLocalHeader(baseStream, position)
        While header IsNot Nothing
            position += ZipConstants.EntrySize(header)
            header = ZipConstants.ReadLocalHeader(baseStream, position)
        End While
        baseStream.Position = position
        entry.Write(baseStream)
        baseStream.Flush()
    End Sub

    ' Writes central directory and end record for the first count entries right after them and
    ' cuts the stream there.
    Public Sub CloseHeaders(ByVal count As Integer)
        Dim headers As New List(Of Byte())
        Dim names As New List(Of Byte())
        Dim offsets As New List(Of Long)
        Dim position As Long = ZipConstants.PrefixSize
        For i As Integer = 1 To count
            Dim header As Byte() = ZipConstants.ReadLocalHeader(baseStream, position)
            headers.Add(header)
            names.Add(ZipConstants.ReadBytes(baseStream, BitConverter.ToUInt16(header, 26)))
            offsets.Add(position)
            position += ZipConstants.EntrySize(header)
        Next i
        baseStream.Position = position
        Using w As New BinaryWriter(baseStream, Encoding.UTF8, True)
            For i As Integer = 0 To count - 1
                w.Write(ZipConstants.CentralHeaderSignature)
                w.Write(CUShort(20))                ' version made by
                w.Write(headers(i), 4, 24)          ' version needed .. name length, as in the local header
                w.Write(CUShort(0))                 ' extra field length
                w.Write(CUShort(0))                 ' comment length
                w.Write(CUShort(0))                 ' disk number
                w.Write(CUShort(0))                 ' internal attributes
                w.Write(CUInt(0))                   ' external attributes
                w.Write(CUInt(offsets(i)))          ' local header offset
                w.Write(names(i))
            Next i
            Dim directorySize As Long = baseStream.Position - position
            w.Write(ZipConstants.EndSignature)
            w.Write(CUShort(0))                     ' this disk
            w.Write(CUShort(0))                     ' disk of the directory
            w.Write(CUShort(count))                 ' entries on this disk
            w.Write(CUShort(count))                 ' entries
            w.Write(CUInt(directorySize))
            w.Write(CUInt(position))                ' directory offset
            w.Write(CUShort(0))                     ' comment length
        End Using
        baseStream.SetLength(baseStream.Position)
        baseStream.Flush()
    End Sub

    ' Cuts the entry's 30 + NameLength + CompressedSize bytes at offset and moves the rest down.
    Public Sub Remove(ByVal offset As Long, ByVal entry As ZipEntry)
        Dim length As Long = ZipConstants.LocalHeaderSize + entry.NameLength() + entry.CompressedSize()
        Dim buffer(65535) As Byte
        Dim readPos As Long = offset + length
        Dim writePos As Long = offset
        Do
            baseStream.Position = readPos
            Dim n As Integer = baseStream.Read(buffer, 0, buffer.Length)
            If n = 0 Then Exit Do
            baseStream.Position = writePos
            baseStream.Write(buffer, 0, n)
            readPos += n
            writePos += n
        Loop
        baseStream.SetLength(writePos)
        baseStream.Flush()
    End Sub
End Class

''' <summary>
''' Layout values of the archive and the error display used by ZipFile.
''' </summary>
Public Class ZipConstants
    Friend Const PrefixSize As Integer = 3
    Friend Const LocalHeaderSize As Integer = 30
    Friend Const LocalHeaderSignature As UInteger = &H4034B50UI
    Friend Const CentralHeaderSignature As UInteger = &H2014B50UI
    Friend Const EndSignature As UInteger = &H6054B50UI

    ' Shows the message; any failure to show it is swallowed.
    Public Shared Sub ShowError(ByVal msg As String)
        Try
            NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
        Catch ex As Exception
        End Try
    End Sub

    ' The 30-byte local header at position, or Nothing when no entry starts there.
    Friend Shared Function ReadLocalHeader(ByVal stream As Stream, ByVal position As Long) As Byte()
        If position + LocalHeaderSize > stream.Length Then Return Nothing
        stream.Position = position
        Dim header As Byte() = ReadBytes(stream, LocalHeaderSize)
        If BitConverter.ToUInt32(header, 0) <> LocalHeaderSignature Then Return Nothing
        Return header
    End Function

    ' Header, name, extra field and data of the entry whose local header is given.
    Friend Shared Function EntrySize(ByVal header As Byte()) As Long
        Return LocalHeaderSize + BitConverter.ToUInt16(header, 26) + BitConverter.ToUInt16(header, 28) + BitConverter.ToUInt32(header, 18)
    End Function

    Friend Shared Function ReadBytes(ByVal stream As Stream, ByVal count As Integer) As Byte()
        Using r As New BinaryReader(stream, Encoding.UTF8, True)
            Return r.ReadBytes(count)
        End Using
    End Function
End Class
