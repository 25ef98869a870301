' Reads a normal-format pattern file over one open handle: the header first, then MAX_SEG segments
' in sequence, then file information built from resource titles and the path. Each FileGet uses
' record -1, so every read continues where the previous one stopped, and the segments must follow
' the header directly.
Imports System
Imports System.IO

Imports Microsoft.VisualBasic

Partial Public Class GreenPatternNormal

    Public Function ReadNormalFile(ByVal Path As String, ByRef ReadData_Pat As typeNormalPatternFile, ByRef ReadData_Seg() As typeSegment, ByRef ReadData_File As typeFileInformation) As Boolean
        Dim fno As Integer
        Dim Success As Boolean = False

        fno = FreeFile()
        Try
            FileOpen(fno, Path, OpenMode.Binary)

            ' パータンは1回のバルク操作で取得すると容量オーバーする場合があるので一つづつ取得する
            Me.setReadData_Pat(fno, ReadData_Pat)
            ' With a zero or negative MAX_SEG, neither ReadData_Seg nor ReadData_File is touched,
            ' yet the function still returns True.
            If 0 < ReadData_Pat.MAX_SEG Then
                ReDim ReadData_Seg(ReadData_Pat.MAX_SEG - 1)
                Me.setReadData_Seg(fno, ReadData_Seg)
                ' Must run before setReadData_File, which writes into sTitleName and sTitle by
                ' index.
                Me.init_typeFileInformation(ReadData_File)
                Me.setReadData_File(ReadData_File, Path)
            End If


            Success = True
        Catch ex As Exception
        Finally
            FileClose(fno)
        End Try

        Return Success

    End Function

    Protected Sub setReadData_Pat(ByVal fno As Integer, ByRef ReadData_Pat As typeNormalPatternFile)
        FileGet(fno, ReadData_Pat, -1)
    End Sub

    Protected Sub setReadData_Seg(ByVal fno As Integer, ByRef ReadData_Seg() As typeSegment)
        Dim i As Integer
        For i = 0 To ReadData_Seg.Length - 1
            ' Each call advances the file position by one segment, so the array is filled in file
            ' order.
            FileGet(fno, ReadData_Seg(i), -1)
        Next
    End Sub
    Protected Sub setReadData_File(ByRef ReadData_File As typeFileInformation, ByVal path As String)
        ReadData_File.sTitleName(0) = My.Resources.FILEINFO_TITLE1
        ReadData_File.sTitleName(1) = My.Resources.FILEINFO_TITLE2
        ReadData_File.sTitleName(2) = My.Resources.FILEINFO_COMMENT
        ReadData_File.sTitle(0) = ""
        ReadData_File.sTitle(1) = ""
        ReadData_File.sName = String.Empty
        ReadData_File.sComment = String.Empty
        ReadData_File.sFileName = IO.Path.GetFileName(path)
        ReadData_File.dDate = Now()
        '運転パラメータはない
        ReadData_File.sParameter = String.Empty
    End Sub

    ''' <summary>
    ''' ReDim to upper bounds 2 and 1 gives three title names and two titles, matching the
    ''' VBFixedArray bounds.
    ''' </summary>
    Public Sub init_typeFileInformation(ByRef fileinfo As typeFileInformation)
        ReDim fileinfo.sTitleName(2)
        ReDim fileinfo.sTitle(1)
    End Sub
End Class
