' Converts ladder data into mnemonic text and mnemonic text into compiled bytes, and writes each
' result to a text file. ConvNimonicc fills the mnemonic array through ConvertNimonicc and, on
' success, writes it to a fixed file in the temp folder. ConvCompile gives ConvertCompile a
' mnemonic file path, turns the returned records into bytes, and writes a readable listing.
' Outside debug mode, that path is the same temp file ConvNimonicc writes. The module-level
' converter and path fields are replaced on every call, so concurrent calls would overwrite each
' other's state.
Imports System.IO

Imports jp.co.welbetor.[is].UTAConv.LAD_Base
Imports LadderClass = jp.co.welbetor.[is].UTAConv.IL5A_LAD.LadderClass

Public Module LadderConvert


#Region " メンバー定義 "
    Private _ConvertCompile As ConvertCompile
    Private _ConvertNimonicc As ConvertNimonicc

    Private CompFilePath As String = String.Empty
    Private NimoniccFilePath As String = String.Empty
    Private _FolderInfo As IL5A_Host.FolderInfo

    Public Const CompFileName As String = "CompileData.txt"
    Public Const NimoniccFileName As String = "Nimonicc.txt"
#End Region

    Public Structure COMPILE_DATA
        Dim OpeCode As Integer
        Dim Operand As Integer
        Dim Command As String
    End Structure

    '***************************************
    '　バイナリへの変換呼び出し
    '***************************************
    Public Function ConvCompile(ByRef compileData() As Byte _
                                , ByRef ErrList() As COMP_ERROR_DATA _
                                , ByVal convFilePath As String _
                                , ByVal ResultFilePath As String _
                                , ByVal dllType As IL5A_Host.DLLType _
                                , ByVal paraVer As String _
                                , ByVal isDebug As Boolean _
                                , ByVal Host As IL5A_Host _
                                , ByVal CompileMaxStep As Integer) As Boolean

        _ConvertCompile = New ConvertCompile(dllType, paraVer)
        Dim CompileInf() As COMPILE_DATA = Nothing
        ' Cleared first, so the caller gets Nothing on every path that returns False before the
        ' byte conversion.
        compileData = Nothing
        _FolderInfo = New IL5A_Host.FolderInfo()

        ' In debug mode the caller chooses both files; otherwise fixed names in the temp folder
        ' are used, so each run overwrites the previous files.
        If isDebug Then
            NimoniccFilePath = convFilePath
            CompFilePath = ResultFilePath

        Else
            NimoniccFilePath = Path.Combine(_FolderInfo.TempFolder, NimoniccFileName)
            CompFilePath = Path.Combine(_FolderInfo.TempFolder, CompFileName)

        End If
        '2013/11/25　コンパイルＥＸＥ呼び出しは必ず通る

        If Not _ConvertCompile.ConvCompileClass(CompileInf, ErrList, NimoniccFilePath, Host, CompileMaxStep) Then
            ' No listing file is written when the class conversion fails.
            Return False

        End If

        compileData = _ConvertCompile.GetCompDataByClass(CompileInf)

        ' A Nothing byte result also counts as failure and likewise skips the listing.
        If IsNothing(compileData) Then
            Return False

        End If

        'ファイル書き込み
        WriteCompileFile(CompFilePath, CompileInf)

        Return True

    End Function

    '***************************************
    '　ニモニック変換呼び出し
    '***************************************
    Public Function ConvNimonicc(ByRef NimoniccData() As String _
                                     , ByRef errNimnicc() As Nimonicc_ERROR_DATA _
                                     , ByVal LadderCampasData() As LadderClass _
                                     , ByVal dllType As IL5A_Host.DLLType _
                                     , ByVal ParaVer As String _
                                     , ByVal subOwner As LAD_Base) As Boolean
        '2013/05/20   ニモニック変換に失敗時、LADのフラグコメントを付加する

        _ConvertNimonicc = New ConvertNimonicc(dllType)

        ' Set before conversion so the converter can use the owner while it runs.
        _ConvertNimonicc.SubOwner = subOwner

        '2013/11/25　コンパイルＥＸＥ呼び出しは必ず通る
        If _ConvertNimonicc.ConvNimoniccData(NimoniccData, errNimnicc, LadderCampasData, ParaVer) Then

            ' The temp path is resolved only on success, so a failed conversion leaves any earlier
            ' mnemonic file untouched.
            _FolderInfo = New IL5A_Host.FolderInfo()
            NimoniccFilePath = Path.Combine(_FolderInfo.TempFolder, NimoniccFileName)

            'ニモニックファイルの書き込み
            WriteNimoniccFile(NimoniccFilePath, NimoniccData)

            Return True

        Else
            Return False

        End If

    End Function

#Region "各種ファイル書き込み"
    Private Function WriteCompileFile(ByVal FilePath As String, ByVal compData() As COMPILE_DATA) As Boolean

        Dim sw As StreamWriter = Nothing
        Try
            ' File.Create truncates an existing file; with no encoding given, StreamWriter writes
            ' UTF-8 without a byte order mark.
            sw = New StreamWriter(File.Create(FilePath))

            sw.WriteLine("No," & Space(1) & "OpeCode," & Space(1) & "Operand," & Space(1) & "Command")

            For i As Integer = 0 To compData.Length - 1

                sw.WriteLine((i + 1).ToString() & "," _
                            & Space(3) & """" & Right("0000" & Convert.ToString(compData(i).OpeCode, 16), 4) & """," & compData(i).Operand & "," _
                            & Space(8) & "/*" & compData(i).Command & "*/")

            Next

        Catch ex As Exception
            Throw

        Finally
            ' The writer is still Nothing if the file could not be created, so Close is guarded.
            If IsNothing(sw) = False Then
                sw.Close()

            End If
            sw = Nothing
        End Try

    End Function

    Private Sub WriteNimoniccFile(ByVal FilePath As String, ByVal NimoniccData() As String)

        Dim sw As StreamWriter = Nothing
        Try
            ' Encoding.UTF8 writes a byte order mark, unlike the compile listing.
            sw = New StreamWriter(File.Create(FilePath), System.Text.Encoding.UTF8)

            ' Each array element becomes one line; an empty array leaves an empty file.
            For i As Integer = 0 To NimoniccData.Length - 1

                sw.WriteLine(NimoniccData(i))

            Next

        Catch ex As Exception
            Throw

        Finally
            If IsNothing(sw) = False Then
                sw.Close()
            End If
            sw = Nothing
        End Try

    End Sub

#End Region

End Module
