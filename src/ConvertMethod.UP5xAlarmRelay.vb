Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Imports System.Text
Imports System.Windows.Forms

Partial Public Module ConvertMethod

    'GREEN to UTA_ Alarm Table File No
    Private Const GREEN_UTA_DREG_CONVTABLE_UP5 As String = "GREEN_UTAConvTableD_UP5X.csv"

    'GREEN to UTA_ Source IRELAY Table File No
    Private Const GREEN_UTA_IRELAY_CONVTABLE_UP5 As String = "GREEN_UTAConvTableI_UP5X.csv"

    ''' <summary>
    ''' Picks the alarm D register number for alarm 1 to 4 of loop 1 or loop 2. SettingData is
    ''' expected as 231 to 234; after the decrement it is 230 to 233, it selects lData(914) to
    ''' lData(917), and SettingData - 230 indexes the four key names. The register value decides the
    ''' loop: values in the first list use the L1 names, values in the second use the L2 names, and
    ''' any other value returns an empty string. For example 233 becomes 232 and reads lData(916),
    ''' and a value of 44 there picks PNO_A3_L2.
    ''' </summary>
    Private Function Change_DRegister_Alarm_Value_UP5(_OldData As MDIParent.OldData, SettingData As Integer, SystemData As IL5A_Host.L5A_DataSystem) As String
        Dim CheckNum As Integer
        Dim DregNo As Integer = 0
        Dim Number As Integer = 0
        Dim Data As String = String.Empty
        Dim IRLNO As Integer = 0
        Dim Alram_Alarm_IUNo As Integer() 'UP550Ver3.30_Indicator追加対応
        Dim Check_IUNo As Integer() 'UP550Ver3.30_Indicator追加対応
        'UP550Ver3.30 _Indicator追加対応_Update_End
        SettingData = SettingData - 1

        Select Case SettingData

            Case 230
                IRLNO = _OldData.lData(914)
            Case 231
                IRLNO = _OldData.lData(915)
            Case 232
                IRLNO = _OldData.lData(916)
            Case 233
                IRLNO = _OldData.lData(917)

        End Select

        'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
        Alram_Alarm_IUNo = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, _
                            10, 11, 12, 13, 14, 15, 16, 17, 18, 19, _
                            20, 25, 26, 27, 28, 29, 30, 31, 67}

        ' Covers 41 to 60, 65, 66 and 68 to 71; the two lists share no value, so the order of the
        ' checks below does not change the result.
        Check_IUNo = {41, 42, 43, 44, 45, 46, 47, 48, 49, 50, _
                      51, 52, 53, 54, 55, 56, 57, 58, 59, 60, _
                      65, 66, 68, 69, 70, 71}

        If Array.IndexOf(Alram_Alarm_IUNo, IRLNO) > -1 Then

            Dim AlarmPNO As String() = New String() {"PNO_A1_L1", "PNO_A2_L1", "PNO_A3_L1", "PNO_A4_L1"}
            'UP550Ver3.30 _Indicator追加対応_Update_End

            Host.PAR_GetParameterNoByName(AlarmPNO(SettingData - 230), DregNo, SystemData.PARA_VER, IL5A_Host.DLLType.None)
            ' The result is CheckNum plus one after this call, turned into text by assigning it to
            ' a String.
            Host.PAR_DRegNo(DregNo, CheckNum, Number, SystemData.PARA_VER)
            Data = CheckNum + 1

            'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
        ElseIf Array.IndexOf(Check_IUNo, IRLNO) > -1 Then

            Dim AlarmPNO As String() = New String() {"PNO_A1_L2", "PNO_A2_L2", "PNO_A3_L2", "PNO_A4_L2"}
            'UP550Ver3.30 _Indicator追加対応_Update_End

            Host.PAR_GetParameterNoByName(AlarmPNO(SettingData - 230), DregNo, SystemData.PARA_VER, IL5A_Host.DLLType.None)
            Host.PAR_DRegNo(DregNo, CheckNum, Number, SystemData.PARA_VER)
            Data = CheckNum + 1

        End If

        Return Data

    End Function

    ''' =================================================================================
    ''' <summary>
    ''' 指定された変換テーブルファイルを読み、各行を要素としたコレクションを返す
    ''' </summary>
    ''' <returns>コレクション</returns>
    ''' =================================================================================
    Public Function GetUTAConvTableD_UP5x() As List(Of DConverterInfo)
        ' Reads the D register conversion CSV from the table folder and returns one DConverterInfo
        ' per usable row. The file is reopened and parsed on every call, so each lookup pays for a
        ' full read. Rows whose field count differs from the number of ConvTableColsD names are
        ' dropped silently. Any exception, such as a missing file or a non-numeric number column,
        ' discards the rows read so far and returns Nothing.
        Dim FolderInfo As New IL5A_Host.FolderInfo()
        Dim FileName As String = Path.Combine(FolderInfo.TableFolder, GREEN_UTA_DREG_CONVTABLE_UP5)
        Dim fields As String() '各行のカラムデータ

        Dim FListVer_Empty As String() = Nothing

        Dim Separater As String = ","

        Dim ResultList As New List(Of DConverterInfo)  ' 戻り値用
        Dim ConvertInfo As DConverterInfo

        ' Rows are read by position 0 to 3, so the enum's member count fixes the exact number of
        ' columns a row must have to be used.
        Dim Colmun As Integer = [Enum].GetNames(GetType(ConvTableColsD)).Length

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName, System.Text.Encoding.Default)
                'CSVファイルに合わせてください
                MyReader.SetDelimiters(Separater)
                FListVer_Empty = New String(0) {}
                FListVer_Empty(0) = "#"
                ' TextFieldParser skips any line beginning with a comment token, so lines starting
                ' with # never reach ReadFields.
                MyReader.CommentTokens = FListVer_Empty

                While Not MyReader.EndOfData
                    fields = MyReader.ReadFields()

                    ' A short or long row is skipped rather than reported, so a malformed line
                    ' just leaves its register out of the table.
                    If fields.Length <> Colmun Then
                        Continue While
                    End If

                    ConvertInfo = New DConverterInfo()
                    With ConvertInfo
                        '----------------------------------
                        ' 変換テーブル情報にセット
                        '----------------------------------
                        .DREG = CInt(fields(0))
                        .Mark = fields(1)
                        ' CInt throws on text that is not a number; the Catch below then turns the
                        ' whole table into Nothing, not just this row.
                        .DConvNum = CInt(fields(2))
                        .KeyName = fields(3)
                    End With

                    ' 戻り用コレクションに追加
                    ResultList.Add(ConvertInfo)

                End While

            End Using

            Return ResultList

        Catch ex As Exception
            ' ReferDRegisterByDREG_UP5x treats Nothing as an unreadable table and maps it to an
            ' empty DConverterInfo.
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Returns the first row whose DREG equals the argument, found by linear search over a freshly
    ''' read table. An unreadable table and a missing register both give a new, empty
    ''' DConverterInfo, so callers cannot tell the two apart.
    ''' </summary>
    Private Function ReferDRegisterByDREG_UP5x(DREG As Integer) As DConverterInfo
        Dim ConvertTable As List(Of DConverterInfo) = GetUTAConvTableD_UP5x()
        If IsNothing(ConvertTable) Then
            Return New DConverterInfo()
        End If
        For i As Integer = 0 To ConvertTable.Count - 1
            If ConvertTable(i).DREG = DREG Then
                Return ConvertTable(i)
            End If
        Next

        Return New DConverterInfo()

    End Function

    ''' =================================================================================
    ''' <summary>
    ''' 指定された変換テーブルファイルを読み、各行を要素としたコレクションを返す
    ''' </summary>
    ''' <returns>コレクション</returns>
    ''' =================================================================================
    Public Function GetUTAConvTableI_UP5x() As List(Of IConverterInfo)
        Dim FolderInfo As New IL5A_Host.FolderInfo()
        Dim FileName As String = Path.Combine(FolderInfo.TableFolder, GREEN_UTA_IRELAY_CONVTABLE_UP5)
        Dim fields As String() '各行のカラムデータ

        Dim FListVer_Empty As String() = Nothing

        Dim Separater As String = ","

        Dim ResultList As New List(Of IConverterInfo)  ' 戻り値用
        Dim ConvertInfo As IConverterInfo

        Dim Colmun As Integer = [Enum].GetNames(GetType(ConvTableColsI)).Length

        Try
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(FileName, System.Text.Encoding.Default)
                'CSVファイルに合わせてください
                MyReader.SetDelimiters(Separater)
                FListVer_Empty = New String(0) {}
                FListVer_Empty(0) = "#"
                MyReader.CommentTokens = FListVer_Empty

                While Not MyReader.EndOfData
                    fields = MyReader.ReadFields()

                    If fields.Length <> Colmun Then
                        Continue While
                    End If

                    ConvertInfo = New IConverterInfo()
                    With ConvertInfo
                        '----------------------------------
                        ' 変換テーブル情報にセット
                        '----------------------------------
                        .IRELAY = CInt(fields(0))
                        .Mark = fields(1)
                        ' A non-numeric conversion number throws here, and the whole table is
                        ' returned as Nothing.
                        .IConvNum = CInt(fields(2))
                        .KeyName = fields(3)
                    End With

                    ' 戻り用コレクションに追加
                    ResultList.Add(ConvertInfo)

                End While

            End Using

            Return ResultList

        Catch ex As Exception
            Return Nothing

        End Try

    End Function

    Private Function Change_IRelay_UP5(ParaInfo As IL5A_PAR.ParameterInfomation, _OldData As MDIParent.OldData, CheckNum As Integer, SystemData As IL5A_Host.L5A_DataSystem, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
        Dim IRelayTable As Integer() = {1105, 1106, 1107, 1108, 1109, 1110, 1111, 1146, 1147, 1148, 1149, 1150, _
                                        1151, 1152, 1153, 1154, 1155, 1156, 1157, 1158, 1165, 1166, 1167, 1168}
        'UP550Ver3.30 _Indicator追加対応_Update_End
        Dim IU_No As Integer = 0
        Dim Data As String = String.Empty

        'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
        If CheckNum >= 701 And CheckNum <= 724 Then
            ' IRelayTable has 24 entries, one per CheckNum; for example CheckNum 708 uses index 7
            ' and reads lData(1146).
            IU_No = _OldData.lData(IRelayTable(CheckNum - 701))
            'UP550Ver3.30 _Indicator追加対応_Update_End
            If IU_No = 0 Then
                Data = 0.ToString
            ElseIf IU_No <= 3300 Then

                ' Only the two matched cases return early; every other value at or below 3300,
                ' including 1611 or 1411 with a different lData(1279), falls out of the Select
                ' into the LimitOver error below.
                Select Case CheckNum
                    Case 707

                        If IU_No = 1611 Then
                            If _OldData.lData(1279) = 2 Then
                                'IUNoが1611	(D_REL22=1)
                                'DIオプションなしで、且つ断線チェックアラームリレーとして接続されている場合
                                Data = GetIRelayNoByKeyName("PNO_FAIL_ALARM_BIT", SystemData).ToString

                                ' Returning here skips the LimitOver error that every other value
                                ' in this range gets.
                                Return Data
                            End If
                        End If

                    Case 715
                        If IU_No = 1411 Then

                            ' This follows the same pattern as case 707: CheckNum 715 with relay
                            ' 1411 and lData(1279) equal to 4 becomes the relay number of
                            ' PNO_X106_BIT_E1.
                            If _OldData.lData(1279) = 4 Then
                                'IUNoが1411	(D_REL02=100)
                                'リモート入力インターフェース選択が	X106の場合
                                Data = GetIRelayNoByKeyName("PNO_X106_BIT_E1", SystemData).ToString

                                Return Data

                            End If

                        End If

                End Select

                'UP5036用
                convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, IU_No.ToString, ParaInfo.ParaData, ConvErrorType.LimitOver))


            ElseIf IU_No >= 5001 And IU_No <= 7048 Then
                'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
                Data = ReferIRelay_UP5(IU_No, convErrorList, SystemData, ParaInfo)
                'UP550Ver3.30 _Indicator追加対応_Update_End
            Else
                'UP5036用
                convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, IU_No.ToString, ParaInfo.ParaData, ConvErrorType.LimitOver))

            End If

        End If

        ' Data is still empty on every LimitOver path and whenever CheckNum is outside 701 to 724.
        Return Data

    End Function

    Private Function ReferIRelay_UP5(settingData As Integer, ByRef convErrorList As List(Of ConvErrorInfo), SystemData As IL5A_Host.L5A_DataSystem, ParaInfo As IL5A_PAR.ParameterInfomation) As String
        Dim ConvertTable As List(Of IConverterInfo) = GetUTAConvTableI_UP5x()
        If IsNothing(ConvertTable) Then
            Return String.Empty
        End If
        Dim ConvNum As Integer = -1
        Dim No As Integer = 0
        'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
        For i As Integer = 0 To ConvertTable.Count - 1
            If ConvertTable(i).IRELAY = settingData Then
                'UP550Ver3.30 _Indicator追加対応_Update_End
                ConvNum = ConvertTable(i).IConvNum
                'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
                No = GetIRelayNoByKeyName(ConvertTable(i).KeyName, SystemData)
                'UP550Ver3.30 _Indicator追加対応_Update_End
                Exit For

            End If

        Next

        ' ConvNum keeps -1 when no row matched, which falls through to the empty return.
        Select Case ConvNum

            Case 0
                'UP550Ver3.30 _Indicator追加対応_Update_Start</comment_20171212_add>
                Return No.ToString
            Case 1, 2
                convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, settingData.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                'UP550Ver3.30 _Indicator追加対応_Update_End
        End Select

        Return String.Empty

    End Function

    ''' <summary>
    ''' Converts the alarm setting codes 9001 to 9012 and 9101 to 9112, plus the hysteresis codes
    ''' 9030 to 9033 and 9130 to 9133; any other code returns empty. The four arrays only choose
    ''' which of lData(914) to lData(917) holds the alarm D register, and every handled code appears
    ''' in exactly one of them. For example, 9005 and 9031 both read lData(915).
    ''' </summary>
    Private Function Change_Alarm_UP5x(ParaInfo As IL5A_PAR.ParameterInfomation, SystemData As IL5A_Host.L5A_DataSystem, _OldData As MDIParent.OldData, ChangeValue As Integer, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim Alarm_FncSW As Integer() = New Integer() {9001, 9002, 9003, 9101, 9102, 9103, 9030, 9130} '←警報機能スイッチの設定値（9001 ～ 9012, 9101 ～ 9112) 未設定
        Dim Alarm_AlarmType As Integer() = New Integer() {9004, 9005, 9006, 9104, 9105, 9106, 9031, 9131} '←警報機能スイッチの設定（Alarm type)
        Dim Alarm_Wait As Integer() = New Integer() {9007, 9008, 9009, 9107, 9108, 9109, 9032, 9132} '←警報機能スイッチの設定 (Wait)
        Dim Alarm_Excitation As Integer() = New Integer() {9010, 9011, 9012, 9110, 9111, 9112, 9033, 9133} '←警報機能スイッチの設定（Excitation)
        Dim BranchAlarm As Integer() = New Integer() {9001, 9004, 9007, 9010} 'Aの配列
        Dim BranchAlarm_2 As Integer() = New Integer() {9101, 9104, 9107, 9110}
        Dim DRegister As Integer = 0

        Dim _Data As String = String.Empty

        If Array.IndexOf(Alarm_FncSW, ChangeValue) >= 0 Then
            DRegister = _OldData.lData(914)
        ElseIf Array.IndexOf(Alarm_AlarmType, ChangeValue) >= 0 Then
            DRegister = _OldData.lData(915)
        ElseIf Array.IndexOf(Alarm_Wait, ChangeValue) >= 0 Then
            DRegister = _OldData.lData(916)
        ElseIf Array.IndexOf(Alarm_Excitation, ChangeValue) >= 0 Then
            DRegister = _OldData.lData(917)
        End If

        ' And binds tighter than Or in VB, so this condition reads as two ranges joined by Or; the
        ' register checks below rely on the same precedence.
        If (9001 <= ChangeValue) And (ChangeValue <= 9012) Or (9101 <= ChangeValue) And (ChangeValue <= 9112) Then
            '1)
            If (SystemData.CTLMD <> 4) AndAlso ((41 <= DRegister) And (DRegister <= 60) Or (DRegister = 66) Or (68 <= DRegister) And (DRegister <= 71)) Then
                '警報Ｄレジスタが41～60, 66, 68～71の場合、Indicator用ではない
                If Array.IndexOf(BranchAlarm, ChangeValue) >= 0 Or Array.IndexOf(BranchAlarm_2, ChangeValue) >= 0 Then
                    'Alarm 1,4,7,10又は101,104,107,110 No value'
                    convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, DRegister.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                End If
            ElseIf (21 <= DRegister) And (DRegister <= 25) Then
                'Alarm 1,4,7,10又は101,104,107,110 Indicator用のレジスタ
                If Array.IndexOf(BranchAlarm, ChangeValue) >= 0 Then

                    ' Registers 21 to 25 flag only the loop 1 codes 9001, 9004, 9007 and 9010;
                    ' every other code, loop 2 included, returns empty without an error.
                    convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, DRegister.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                End If
            ElseIf (61 <= DRegister) And (DRegister <= 65) Then
                If Array.IndexOf(BranchAlarm_2, ChangeValue) >= 0 Then

                    ' Registers 61 to 65 mirror this for the loop 2 codes 9101, 9104, 9107 and
                    ' 9110.
                    convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, DRegister.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                End If
            Else
                ' Reached for registers outside 21 to 25 and 61 to 65, and, unless CTLMD is 4,
                ' outside 41 to 60, 66 and 68 to 71. In the branches above, codes that are not
                ' flagged as errors simply return empty.
                _Data = Change_Alarm_Branch_UP5(ParaInfo, SystemData, _OldData, ChangeValue, convErrorList, DRegister)
                '枝番号ごとに処理を分ける
            End If
            '2）
        ElseIf (9030 <= ChangeValue) And (ChangeValue <= 9033) Or (9130 <= ChangeValue) And (ChangeValue <= 9133) Then

            ' Hysteresis codes pass on the register found above; the helper rechecks the indicator
            ' ranges itself.
            _Data = Change_Alarm_Hysteresis_UP5(ParaInfo, SystemData.CTLMD, _OldData, ChangeValue, convErrorList, DRegister)

        End If

        Return _Data

    End Function

    ''' <summary>
    ''' Splits a code by its offset from its group base, taken mod 3. The base is 9000 for 9001 to
    ''' 9012 and 9100 for higher codes. Offsets 1, 4, 7 and 10 go to alarm type, 2, 5, 8 and 11 to
    ''' wait, and 3, 6, 9 and 12 to excitation. For example, 9005 has offset 5 and remainder 2, so
    ''' it is converted as a wait value, and 9112 has offset 12 and remainder 0, so it is converted
    ''' as excitation. The helpers receive the base itself in their parameter named diff.
    ''' </summary>
    Private Function Change_Alarm_Branch_UP5(ParaInfo As IL5A_PAR.ParameterInfomation, SystemData As IL5A_Host.L5A_DataSystem, _OldData As MDIParent.OldData, ChangeValue As Integer, ByRef convErrorList As List(Of ConvErrorInfo), DRegister As Integer) As String
        Dim Data As String = String.Empty
        Dim minval As Integer = 9000
        Dim diff As Integer

        If ChangeValue > 9012 Then
            minval = 9100

        End If

        diff = ChangeValue - minval

        Select Case (diff) Mod 3

            Case 1
                Data = Change_Alarm_AlarmType_UP5(ParaInfo, SystemData, _OldData, ChangeValue, convErrorList, DRegister, minval)

            Case 2
                Data = Change_Alarm_Wait_UP5(ChangeValue, DRegister, minval)

            Case 0
                Data = Change_Alarm_Excitation_UP5(ChangeValue, DRegister, minval)

        End Select

        Return Data

    End Function

    ''' <summary>
    ''' Looks up the alarm type for a D register, and the base passed as diff must match the
    ''' register's loop. Registers above 40 use index DRegister - 40 only with base 9100, others use
    ''' DRegister itself only with base 9000, and a mismatch returns empty. A table value of -1
    ''' records a NoValue error and returns empty, and 99 is replaced by the bound pair calculation.
    ''' For example, register 44 with code 9101 reads index 4 and returns "6".
    ''' </summary>
    Private Function Change_Alarm_AlarmType_UP5(ParaInfo As IL5A_PAR.ParameterInfomation, SystemData As IL5A_Host.L5A_DataSystem, _OldData As MDIParent.OldData, ChangeValue As Integer, ByRef convErrorList As List(Of ConvErrorInfo), DRegister As Integer, diff As Integer) As String
        Dim Data As String = String.Empty
        Dim IntData As Integer
        ' Indexed 0 to 31: -1 marks registers 21 to 25 (61 to 65 in loop 2) as having no alarm
        ' type, and 99 at indexes 30 and 31 marks the bound pair registers 30, 31, 70 and 71.
        Dim AlarmTypeTable As Integer() = New Integer() {00, 01, 02, 05, 06, 05, 06, 07, 08, 01, _
                                                         02, 01, 02, 05, 06, 05, 06, 07, 08, 01, _
                                                         02, -1, -1, -1, -1, -1, 30, 31, 03, 04, _
                                                         99, 99}

        ' Register 67 is checked before the above-40 rule, so it never indexes the table; it gives
        ' "31" only with base 9000.
        If DRegister = 67 Then
            'ランプ表示のためのダミー
            If diff = 9000 Then
                Data = "31"

            Else
                Data = String.Empty

            End If

        ElseIf DRegister > 40 Then
            If diff = 9100 Then

                Data = AlarmTypeTable(DRegister - 40).ToString

            Else

                Data = String.Empty

            End If

        Else '38ページ　Aの場合
            If diff = 9000 Then

                Data = AlarmTypeTable(DRegister).ToString

            Else

                Data = String.Empty

            End If

        End If

        'Alarm Type'
        '警報No(Dレジスタ21～40)データが0未設定の場合はDレジスタにデータを設定しない
        IntData = 0

        ' An empty Data fails TryParse and is returned unchanged, so a mismatched base falls
        ' straight through.
        If (Integer.TryParse(Data, IntData)) Then

            If IntData = -1 Then
                'データ無し
                convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, DRegister.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                Data = String.Empty

            ElseIf IntData = 99 Then
                ' For example, register 30 with base 9000 reads 99 and is replaced by the bound
                ' pair value computed from the system type.
                Data = Change_Alarm_BoundPairValue_UP5x(ParaInfo, SystemData, DRegister, convErrorList)
            End If

        End If

        Return Data

    End Function

    ''' <summary>
    ''' Uses the same indexing and base rule as the alarm type lookup, but a -1 entry just returns
    ''' empty without recording an error. Index 0 and indexes 21 onward give -1, 1 to 10 give 0, and
    ''' 11 to 20 give 1. For example, register 15 with code 9002 returns "1", as does register 55
    ''' with code 9102. Register 67 has no special case here, so it yields empty under either base.
    ''' </summary>
    Private Function Change_Alarm_Wait_UP5(ChangeValue As Integer, DRegister As Integer, diff As Integer) As String
        Dim Data As String = String.Empty
        Dim WaitTable As Integer() = New Integer() {-1, 00, 00, 00, 00, 00, 00, 00, 00, 00, _
                                                    00, 01, 01, 01, 01, 01, 01, 01, 01, 01, _
                                                    01, -1, -1, -1, -1, -1, -1, -1, -1, -1, _
                                                    -1, -1}

        Dim IntData As Integer

        If DRegister > 40 Then

            If diff = 9100 Then

                Data = WaitTable(DRegister - 40).ToString

            Else

                Data = String.Empty

            End If

        Else

            If diff = 9000 Then

                Data = WaitTable(DRegister).ToString

            Else

                Data = String.Empty

            End If

        End If
        IntData = 0

        If (Integer.TryParse(Data, IntData)) Then
            '-1だったらDレジスタにデータは設定しない。
            If IntData = -1 Then
                Data = String.Empty
            End If
        End If

        Return Data

    End Function

    ''' <summary>
    ''' Uses the same indexing and base rule again; -1 at index 0 and at 21 to 25 returns empty
    ''' without an error, and indexes 26 to 31 give 0. For example, register 5 with code 9003 reads
    ''' index 5 and returns "1", and register 67 with code 9103 reads index 27 and returns "0".
    ''' </summary>
    Private Function Change_Alarm_Excitation_UP5(ChangeValue As Integer, DRegister As Integer, diff As Integer) As String
        Dim Data As String = String.Empty
        Dim IntData As Integer

        Dim ExcitationTable As Integer() = New Integer() {-1, 00, 00, 00, 00, 01, 01, 00, 00, 01, _
                                                         01, 00, 00, 00, 00, 01, 01, 00, 00, 01, _
                                                         01, -1, -1, -1, -1, -1, 00, 00, 00, 00, _
                                                         00, 00}

        If DRegister > 40 Then

            If diff = 9100 Then

                Data = ExcitationTable(DRegister - 40).ToString

            Else

                Data = String.Empty

            End If

        Else

            If diff = 9000 Then

                Data = ExcitationTable(DRegister).ToString

            Else
                Data = String.Empty

            End If

        End If

        IntData = 0

        If (Integer.TryParse(Data, IntData)) Then
            '-1だったらDレジスタにデータは設定しない。
            If IntData = -1 Then
                Data = String.Empty

            End If

        End If

        Return Data

    End Function

    ''' <summary>
    ''' Returns the relay number stored at lData(918) to lData(921) for a hysteresis code, or empty.
    ''' The code's offset from its base, 9030 or 9130, picks the slot, so 9032 and 9132 both read
    ''' lData(920). A value is returned only when the register's loop matches the code's loop: loop
    ''' 1 for registers 0 to 20, 26 to 31 and 67, and loop 2 for 41 to 60, 66 and 68 to 71. It also
    ''' requires that no error is already recorded for the matching alarm selection key; other
    ''' registers return empty.
    ''' </summary>
    Private Function Change_Alarm_Hysteresis_UP5(ParaInfo As IL5A_PAR.ParameterInfomation, CTLMD As Integer, _OldData As MDIParent.OldData, ChangeValue As Integer, ByRef convErrorList As List(Of ConvErrorInfo), DRegister As Integer) As String
        Dim Entirety As String = String.Empty

        Dim diff As Integer = 9030 '初期値

        Dim IRelayNo As Integer

        ' The base chosen here gives an offset of 0 to 3, which is added to 918 to read the relay
        ' slot.
        If ChangeValue > 9033 Then

            diff = 9130

        End If
        'Cレジスタから読み込むためのIRelay値
        IRelayNo = _OldData.lData(ChangeValue - diff + 918)
        'Indicatorの場合終了
        If CTLMD <> 4 AndAlso (((41 <= DRegister) And (DRegister <= 60)) Or ((DRegister = 66)) Or ((68 <= DRegister) And (DRegister <= 71))) Then

            ' Unless CTLMD is 4, loop 2 registers stop here, so the loop 2 branch below is reached
            ' only in that mode.
            Return Entirety
        End If

        If ((0 <= DRegister) And (DRegister <= 20)) Or ((26 <= DRegister) And (DRegister <= 31)) Or (DRegister = 67) Then

            If (9030 <= ChangeValue) And (ChangeValue <= 9033) Then
                ' An error already in the list under the matching PNO_AL*_SEL_L1 key suppresses
                ' the value, so the result depends on what was converted before this call.
                If Check_Alarm_ErrorList(convErrorList, ChangeValue) Then
                    Entirety = IRelayNo.ToString

                End If

            End If

        ElseIf ((41 <= DRegister) And (DRegister <= 60)) Or ((68 <= DRegister) And (DRegister <= 71)) Or (DRegister = 66) Then
            If (9130 <= ChangeValue) And (ChangeValue <= 9133) Then
                If Check_Alarm_ErrorList(convErrorList, ChangeValue) Then
                    Entirety = IRelayNo.ToString

                End If

            End If

        Else

        End If

        Return Entirety

    End Function

    ''' <summary>
    ''' Maps a hysteresis code to its alarm selection key by its offset, 0 to 3 from 9030 or 9130.
    ''' It returns True when no error in the list carries that key. For example, 9132 has offset 2
    ''' and checks PNO_AL3_SEL_L2. Only codes 9030 to 9033 and 9130 to 9133 give an index within the
    ''' four names.
    ''' </summary>
    Private Function Check_Alarm_ErrorList(convErrorList As List(Of ConvErrorInfo), ChangeValue As Integer) As Boolean
        Dim Diff As Integer
        Dim KeyNameList As String() = New String() {"PNO_AL1_SEL_L1", "PNO_AL2_SEL_L1", _
                                                    "PNO_AL3_SEL_L1", "PNO_AL4_SEL_L1"}
        Dim KeyNameList_2 As String() = New String() {"PNO_AL1_SEL_L2", "PNO_AL2_SEL_L2", _
                                                      "PNO_AL3_SEL_L2", "PNO_AL4_SEL_L2"}
        Dim result As Boolean = True
        Diff = 9030
        If ChangeValue > 9033 Then
            Diff = 9130

            result = Check_ErrorList(convErrorList, KeyNameList_2(ChangeValue - Diff))
        Else

            result = Check_ErrorList(convErrorList, KeyNameList(ChangeValue - Diff))
        End If


        Return result

    End Function

    ''' <summary>
    ''' Scans linearly by key name; an empty list returns True, and the first match returns False.
    ''' </summary>
    Private Function Check_ErrorList(convErrorList As List(Of ConvErrorInfo), KeyName As String) As Boolean
        Dim i As Integer = 0

        For i = 0 To convErrorList.Count - 1
            If convErrorList(i).KeyName = KeyName Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Computes the alarm type for the bound pair registers 30 and 31 (loop 1) and 70 and 71 (loop
    ''' 2); any other register returns empty. The base is 27 or 15, chosen by system type, control
    ''' mode and the loop's control type parameter, and a control type of 4 records a NoValue error
    ''' instead. The register's units digit is then added: register 71 with SYS_TYPE1 equal to 1
    ''' gives 27 + 1 = 28, and register 30 with a non-indicator control type gives 15 + 0 = 15.
    ''' </summary>
    Private Function Change_Alarm_BoundPairValue_UP5x(ParaInfo As IL5A_PAR.ParameterInfomation, SystemData As IL5A_Host.L5A_DataSystem, DRegister As Integer, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim BoundPairvalue As String = String.Empty
        Dim CtlType As String

        If (DRegister = 30) Or (DRegister = 31) Then

            ' With SYS_TYPE1 equal to 1, no parameter is read, and the control mode alone picks 15
            ' or 27.
            If SystemData.SYSCODE_STD.SYS_TYPE1 = 1 Then
                If SystemData.CTLMD = 4 Then
                    'Indicator
                    BoundPairvalue = 15.ToString
                Else
                    'NotIndicator

                    BoundPairvalue = 27.ToString

                End If
            Else
                If SystemData.CTLMD = 4 Then
                    'Indicator
                    BoundPairvalue = 15.ToString
                Else
                    'NotIndicator
                    CtlType = String.Empty
                    ' The loop 1 control type is read from the current parameter set; a value of 4
                    ' makes the register unusable.
                    Host.PAR_GetParameter("PNO_CTL_TYPE_L1", CtlType, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                    If CInt(CtlType) = 4 Then
                        'indicator
                        convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, DRegister.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                        BoundPairvalue = String.Empty
                    Else
                        '以外
                        BoundPairvalue = 15.ToString
                    End If

                End If
            End If
        ElseIf (DRegister = 70) Or (DRegister = 71) Then
            '特殊アラーム状態
            If SystemData.SYSCODE_STD.SYS_TYPE1 = 1 Then
                BoundPairvalue = 27.ToString

            Else


                CtlType = String.Empty
                Host.PAR_GetParameter("PNO_CTL_TYPE_L2", CtlType, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                If CInt(CtlType) = 4 Then
                    convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, DRegister.ToString, ParaInfo.ParaData, ConvErrorType.NoValue))
                    BoundPairvalue = String.Empty
                Else
                    '以外
                    BoundPairvalue = 15.ToString
                End If
            End If
        End If

        ' Only a non-empty base gets the units digit added, so the error path stays empty.
        If BoundPairvalue <> String.Empty Then
            BoundPairvalue = (CInt(BoundPairvalue) + (DRegister Mod 10)).ToString
        End If


        Return BoundPairvalue

    End Function
    ''' <summary>
    ''' ２つのテーブルからPTN設定データを取得
    ''' </summary>
    ''' <param name="paraNameList">パラメータ名一覧</param>
    ''' <param name="_OldData">UTA形式テーブル</param>
    ''' <param name="ConvTable">GREEN用変換テーブル</param>
    ''' <param name="dllVer">DLLのバージョン</param>
    Private Function GetConvData_PTN(ByVal paraNameList() As String, _
                                     ByVal _OldData As MDIParent.OldData, _
                                     ByVal ConvTable As List(Of ConverterInfo_PTN), _
                                     Optional dllVer As String = "", _
                                     Optional dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_Host.TS_PARAMETER_TABLE()

        ' Builds a parameter table with one entry per requested name, in list order. Entries are
        ' initialised and given their key names before Set_TS_PATTERN_TABLEs receives the array.
        ' Data is filled afterwards from lData at the DRegNo of the first ConvTable row with the
        ' same key name. A single name missing from ConvTable makes the whole result Nothing, and
        ' a Nothing name list also returns Nothing.
        Dim ts_pattern_table_count As Integer = 0
        Dim i As Integer = 0
        Dim max_list_num As Integer = 0
        Dim ParaName As String = String.Empty
        Dim TS_Para_Table() As IL5A_Host.TS_PARAMETER_TABLE

        If IsNothing(paraNameList) Then
            Return Nothing

        Else
            max_list_num = paraNameList.Length
            ' ReDim to length - 1 gives exactly one slot per name; with zero names it yields an
            ' empty array, and the caller then writes nothing and returns True.
            ReDim TS_Para_Table((max_list_num - 1))

            For i = 0 To max_list_num - 1
                TS_Para_Table(i).Initialize()

                ParaName = paraNameList(i)

                TS_Para_Table(i).KeyName = ParaName

            Next

            Set_TS_PATTERN_TABLEs(TS_Para_Table, dllVer, dllType, 1, 1)

            For i = 0 To max_list_num - 1

                ts_pattern_table_count = i

                ' Each ConvTable row is matched by the key name requested at this position of
                ' paraNameList.
                Dim AlarmIndexNum As Integer = ConvTable.FindIndex(Function(convinfo As ConverterInfo_PTN) _
                                                                      convinfo.KeyName = paraNameList(ts_pattern_table_count))

                If AlarmIndexNum <> -1 Then
                    ' For example, a row with DRegNo 914 copies lData(914) as text into this
                    ' entry.
                    TS_Para_Table(i).Data = _OldData.lData(ConvTable(AlarmIndexNum).DRegNo).ToString
                Else

                    ' Stops at the first unmatched name, and entries filled earlier are discarded
                    ' with the array.
                    Return Nothing
                End If

            Next

            Return TS_Para_Table

        End If

    End Function

    ''' <summary>
    ''' テーブル変換データ書き込み
    ''' </summary>
    ''' <param name="paraNameList">パラメータ名一覧</param>
    ''' <param name="_OldData">UTA形式テーブル</param>
    ''' <param name="ConvTable">GREEN用変換テーブル</param>
    ''' <param name="dllVer">DLLのバージョン</param>
    Public Function WriteConvData_PTN(ByVal paraNameList() As String, _
                                     ByVal _OldData As MDIParent.OldData, _
                                     ByVal ConvTable As List(Of ConverterInfo_PTN), _
                                     Optional dllVer As String = "") As Boolean

        ' Writes every converted entry through Host.PAR_SetParameter using the No and Data each
        ' entry holds after conversion. It returns False only when conversion produced Nothing, in
        ' which case nothing is written. The table is always built with DLLType.None.
        Dim ConvData() As IL5A_Host.TS_PARAMETER_TABLE = GetConvData_PTN(paraNameList, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

        If IsNothing(ConvData) Then
            Return False
        End If

        For i As Integer = 0 To ConvData.Length - 1
            Host.PAR_SetParameter(ConvData(i).No, ConvData(i).Data, dllVer)
        Next

        Return True
    End Function


End Module
