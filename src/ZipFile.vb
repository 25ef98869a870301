Imports System.IO
Imports System.Threading
Imports System.Globalization

''' <summary>
''' Represents a Zip File format
''' </summary>
''' <example> This example shows how to read a Zip file
''' <code>
''' Dim zip As New ZipFile("v:\10meg.zip")
''' zip.Extract(0, "v:\output")
''' zip.Close()
''' </code>
''' </example>
''' <example> This example shows how to create a zip file
''' <code>
''' Dim zip As New ZipFile("archive.zip", FileMode.Create)
''' zip.Add("file1.txt")
''' zip.Close()
''' </code>
''' </example>
''' 
Public Class ZipFile
    ' <remarks>
    '   an arraylist containing all the ZipEntries in the
    '   file in the order encountered in the file.
    ' </remarks>
    Dim zipEntries As List(Of ZipEntry)
    ' <remarks>
    '   This is the wrapper object that reads in each
    '   of the ZipEntries 
    ' </remarks>
    Dim thisReader As ZipReader
    ' <remarks>
    '   This is the wrapper object that writes the ZipEntries
    '   to the Zip file.
    ' </remarks>
    Dim thisWriter As ZipWriter
    ' <remarks>
    '   the stream that we are writing to
    ' </remarks>
    Dim baseStream As Stream
    ' <summary>
    '    The name of the zip file being read or written.
    ' </summary>
    Dim zipName As String
    ''' <summary>
    ''' Creates a new zip file to be read using the spcified name.
    ''' </summary>
    ''' <param name="name">The name of the zip file to be read.</param>
    ''' <param name="mode">The mode to be used to create the zip file.</param>
    Public Sub New(ByVal name As String, ByVal mode As System.IO.FileMode)
        ' Only IOException is caught here. After it, fields set before the failure keep their
        ' values and zipEntries stays Nothing.
        Try
            zipName = name
            baseStream = New FileStream(zipName, mode)
            thisWriter = New ZipWriter(baseStream)
            thisWriter.WriteSuperHeader(0, 6)
            ' The reader gets the text from the last backslash or slash to the last dot,
            ' separator included: "C:\data\conf.zip" gives "\conf". The last dot must follow a
            ' separator, or Substring throws ArgumentOutOfRangeException, which this
            ' constructor does not catch.
            Dim stPoint As Integer = zipName.LastIndexOf(".")
            Dim endPos As Integer = zipName.LastIndexOfAny(New Char() {"\"c, "/"c})
            thisReader = New ZipReader(baseStream, zipName.Substring(endPos, stPoint - endPos))
            zipEntries = thisReader.GetAllEntries()
        Catch ex As IOException
            ' <remarks>
            '   as a rule do not want anything to throw from a 
            '   constructor so I make sure that any exceptions 
            '   which do get thrown are caught
            ' </remarks>
        End Try
    End Sub
    ''' <summary>
    ''' Creates a new zip file to be read using the specified name.
    ''' </summary>
    ''' <param name="name">The name of the zip file to create. 
    ''' </param>
    Public Sub New(ByVal name As String)
        Try
            zipName = name
            baseStream = New FileStream(zipName, FileMode.Open)
            thisWriter = New ZipWriter(baseStream)
            ' This uses the same name derivation as the other constructor, but here a name
            ' without a separator is caught, and zipEntries stays Nothing.
            Dim stPoint As Integer = zipName.LastIndexOf(".")
            Dim endPos As Integer = zipName.LastIndexOfAny(New Char() {"\"c, "/"c})
            thisReader = New ZipReader(baseStream, zipName.Substring(endPos, stPoint - endPos))
            zipEntries = thisReader.GetAllEntries()
        Catch ex As IOException
            ' <remarks>
            '   as a rule do not want anything to throw from a 
            '   constructor so I make sure that any exceptions 
            '   which do get thrown are caught
            ' </remarks>
        Catch ex As ArgumentOutOfRangeException
            ' <remarks>
            '   as a rule do not want anything to throw from a 
            '   constructor so I make sure that any exceptions 
            '   which do get thrown are caught
            ' </remarks>
        End Try
    End Sub

    ''' <summary>
    ''' Checks to see if a named file is contained in the zip archive.
    ''' </summary>
    ''' <param name="fileName">The file to be compared.</param>
    ''' <param name="Extention">(if true, compare extension of file only)</param>
    ''' <returns>-1 if file not exists or >= 0 if file exists.</returns>
    Public Function CheckFileExists(ByVal fileName As String, Optional ByVal Extention As Boolean = False) As Integer
        Dim index As Integer = -1
        Dim comprFile As String = ""
        Dim comprFileEx = ""

        Dim ci As CultureInfo = Thread.CurrentThread.CurrentUICulture
        Dim zipEntry As ZipEntry
        Dim targetName = Path.GetFileName(fileName)
        Dim tmpExtention = Path.GetExtension(fileName)
        ' This returns -1 when a constructor failed before entries were read.
        If (IsNothing(zipEntries)) Then Return -1
        For Each zipEntry In zipEntries
            ' index starts at -1 and is incremented before the test, so the first entry
            ' matches as 0.
            index += 1
            ' Only the first match is returned. Comparison ignores directory parts and case
            ' under the current UI culture.
            If (Extention = False) Then
                comprFile = Path.GetFileName(zipEntry.Name)
                If (comprFile.ToLower(ci).Equals(targetName.ToLower(ci))) Then
                    Return index
                End If
            Else
                ' An argument with no extension matches the first entry that also has none.
                comprFileEx = Path.GetExtension(zipEntry.Name)
                If (comprFileEx.ToLower(ci).Equals(tmpExtention.ToLower(ci))) Then
                    Return index
                End If
            End If
        Next zipEntry
        Return -1
    End Function

    Public Sub Add(ByVal fileName As String)
        ' <remarks>
        '   first check to see that we are not trying to add
        '   the zip file currently being created to the zip file
        '   if we do that then we hit a new limit for
        '   something/nothing
        ' </remarks>
        Dim ci As CultureInfo = Thread.CurrentThread.CurrentUICulture
        ' The exact strings are compared, ignoring case. On a match the error is shown and
        ' nothing is thrown.
        If (fileName.ToLower(ci).Equals(zipName.ToLower(ci))) Then
            ZipConstants.ShowError("Cannot add the current xip file")
            Return
        End If
        Dim entry As New ZipEntry(fileName)
        thisWriter.Add(entry)
        ' The entry is listed before CloseHeaders, so the count passed includes it.
        zipEntries.Add(entry)
        thisWriter.CloseHeaders(zipEntries.Count())
    End Sub

    Public Sub Remove(ByVal index As Integer)
        Dim i As Integer
        ' Entries sit back to back from offset 3, each taking a 30-byte local header, its name
        ' and its compressed data. Names of 9 and 11 bytes with 100 and 200 compressed bytes
        ' put entry 2 at 3+139+241=383.
        Dim offset As Long = ZipConstants.PrefixSize
        While i < index
            offset += (ZipConstants.LocalHeaderSize + zipEntries(i).NameLength() + zipEntries(i).CompressedSize())
            i += 1
        End While
        ' The writer runs before RemoveAt, while zipEntries(index) still holds the entry being
        ' removed. index is not range-checked here.
        thisWriter.Remove(offset, zipEntries(index))
        zipEntries.RemoveAt(index)
    End Sub
    Public Sub Extract(ByVal index As Integer, ByVal path As String, Optional ByRef strGetFileName As String = "")
        ' <summary>  This method extracts an entry from the file </summary>
        If (index < 0 Or index >= zipEntries.Count) Then
            ZipConstants.ShowError("Argument out of rangeexception")
            Return
        End If
        ' GetOffset takes a one-based position, hence index + 1. The result equals Remove's
        ' offset for the same entry.
        thisReader.Extract(zipEntries(index), GetOffset(index + 1), path)
        ' Only the file name, without directories, goes back to the caller. On a rejected
        ' index the argument keeps its value.
        strGetFileName = System.IO.Path.GetFileName(zipEntries(index).Name)
    End Sub

    Public Function GetExtractFilename(ByVal index As Integer, ByVal path As String) As String
        ' <summary>  This method extracts an entry from the file </summary>
        If (index < 0 Or index >= zipEntries.Count) Then
            ZipConstants.ShowError("Argument out of rangeexception")
            Return ""
        End If
        thisReader.Extract(zipEntries(index), GetOffset(index + 1), path)
        ' Directory parts of the entry name are dropped from the returned path.
        Return path & System.IO.Path.DirectorySeparatorChar & System.IO.Path.GetFileName(zipEntries(index).Name)
    End Function


    ' <summary>
    '   This is a typical property get accessor.  This one 
    '   allows the user of our classes to find out how many 
    '   entries are within the zip file.  The user should 
    '   use this value to make sure they pass a legitimate 
    '   value into the Extract() and Remove() methods.
    ' </summary>
    Public ReadOnly Property FileCount() As Integer
        Get
            Return zipEntries.Count()
        End Get
    End Property

    '  This method returns the offset of the zip 
    '  information for a file that will be extracted 
    '  from the zip file. 
    Private Function GetOffset(ByVal index As Integer) As Long
        Dim i As Integer
        ' index is one-based, so 1 returns 3. Values up to Count are accepted, and only values
        ' above Count give -1.
        If index > zipEntries.Count Then
            Return -1
        End If
        Dim offset As Integer = ZipConstants.PrefixSize
        While i < index - 1
            Dim tmp As ZipEntry = zipEntries(i)
            offset += (ZipConstants.LocalHeaderSize + tmp.NameLength() + tmp.CompressedSize())
            i += 1
        End While
        Return offset
    End Function

    Public Sub Close()
        '   close the stream is the zip has been closed
        If (Not (baseStream Is Nothing)) Then
            baseStream.Close()
        End If
    End Sub
End Class
