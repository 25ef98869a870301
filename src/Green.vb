' Reads parameter files in two formats and fills typeFileInformation. ReadEnhanceFile loads
' typeEnhanceParameterFile in one FileGet and passes two model-info words through
' ConvertMethod.ChangeHex. It then copies the text fields and decodes a date and a run-parameter
' string from fixed positions in lData. ReadNormalFile loads typeNormalParameterFile and fills the
' file information with resource titles, the file name and the current time. Both return False on
' any exception instead of throwing.
Imports System
Imports System.IO

Imports Microsoft.VisualBasic

Public Class Green
    Public Structure typeModelInfo
        Dim lSystem As Int32
        Dim lOption As Int32
        Dim lModelType As Int32

    End Structure

    Public Structure typeUser
        <VBFixedString(21)> Dim sGUIDE As String
        Dim lValue As Int32
        Dim lUnit As Int32
    End Structure

    Public Structure typeRomUser
        <VBFixedString(20)> Dim sGUIDE As String
        Dim lINIT As Int32
        Dim lUNIT_CODE As Int32
    End Structure

    ''' <summary>
    ''' One FileGet fills this in declaration order, so the VBFixedString lengths and VBFixedArray
    ''' bounds (1300 lData values, 8 uUsr entries) define the file layout.
    ''' </summary>
    Public Structure typeEnhanceParameterFile
        Dim uModelInfo As typeModelInfo
        <VBFixedString(20), VBFixedArray(2)> Dim sTitleName() As String
        <VBFixedString(40), VBFixedArray(1)> Dim sTitle() As String
        <VBFixedString(40)> Dim sName As String
        <VBFixedString(40)> Dim sFileName As String
        <VBFixedString(400)> Dim sComment As String
        <VBFixedString(50)> Dim sDummy1 As String
        <VBFixedArray(1299)> Dim lData() As Integer
        <VBFixedArray(7)> Dim uUsr() As typeUser
        <VBFixedString(542)> Dim sDummy2 As String
    End Structure

    Public Structure typeNormalParameterFile
        <VBFixedString(8)> Dim sKATASIKI As String
        Dim lUTMD_DB As Int32
        <VBFixedArray(1299)> Dim lINFO() As Int32
        <VBFixedArray(7)> Dim uROMUSR() As typeRomUser
    End Structure

    Public Structure typeFileInformation
        <VBFixedArray(2), VBFixedString(20)> Dim sTitleName() As String
        <VBFixedArray(1), VBFixedString(40)> Dim sTitle() As String
        <VBFixedString(40)> Dim sName As String
        Dim dDate As System.DateTime
        <VBFixedString(40)> Dim sFileName As String
        <VBFixedString(20)> Dim sParameter As String
        <VBFixedString(400)> Dim sComment As String
    End Structure

    Public Function ReadEnhanceFile(ByVal Path As String, ByRef ReadData_Para As typeEnhanceParameterFile, ByRef ReadData_File As typeFileInformation) As Boolean
        Dim fno As Integer
        Dim Success As Boolean = False

        fno = FreeFile()
        Try

            ' レコード番号
            Const REC_START_ADDRESS As Integer = 841



            FileOpen(fno, Path, OpenMode.Binary)
            FileGet(fno, ReadData_Para, -1)


            ReadData_Para.uModelInfo.lSystem = ConvertMethod.ChangeHex(ReadData_Para.uModelInfo.lSystem)
            ReadData_Para.uModelInfo.lOption = ConvertMethod.ChangeHex(ReadData_Para.uModelInfo.lOption)

            ' Arrays are assigned by reference, so ReadData_File shares sTitleName and sTitle with
            ' ReadData_Para.
            ReadData_File.sTitleName = ReadData_Para.sTitleName
            ReadData_File.sTitle = ReadData_Para.sTitle
            ReadData_File.sName = ReadData_Para.sName
            ReadData_File.sFileName = ReadData_Para.sFileName
            ReadData_File.sComment = ReadData_Para.sComment
            ReadData_File.dDate = Me.convertFileInfoDate(ReadData_Para.lData)

            '運転パラメータ読み込み
            Dim DATA As String
            Dim highChar, lowChar, convert As String
            DATA = String.Empty

            Dim idx As Integer
            For idx = 0 To 9

                ' Pads the hex text of the word and keeps its last four digits, so only the low 16
                ' bits count; for example &H4142 gives "4142", and "41" and "42" then each become
                ' one character.
                convert = Strings.Right("0000" & Hex(ReadData_Para.lData(REC_START_ADDRESS - 1 + idx)), 4)

                highChar = Chr("&H" + Mid(convert, 1, 2))
                ' Zero bytes are dropped, so unused bytes among the ten words leave no characters
                ' in sParameter.
                If (highChar <> Chr(0)) Then
                    DATA = DATA & highChar
                End If

                lowChar = Chr("&H" + Mid(convert, 3, 2))
                If (lowChar <> Chr(0)) Then
                    DATA = DATA & lowChar
                End If
            Next
            ReadData_File.sParameter = DATA

            Success = True

        Catch ex As Exception
        Finally
            FileClose(fno)
        End Try

        Return Success

    End Function

    Public Function ReadNormalFile(ByVal Path As String, ByRef ReadData_Para As typeNormalParameterFile, ByRef ReadData_File As typeFileInformation) As Boolean
        Dim fno As Integer
        Dim Success As Boolean = False

        fno = FreeFile()
        Try

            FileOpen(fno, Path, OpenMode.Binary)
            FileGet(fno, ReadData_Para, -1)

            ' The arrays must be allocated before the indexed assignments below; otherwise
            ' sTitleName is Nothing and those assignments throw.
            Me.init_typeFileInformation(ReadData_File)
            ReadData_File.sTitleName(0) = My.Resources.FILEINFO_TITLE1
            ReadData_File.sTitleName(1) = My.Resources.FILEINFO_TITLE2
            ReadData_File.sTitleName(2) = My.Resources.FILEINFO_COMMENT
            ReadData_File.sTitle(0) = ""
            ReadData_File.sTitle(1) = ""
            ReadData_File.sName = String.Empty
            ReadData_File.sComment = String.Empty
            ReadData_File.sFileName = IO.Path.GetFileName(Path)
            ' No date is taken from the file; the time of the read is stored.
            ReadData_File.dDate = Now()

            '運転パラメータはない

            ReadData_File.sParameter = String.Empty

            Success = True

        Catch ex As Exception
        Finally
            FileClose(fno)
        End Try

        Return Success

    End Function

    Public Sub init_typeFileInformation(ByRef fileinfo As typeFileInformation)
        ReDim fileinfo.sTitleName(2)
        ReDim fileinfo.sTitle(1)
    End Sub

    ''' <summary>
    ''' Each word is turned into hex text and that text is then parsed as decimal digits; for
    ''' example lData(860) = &amp;H105 gives "105", CInt 105, formatted "0105", so month "01" and
    ''' day "05". The year is the full hex text of lData(859), and the second is the left two digits
    ''' of lData(862).
    ''' </summary>
    Private Function convertFileInfoDate(ByVal lData() As Int32) As System.DateTime
        Dim ret As System.DateTime = Now()
        Try
            Dim value() As String = {"0000", "00", "00", "00", "00", "00"}
            value(0) = Hex(lData(859)) ' Year
            value(1) = Strings.Left(Format(CInt(Hex(lData(860))), "0000"), 2)    'Month
            value(2) = Strings.Right(Format(CInt(Hex(lData(860))), "0000"), 2)    'Day
            value(3) = Strings.Left(Format(CInt(Hex(lData(861))), "0000"), 2)    'Hour
            value(4) = Strings.Right(Format(CInt(Hex(lData(861))), "0000"), 2)    'Minute
            value(5) = Strings.Left(Format(CInt(Hex(lData(862))), "0000"), 2)    'Second
            ret = New DateTime(CInt(value(0)), CInt(value(1)), CInt(value(2)), CInt(value(3)), CInt(value(4)), CInt(value(5)))
        Catch ex As Exception

        End Try
        ' A hex digit A–F, an out-of-range field or a too-short array throws inside the Try and
        ' leaves the fallback value from Now().
        Return ret
    End Function

End Class
