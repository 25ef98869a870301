' Converts settings read by position from _OldData.lData in an older device record into parameter
' values for the L5A data model. Each converted value comes back as a string, and an empty string
' means nothing is set. A caller-supplied CheckNum selects the alarm, absolute-value, range,
' message or D-register conversion; in the D-register path, Change_DRegister_UP5 looks up a
' conversion code and passes code 5 to the alarm and output-limit helpers. Those helpers and
' SetConvertPoint_UP5 share the Host object and the SystemData.PARA_VER version string, reading
' control-type parameters and turning parameter names into D-register positions.
' SetConvertPoint_UP5 hands each key table to Host.Set_TS_PARAMETER_TABLEs before using its
' parameter numbers, and calls Commit_ParameterDP only after all writes.
Option Explicit On

Imports jp.co.welbetor.[is].UTAConv.MDIParent
Imports jp.co.welbetor.[is].UTAConv.ConvertMethod

Partial Public Module ConvertMethod
    'UT5050 Add 2014/03/14------->>>>>
#Region "データ変換（FD→L5A）　用関数"
#Region "UP5x"

#Region " 変数 / 定数 宣言 "

#End Region
    Public Function UP5_ConvertAlarmValue(ByVal _OldData As MDIParent.OldData, ByVal CheckNum As Integer, ByVal SystemData As IL5A_Host.L5A_DataSystem) As String

        Dim ALM_Value As String = String.Empty
        Dim iALM_Channel As Integer = CheckNum - 1201
        Dim iALM_Tgt_Dreg As Integer = 0
        Dim iALM_Mode As Integer = 0
        Dim DREG_NONREV() As Integer = { _
                                        0, _
                                        1, _
                                        2, _
                                        3, _
                                        5, _
                                        7, _
                                        8, _
                                        9, _
                                        10, _
                                        11, _
                                        12, _
                                        13, _
                                        15, _
                                        17, _
                                        18, _
                                        19, _
                                        20, _
                                        26, _
                                        27, _
                                        28, _
                                        29, _
                                        30, _
                                        31, _
                                        67 _
                                       }
        Dim DREG_REV() As Integer = _
                                      { _
                                        4, _
                                        6, _
                                        14, _
                                        16 _
                                       }
        Dim DREG_NONREV_2() As Integer = _
                                         { _
                                           41, _
                                           42, _
                                           43, _
                                           45, _
                                           47, _
                                           48, _
                                           49, _
                                           50, _
                                           51, _
                                           52, _
                                           53, _
                                           55, _
                                           57, _
                                           58, _
                                           59, _
                                           60, _
                                           66, _
                                           68, _
                                           69, _
                                           70, _
                                           71 _
                                          }
        Dim DREG_REV_2() As Integer = _
                                      { _
                                        44, _
                                        46, _
                                        54, _
                                        56 _
                                       }
        ' Receives the control type for the mode 30/31 and 70/71 checks; it is read only when one
        ' of those modes is found.
        Dim strCTL_MODE As String = String.Empty    '2014/06/04

        ' The outer test admits exactly eight check numbers; the channel test then separates the
        ' two lines.
        If ((1201 <= CheckNum And CheckNum <= 1204) Or (1211 <= CheckNum And CheckNum <= 1214)) Then
            If iALM_Channel < 10 Then
                'Channel 1 to 10
                'get alarm mode
                iALM_Mode = _OldData.lData(914 + iALM_Channel)
                'get target D register number.
                iALM_Tgt_Dreg = _OldData.lData(230 + iALM_Channel)
                'convert according to the alarm type
                If Array.IndexOf(DREG_NONREV, iALM_Mode) > -1 Then
                    ' Example: mode 12 with lData(232) = 40 at CheckNum 1203 gives "40".
                    ALM_Value = iALM_Tgt_Dreg.ToString()
                    '2014/06/04 ---------->>>>
                    If iALM_Mode = 30 Or iALM_Mode = 31 Then
                        ' The control type is compared as trimmed text, so a stored " 4 " also
                        ' counts as 4.
                        Host.PAR_GetParameter("PNO_CTL_TYPE_L1", strCTL_MODE, SystemData.PARA_VER, IL5A_Host.DLLType.None)

                        If Trim(strCTL_MODE).Equals("4") Then
                            If SystemData.CTLMD <> 4 Then
                                ALM_Value = String.Empty
                            End If
                        End If
                    End If
                ElseIf Array.IndexOf(DREG_REV, iALM_Mode) > -1 Then
                    ' Example: mode 6 with target 40 gives "-40".
                    ALM_Value = (iALM_Tgt_Dreg * -1).ToString()
                    '2014/06/04 ----------<<<<
                End If
            Else
                'Channel 11 to 20

                'get alarm mode
                iALM_Mode = _OldData.lData(904 + iALM_Channel)
                'get target D register number.
                iALM_Tgt_Dreg = _OldData.lData(220 + iALM_Channel)
                'convert according to the alarm type
                If Array.IndexOf(DREG_NONREV_2, iALM_Mode) > -1 Then
                    ALM_Value = iALM_Tgt_Dreg.ToString()
                    '2014/06/04 ---------->>>>
                    If iALM_Mode = 70 Or iALM_Mode = 71 Then
                        Host.PAR_GetParameter("PNO_CTL_TYPE_L2", strCTL_MODE, SystemData.PARA_VER, IL5A_Host.DLLType.None)

                        If Trim(strCTL_MODE).Equals("4") Then
                            If SystemData.CTLMD = 4 Then
                                ALM_Value = String.Empty
                            End If
                        End If
                    End If
                ElseIf Array.IndexOf(DREG_REV_2, iALM_Mode) > -1 Then
                    ' Modes 44, 46, 54 and 56 give the negated register number, e.g. a target of
                    ' 40 gives "-40".
                    ALM_Value = (iALM_Tgt_Dreg * -1).ToString()
                    '2014/06/04 ----------<<<<
                End If

            End If
        End If

        Return ALM_Value
    End Function
    ''' <summary>
    ''' Handles only CheckNum 1701 and returns an empty string for any other number. It returns
    ''' lData(242) unchanged or multiplied by 10. With lData(1201) = 0, the lData(1200) code must be
    ''' in AD_SSU_DREG_NONREV to scale; with 1 it must be in AD_SSU_DREG_REV. Any other lData(1201)
    ''' gives an empty string.
    ''' </summary>
    Public Function UT3_ConvertABS(ByVal _OldData As MDIParent.OldData, ByVal CheckNum As Integer) As String
#Region " 変数 / 定数 宣言 "
        Dim result As String = String.Empty
#End Region
        If CheckNum = 1701 Then
            Dim VAL_ABS_DECIMAL As Integer = _OldData.lData(242)
            Dim SYS_PGU As Integer = _OldData.lData(1201)
            Dim SYS_SSU As Integer = _OldData.lData(1200)

            ' Codes that apply the factor of 10 when lData(1201) is 0; AD_SSU_DREG_REV is the set
            ' used when it is 1. The sets overlap, so a code such as 10 scales under both.
            Dim AD_SSU_DREG_NONREV() As Integer = { _
                                                    0, _
                                                    1, _
                                                    7, _
                                                    8, _
                                                    9, _
                                                    10, _
                                                    15, _
                                                    16, _
                                                    17, _
                                                    18, _
                                                    19, _
                                                    20, _
                                                    21, _
                                                    22, _
                                                    23, _
                                                    24, _
                                                    25, _
                                                    26, _
                                                    27, _
                                                    28, _
                                                    29, _
                                                    31, _
                                                    37 _
                                                   }
            Dim AD_SSU_DREG_REV() As Integer = _
                                               { _
                                                 0, _
                                                 1, _
                                                 2, _
                                                 4, _
                                                 5, _
                                                 10, _
                                                 11, _
                                                 12, _
                                                 13, _
                                                 16, _
                                                 19, _
                                                 20, _
                                                 21, _
                                                 22, _
                                                 23, _
                                                 24, _
                                                 25, _
                                                 26, _
                                                 27, _
                                                 28, _
                                                 29, _
                                                 35 _
                                                }
            ' The default result is the unscaled value, turned into text by the assignment itself.
            result = VAL_ABS_DECIMAL

            If SYS_PGU = 0 Then
                If Array.IndexOf(AD_SSU_DREG_NONREV, SYS_SSU) > -1 Then
                    ' Example: lData(242) = 25, lData(1201) = 0, lData(1200) = 7 gives "250"; with
                    ' lData(1200) = 2 the default "25" remains.
                    result = CStr(VAL_ABS_DECIMAL * 10)
                End If
            ElseIf SYS_PGU = 1 Then
                ' With lData(1201) = 1 the code 2 does scale, since it is in this list.
                If Array.IndexOf(AD_SSU_DREG_REV, SYS_SSU) > -1 Then
                    result = CStr(VAL_ABS_DECIMAL * 10)
                End If
            Else
                result = String.Empty
            End If

        End If

        Return result
    End Function
    'Add 2014/03/20 -------------------------------------------<< 
    ''' <summary>
    ''' Convert value of change point or not for UP5x
    ''' </summary>
    ''' <remarks>'UP5A_FD_DEVAの下 Add 2014/10/06</remarks>
    Public Sub SetConvertPoint_UP5(ByVal L5AWorkData As L5AData, ByVal _OldData As MDIParent.OldData, _
                                   ByRef convErrorList As System.Collections.Generic.List(Of ConvErrorInfo), ByVal ConvTable As List(Of ConverterInfo_UP5x))

        ' Writes converted parameters to the host in two batches. Each batch sets the key names,
        ' lets Host.Set_TS_PARAMETER_TABLEs fill the table for PARA_VER, computes Data, and sends
        ' only entries with non-empty Data to PAR_SetParameter through their No field.
        Dim TBL_IDX As Integer
        Dim PARA_VER As String = L5AWorkData.SystemData.PARA_VER
        ' TS_PAR(3) declares four entries, indices 0 to 3, one per key name set below; Initialize
        ' runs on each before any field is assigned.
        Dim TS_PAR(3) As IL5A_Host.TS_PARAMETER_TABLE

        For i As Integer = 0 To TS_PAR.Length - 1
            TS_PAR(i).Initialize()
        Next

        TS_PAR(0).KeyName = "PNO_CTL_TYPE_L1"
        TS_PAR(1).KeyName = "PNO_CTL_TYPE_L2"
        TS_PAR(2).KeyName = "PNO_OT_HEAT_TYPE"
        TS_PAR(3).KeyName = "PNO_OT_COOL_TYPE"
        ' Must run before the loop, which writes through TS_PAR(i).No.
        Host.Set_TS_PARAMETER_TABLEs(TS_PAR, PARA_VER, True)

        For i As Integer = 0 To TS_PAR.Length - 1
            ' FindIndex runs the lambda immediately on each row, so the local copy holds the key
            ' of the current pass.
            Dim KeyIndex As Integer = i
            ' Rows are matched by key name. A key with no table row is skipped.
            TBL_IDX = ConvTable.FindIndex(Function(p) p.KeyName = TS_PAR(KeyIndex).KeyName)

            If TBL_IDX <> -1 Then
                ' Change_OT gets the conversion type chosen for the record's model (lSystem) and a
                ' new, throwaway error list, so errors it reports here never reach convErrorList.
                TS_PAR(i).Data = Change_OT(L5AWorkData.SystemData, _OldData, ConvTable(TBL_IDX).GetConvTypeByModel(_OldData.lSystem), TS_PAR(i).KeyName, New List(Of ConvErrorInfo))
                ' An empty conversion result leaves the host parameter as it was.
                If (Not String.IsNullOrEmpty(TS_PAR(i).Data)) Then
                    Host.PAR_SetParameter(TS_PAR(i).No, TS_PAR(i).Data, PARA_VER)
                End If
            End If
        Next


        'Add 2014/05/14 ------------------------------------------------------>>>
        Dim TS_PAR2(10) As IL5A_Host.TS_PARAMETER_TABLE

        For i As Integer = 0 To TS_PAR2.Length - 1
            TS_PAR2(i).Initialize()
        Next

        TS_PAR2(0).KeyName = "PNO_IN_E0"
        TS_PAR2(1).KeyName = "PNO_UNI_E0"
        TS_PAR2(2).KeyName = "PNO_SDP_E0"
        TS_PAR2(3).KeyName = "PNO_PRG_PTN2_TRA"
        TS_PAR2(4).KeyName = "PNO_IN_E1"
        TS_PAR2(5).KeyName = "PNO_UNI_E1"
        TS_PAR2(6).KeyName = "PNO_SDP_E1"
        TS_PAR2(7).KeyName = "PNO_PV_DP_L1"
        TS_PAR2(8).KeyName = "PNO_PV_DP_L2"
        TS_PAR2(9).KeyName = "PNO_PYS1_SEL"
        TS_PAR2(10).KeyName = "PNO_PYS2_SEL"
        Host.Set_TS_PARAMETER_TABLEs(TS_PAR2, PARA_VER, True)

        ' Entries 0 to 6 and 8 are plain copies of old-data words; Integer.ToString never returns
        ' an empty string, so these eight are always written, a value of 0 included.
        TS_PAR2(0).Data = _OldData.lData(1200).ToString
        TS_PAR2(1).Data = _OldData.lData(1201).ToString
        TS_PAR2(2).Data = _OldData.lData(1205).ToString
        TS_PAR2(3).Data = _OldData.lData(905).ToString

        TS_PAR2(4).Data = _OldData.lData(1220).ToString
        TS_PAR2(5).Data = _OldData.lData(1221).ToString
        TS_PAR2(6).Data = _OldData.lData(1225).ToString

        ' Only this entry and the two line-parameter entries below can come back empty and be
        ' skipped.
        TS_PAR2(7).Data = Change_PV_DP_L1(L5AWorkData.SystemData, _OldData)
        TS_PAR2(8).Data = _OldData.lData(1234).ToString

        ' Unlike in the first batch, errors from these two calls go into the caller's
        ' convErrorList.
        TS_PAR2(9).Data = Change_LineParameter(TS_PAR2(9).KeyName, L5AWorkData.SystemData, _OldData, 150, convErrorList)
        TS_PAR2(10).Data = Change_LineParameter(TS_PAR2(10).KeyName, L5AWorkData.SystemData, _OldData, 151, convErrorList)

        For i As Integer = 0 To TS_PAR2.Length - 1
            If (Not String.IsNullOrEmpty(TS_PAR2(i).Data)) Then
                Host.PAR_SetParameter(TS_PAR2(i).No, TS_PAR2(i).Data, PARA_VER)
            End If
        Next

        ' Runs once, after both batches are written, with the same parameter version.
        Commit_ParameterDP(L5AWorkData.ParameterData, PARA_VER)

    End Sub

    ''' <summary>
    ''' Fills the model system code only when CheckUP550 or CheckUP550_Enhance accepts
    ''' _OldData.lSystem; for any other system nothing changes.
    ''' </summary>
    Public Sub ChangeModel_UP5x(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _OldData As MDIParent.OldData)

#Region " 変数 / 定数 宣言 "
#End Region
        If (CheckUP550(_OldData.lSystem) Or CheckUP550_Enhance(_OldData.lSystem)) Then
            ' Every field from SYS_MSTYPE to SYS_TOKU is set to a fixed value whatever the record
            ' holds, so only SYS_TYPE1, SYS_TYPE2 and SYS_TYPE3 depend on it.
            SystemData.SYS_MSTYPE = 0

            SystemData.SYSCODE_STD.SYS_MODEL = 6

            SystemData.SYSCODE_STD.SYS_GUIDE = 1

            SystemData.SYSCODE_STD.SYS_FIXED1 = 0
            SystemData.SYSCODE_STD.SYS_FIXED2 = 0
            SystemData.SYSCODE_STD.SYS_FIXED3 = 0
            SystemData.SYSCODE_STD.SYS_RSPDI = 0
            SystemData.SYSCODE_STD.SYS_LPS = 0
            SystemData.SYSCODE_STD.SYS_PWR = 0
            SystemData.SYSCODE_STD.SYS_TREAT = 0
            SystemData.SYSCODE_STD.SYS_HBA = 0
            SystemData.SYSCODE_STD.SYS_PROG = 0
            SystemData.SYSCODE_STD.SYS_TOKU = String.Empty

            ' Each pair differs by exactly 32768, so the value with bit 15 set maps to the same
            ' SYS_TYPE1 as the one without it; a system value in none of the three pairs leaves
            ' SYS_TYPE1 untouched.
            If _OldData.lSystem = 7 Or _OldData.lSystem = 32775 Then
                SystemData.SYSCODE_STD.SYS_TYPE1 = 0
            ElseIf _OldData.lSystem = 39 Or _OldData.lSystem = 32807 Then
                SystemData.SYSCODE_STD.SYS_TYPE1 = 1
            ElseIf _OldData.lSystem = 71 Or _OldData.lSystem = 32839 Then
                SystemData.SYSCODE_STD.SYS_TYPE1 = 2
            End If


            ' Only option words 121 and 33403 set SYS_TYPE2 and SYS_TYPE3, always to the same
            ' value; any other option leaves both as they were.
            If _OldData.lOption = 121 Then
                SystemData.SYSCODE_STD.SYS_TYPE2 = 0
                SystemData.SYSCODE_STD.SYS_TYPE3 = 0
            ElseIf _OldData.lOption = 33403 Then
                SystemData.SYSCODE_STD.SYS_TYPE2 = 1
                SystemData.SYSCODE_STD.SYS_TYPE3 = 1
            End If

        End If

    End Sub

    ''' <summary>
    ''' Converts check numbers 2501 to 2508 through the RangeList table and copies words for 2511 to
    ''' 2518; any other CheckNum returns an empty string. The two ranges do not overlap, so at most
    ''' one branch assigns Result.
    ''' </summary>
    Private Function Change_LOC_UP5x(ByVal CheckNum As Integer, _
                             ByVal _OldData As MDIParent.OldData) As String

#Region " 変数 / 定数 宣言 "
        Dim Result As String
        Dim FD_AD_BRG1_BScan As Integer
        Dim FD_AD_LRG1_BScan As Integer
        Dim FD_AD_BRG2_BScan As Integer
        Dim FD_AD_LRG2_BScan As Integer
        Dim AD_Scan() As Integer
        Dim RangeList() As Integer
        Dim NewPointNum As Integer

#End Region

        'Added 2014/10/06
        Result = String.Empty
        NewPointNum = 0

        'Added 2014/10/06
        '-- Bscan change
        FD_AD_BRG1_BScan = 104
        FD_AD_LRG1_BScan = 2501

        FD_AD_BRG2_BScan = 105
        FD_AD_LRG2_BScan = 2511


        'Added 2014/10/06 --------------------------------------------->>
        ReDim AD_Scan(31)
        AD_Scan(0) = 0
        AD_Scan(1) = 1
        AD_Scan(2) = 2
        AD_Scan(3) = 5
        AD_Scan(4) = 6
        AD_Scan(5) = 105
        AD_Scan(6) = 106
        AD_Scan(7) = 7
        AD_Scan(8) = 8
        AD_Scan(9) = 101
        AD_Scan(10) = 102
        AD_Scan(11) = -1
        AD_Scan(12) = -1
        AD_Scan(13) = -1
        AD_Scan(14) = -1
        AD_Scan(15) = -1
        AD_Scan(16) = -1
        AD_Scan(17) = -1
        AD_Scan(18) = -1
        AD_Scan(19) = -1
        AD_Scan(20) = -1
        AD_Scan(21) = -1
        AD_Scan(22) = -1
        AD_Scan(23) = -1
        AD_Scan(24) = -1
        AD_Scan(25) = -1
        AD_Scan(26) = -1
        AD_Scan(27) = -1
        AD_Scan(28) = 3
        AD_Scan(29) = 4
        AD_Scan(30) = 15
        AD_Scan(31) = 16
        ' RangeList refers to the same array as AD_Scan.
        RangeList = AD_Scan


        'B-Scan Range　データ変換（FD→L5A）
        '---- 2004.11.02 All Range Copy ----
        If FD_AD_LRG1_BScan <= CheckNum And CheckNum <= (FD_AD_LRG1_BScan + 7) Then

            '------------------------
            'RRG の変換と LOC のチェック (CheckNumは元の設定チャンネル)
            '------------------------

            NewPointNum = _OldData.lData(FD_AD_BRG1_BScan + (CheckNum - FD_AD_LRG1_BScan) * 2 - 1)
            ' The index is read from lData(104 + 2 * (CheckNum - 2501) - 1), the odd words 103 to
            ' 117, and must lie in 0 to 31. Example: CheckNum 2502 reads lData(105), and a value
            ' of 3 gives RangeList(3) = 5, so "5".
            Result = RangeList(NewPointNum).ToString()
        End If

        'Alarm Range　データ変換（FD→L5A）
        If FD_AD_LRG2_BScan <= CheckNum And CheckNum <= (FD_AD_LRG2_BScan + 7) Then

            '------------------------
            'RRG の変換と LOC のチェック (CheckNumは元の設定チャンネル)
            '------------------------

            '２バイト目をチェックし、データが存在すれば変換
            NewPointNum = _OldData.lData(FD_AD_BRG2_BScan + (CheckNum - FD_AD_LRG2_BScan) * 2 - 2)

            ' The word at 105 + 2 * (CheckNum - 2511) - 2 is checked and the next word copied
            ' unchanged: 2511 checks lData(103) and returns lData(104), and 2512 checks lData(105)
            ' and returns lData(106). A zero check word leaves the result empty.
            If NewPointNum <> 0 Then
                Result = _OldData.lData(FD_AD_BRG2_BScan + (CheckNum - FD_AD_LRG2_BScan) * 2 - 1).ToString()

            End If
        End If

        Return Result
    End Function
    ''' <summary>
    ''' Builds a message of up to 20 characters from the ten words starting at 800, 810, 820 or 830
    ''' for CheckNum 2601 to 2604. Any other CheckNum leaves num at 0, so lData(0) to lData(9) are
    ''' read instead.
    ''' </summary>
    Private Function Change_MSG_UP5x(ByVal CheckNum As Integer, _
                             ByVal _OldData As MDIParent.OldData) As String
        '-----------------------------
        ' 20040916
        ' Message変換をBCD⇒ASCIIに変更。
        'Change_MSG_BCD
        '-----------------------------
#Region " 変数 / 定数 宣言 "
        Dim Result As String
        Dim strdata As String
        Dim num As Integer
        Dim msg As String
        Dim fdres As Integer
#End Region
        'Results :
        Result = String.Empty
        fdres = 0
        msg = String.Empty
        strdata = String.Empty
        num = 0

        'Procedure:
        Select Case CheckNum
            Case 2601
                msg = "PNO_MG1_NAME"
                num = 800
            Case 2602
                msg = "PNO_MG2_NAME"
                num = 810
            Case 2603
                msg = "PNO_MG3_NAME"
                num = 820
            Case 2604
                msg = "PNO_MG4_NAME"
                num = 830
        End Select

        ' Each non-zero word adds two characters, high byte first: &H4142 adds "A" then "B". Zero
        ' words are skipped rather than ending the text, so words after a zero are still appended.
        For i As Integer = 0 To 9
            If _OldData.lData(num + i) <> 0 Then
                strdata = strdata + Chr((_OldData.lData(num + i) And &HFF00) >> 8)
                strdata = strdata + Chr((_OldData.lData(num + i)) And &HFF)
            End If
        Next i

        '20040916
        'UP5AのMessageは全てスペースを入力
        strdata = strdata.Trim

        ' Leading and trailing spaces are removed, so a message made only of spaces comes back
        ' empty.
        Return strdata

    End Function
    ''' <summary>
    ''' Handles check numbers 601 to 605 by looking up lData(1100 + CheckNum - 601) with
    ''' ReferDRegisterByDREG_UP5x and acting on its DConvNum. Codes 1 to 4 add an error for the
    ''' matching PNO_CSn_DISP_SEL key and return empty. Code 5 dispatches on the DREG found. Code 0
    ''' and codes above 5 return the code as text, and a negative code returns empty.
    ''' </summary>
    Private Function Change_DRegister_UP5(ByVal CheckNum As Integer, _
                                   ByVal _OldData As MDIParent.OldData, ByRef convErrorList As List(Of ConvErrorInfo), ByRef SystemData As IL5A_Host.L5A_DataSystem) As String

#Region " 変数 / 定数 宣言 "
        Dim Result As String
        Dim FD_DR_Base As Integer
        Dim RegisterConvInfo As DConverterInfo

        Dim PNO_CS As String()
        Dim iCSn As Integer

#End Region
        Result = String.Empty
        FD_DR_Base = 1100

        '初期設定
        PNO_CS = {"PNO_CS1_DISP_SEL", "PNO_CS2_DISP_SEL", "PNO_CS3_DISP_SEL", "PNO_CS4_DISP_SEL", "PNO_CS5_DISP_SEL"}
        ' PNO_CS is indexed by CheckNum - 601, so 601 to 605 map to CS1 to CS5; the range test
        ' below keeps that index in bounds.
        iCSn = 0


        'DP Alarm Value　データ変換（FD→L5A）
        '------------------------------------------------------------------------
        '　アラーム値のコピー
        '機能説明
        '　Ｄレジスタに設定されているアラーム値のコピー(MSU-FD ⇒ MSU-L5A)を行う。
        '   (FDのHYSTの設定値(不感帯値)は等倍コピーとなっている)
        '処理説明
        '　CheckNumは、既にDレジスタに設定されている値となっているので、
        '　情報をチェックし、値としてコピーする。
        '------------------------------------------------------------------------
        If (Not (601 <= CheckNum And CheckNum <= 605)) Then
            Return Result
        End If

        '初期設定
        'register.excelから参照してアラームタイプのコードを取得する
        RegisterConvInfo = ReferDRegisterByDREG_UP5x(_OldData.lData(FD_DR_Base + CheckNum - 601))
        ' Example: CheckNum 603 looks up lData(1102) and, for an error code, reports against
        ' PNO_CS3_DISP_SEL.
        Select Case RegisterConvInfo.DConvNum
            Case 0
                Result = 0.ToString

            Case 1, 4
                'DCONVNUM=1, 4の時
                '英語メッセージで未設定を検出したことを表示する。
                Dim currentValue As String = String.Empty
                ' The error entry records the key, the DREG found and 0, typed LimitOver for codes
                ' 1 and 4; Result stays empty.
                Host.PAR_GetParameter(PNO_CS(CheckNum - 601), currentValue, "", IL5A_Host.DLLType.None)
                convErrorList.Add(New ConvErrorInfo(PNO_CS(CheckNum - 601), RegisterConvInfo.DREG.ToString, 0.ToString, ConvErrorType.LimitOver))

            Case 2, 3
                '英語メッセージで未設定を検出したことを表示する。
                Dim currentValue As String = String.Empty
                Host.PAR_GetParameter(PNO_CS(CheckNum - 601), currentValue, "", IL5A_Host.DLLType.None)
                ' Codes 2 and 3 record the same entry but typed NoValue.
                convErrorList.Add(New ConvErrorInfo(PNO_CS(CheckNum - 601), RegisterConvInfo.DREG.ToString, 0.ToString, ConvErrorType.NoValue))

            Case 5
                Dim L5A_DReg As Integer
                L5A_DReg = RegisterConvInfo.DREG
                ' The sixteen registers from 310 to 685 in steps of 25 are those
                ' Change_DRegister_OUT_Limit_UP5 looks up in its own TAG_Number list.
                Dim L5A_DRegNumber() As Integer
                '---- 2013.02.15 Add Start ----
                L5A_DRegNumber = {310, 335, _
                                  360, 385, _
                                  410, 435, _
                                  460, 485, _
                                  510, 535, _
                                  560, 585, _
                                  610, 635, _
                                  660, 685}
                '---- 2013.02.15 Add End ----

                If 915 <= L5A_DReg And L5A_DReg <= 922 Then
                    ' 915 to 922 go to the alarm helper and 231 to 234 to
                    ' Change_DRegister_Alarm_Value_UP5; a DREG in none of the three groups leaves
                    ' the result empty.
                    Result = Change_DRegister_Alarm_UP5(_OldData, L5A_DReg, SystemData)

                ElseIf 231 <= L5A_DReg And L5A_DReg <= 234 Then
                    'UP5 UP5N compatible
                    'UP350 alarm value
                    Result = Change_DRegister_Alarm_Value_UP5(_OldData, L5A_DReg, SystemData)

                ElseIf Array.IndexOf(L5A_DRegNumber, L5A_DReg) > -1 Then
                    'Added 2014/10/06 -----------------------
                    Result = Change_DRegister_OUT_Limit_UP5(_OldData, SystemData, L5A_DReg)

                End If

            ' Any code above 5 is returned as its own number, e.g. DConvNum 12 gives "12".
            Case Is > 5
                Result = RegisterConvInfo.DConvNum.ToString

        End Select

        Return Result
    End Function

    'Added 2014/10/06 ----------------------------------------------------------->>>>
    Private Function Change_DRegister_OUT_Limit_UP5(ByVal _OldData As MDIParent.OldData, _
                                                    ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                                    ByVal SettingData As Integer) As String

        ' Turns a register from the 310 to 685 list into one more than the host D-register
        ' position of the matching parameter. SystemData.CTLMD and the control type read from the
        ' host pick the name list; a control type outside the handled values leaves the result
        ' empty.
        Dim TAG_Number() As Integer

        Dim Result As String = String.Empty
        Dim strCTL_MODE As String = String.Empty
        Dim iPNO As Integer = 0
        Dim iDREG_POS As Integer = 0
        Dim iDBIT_POS As Integer = 0

        Dim TGT_PAR_NAME_OL_L2() As String
        Dim TGT_PAR_NAME_OHC_L2() As String
        Dim TGT_PAR_NAME_OHC_L1() As String
        Dim TGT_PAR_NAME_OL_L1() As String

        TAG_Number = {310, 335, 360, 385, 410, 435, 460, 485, _
                      510, 535, 560, 585, 610, 635, 660, 685}


        '（３）変換対象ＤレジスタのDBIT_NOの参照
        'UP5ではA-CAから参照
        If SystemData.CTLMD = 4 Then
            ' strCTL_MODE is a string compared with numeric literals below, so the tests use its
            ' numeric value, not its text.
            Host.PAR_GetParameter("PNO_CTL_TYPE_L2", strCTL_MODE, SystemData.PARA_VER, IL5A_Host.DLLType.None)
            If (strCTL_MODE = 0) Then
                'ユーザ設定パラメータ名を設定して呼び出す
                TGT_PAR_NAME_OL_L2 = {"PNO_OL_L1_P1", "PNO_OL_L1_P2", "PNO_OL_L1_P3", "PNO_OL_L1_P4", _
                                      "PNO_OL_L1_P5", "PNO_OL_L1_P6", "PNO_OL_L1_P7", "PNO_OL_L1_P8", _
                                      "PNO_OL_L2_P1", "PNO_OL_L2_P2", "PNO_OL_L2_P3", "PNO_OL_L2_P4", _
                                      "PNO_OL_L2_P5", "PNO_OL_L2_P6", "PNO_OL_L2_P7", "PNO_OL_L2_P8"}
                ' Example: SettingData 535 is at index 9, giving "PNO_OL_L2_P2" here or
                ' "PNO_OHC_L2_P2" under control type 4.
                Result = TGT_PAR_NAME_OL_L2(Array.IndexOf(TAG_Number, SettingData))
                ' Result holds the parameter name only briefly: the name becomes a parameter
                ' number, then a D-register position, and the text returned is that position plus
                ' one.
                Host.PAR_GetParameterNoByName(Result, iPNO, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                Host.PAR_DRegNo(iPNO, iDREG_POS, iDBIT_POS, SystemData.PARA_VER)
                Result = (iDREG_POS + 1).ToString
            ElseIf (strCTL_MODE = 4) Then
                'ユーザ設定パラメータ名を設定して呼び出す
                TGT_PAR_NAME_OHC_L2 = {"PNO_OL_L1_P1", "PNO_OL_L1_P2", "PNO_OL_L1_P3", "PNO_OL_L1_P4", _
                                       "PNO_OL_L1_P5", "PNO_OL_L1_P6", "PNO_OL_L1_P7", "PNO_OL_L1_P8", _
                                       "PNO_OHC_L2_P1", "PNO_OHC_L2_P2", "PNO_OHC_L2_P3", "PNO_OHC_L2_P4", _
                                       "PNO_OHC_L2_P5", "PNO_OHC_L2_P6", "PNO_OHC_L2_P7", "PNO_OHC_L2_P8"}
                Result = TGT_PAR_NAME_OHC_L2(Array.IndexOf(TAG_Number, SettingData))
                Host.PAR_GetParameterNoByName(Result, iPNO, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                Host.PAR_DRegNo(iPNO, iDREG_POS, iDBIT_POS, SystemData.PARA_VER)
                Result = (iDREG_POS + 1).ToString
            End If
        Else
            Host.PAR_GetParameter("PNO_CTL_TYPE_L1", strCTL_MODE, SystemData.PARA_VER, IL5A_Host.DLLType.None)

            If strCTL_MODE = 4 Then
                'ユーザ設定パラメータ名を設定して呼び出す
                TGT_PAR_NAME_OHC_L1 = {"PNO_OHC_L1_P1", "PNO_OHC_L1_P2", "PNO_OHC_L1_P3", "PNO_OHC_L1_P4", _
                                       "PNO_OHC_L1_P5", "PNO_OHC_L1_P6", "PNO_OHC_L1_P7", "PNO_OHC_L1_P8"}
                ' The index is (SettingData - 310) / 25 truncated: 385 gives 3, so
                ' "PNO_OHC_L1_P4". Only 310 to 485 give an index inside the eight names.
                Result = TGT_PAR_NAME_OHC_L1(CInt(Fix((SettingData - 310) / 25)))
                Host.PAR_GetParameterNoByName(Result, iPNO, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                Host.PAR_DRegNo(iPNO, iDREG_POS, iDBIT_POS, SystemData.PARA_VER)
                Result = (iDREG_POS + 1).ToString
            ElseIf (strCTL_MODE = 0 Or strCTL_MODE = 5 Or strCTL_MODE = 6 Or strCTL_MODE = 7) Then
                'ユーザ設定パラメータ名を設定して呼び出す
                TGT_PAR_NAME_OL_L1 = {"PNO_OL_L1_P1", "PNO_OL_L1_P2", "PNO_OL_L1_P3", "PNO_OL_L1_P4", _
                                      "PNO_OL_L1_P5", "PNO_OL_L1_P6", "PNO_OL_L1_P7", "PNO_OL_L1_P8"}
                ' Control types 0, 5, 6 and 7 use the PNO_OL_L1 names with the same index rule;
                ' type 4 uses the PNO_OHC_L1 names.
                Result = TGT_PAR_NAME_OL_L1(CInt(Fix((SettingData - 310) / 25)))
                Host.PAR_GetParameterNoByName(Result, iPNO, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                Host.PAR_DRegNo(iPNO, iDREG_POS, iDBIT_POS, SystemData.PARA_VER)
                Result = (iDREG_POS + 1).ToString
            End If
        End If

        Return Result

    End Function
    'Added 2014/10/06 -----------------------------------------------------------<<<< 
    Private Function Change_DRegister_Alarm_UP5(ByVal _OldData As MDIParent.OldData, _
                                                ByVal SettingData As Integer, _
                                                ByVal SystemData As IL5A_Host.L5A_DataSystem) As String

        Dim Result As String = String.Empty
        Dim iDREG_POS As Integer
        Dim iDBIT_POS As Integer

        Dim TAG_Number() As Integer
        Dim TAG_Number_2() As Integer
        Dim iALM_Mode As Integer

        iALM_Mode = 0

        Dim BottomName() As String
        Dim BottomName_2() As String
        Dim TGT_param As Integer

        ' TAG_Number holds 0 to 20, 25 to 31 and 67; TAG_Number_2 holds 41 to 60, 65, 66 and 68 to
        ' 71. The lists share no value, so the mode alone decides the line.
        TAG_Number = {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, _
                     13, 14, 15, 16, 17, 18, 19, 20, _
                     25, 26, 27, 28, 29, 30, 31, 67}
        TAG_Number_2 = {41, 42, 43, 44, 45, 46, 47, 48, 49, 50, 51, 52, 53, 54, 55, 56, 57, 58, 59, 60, 65, 66, 68, 69, 70, 71}
        TGT_param = 0

        iDREG_POS = 0
        iDBIT_POS = 0

        ' Registers four apart share one mode word: 915 and 919 both read lData(914), so the first
        ' AL and HY names of a line follow the same mode.
        Select Case SettingData
            Case 915, 919
                iALM_Mode = _OldData.lData(914)
            Case 916, 920
                iALM_Mode = _OldData.lData(915)
            Case 917, 921
                iALM_Mode = _OldData.lData(916)
            Case 918, 922
                iALM_Mode = _OldData.lData(917)
        End Select

        ' Example: SettingData 921 with lData(916) = 45 finds 45 in TAG_Number_2 and uses index 6,
        ' "PNO_HY3_L2". A mode in neither list returns an empty string.
        If Array.IndexOf(TAG_Number, iALM_Mode) > -1 Then
            BottomName = {"PNO_AL1_SEL_L1", "PNO_AL2_SEL_L1", "PNO_AL3_SEL_L1", "PNO_AL4_SEL_L1", _
                          "PNO_HY1_L1", "PNO_HY2_L1", "PNO_HY3_L1", "PNO_HY4_L1"}

            Host.PAR_GetParameterNoByName(BottomName(SettingData - 915), TGT_param, SystemData.PARA_VER, IL5A_Host.DLLType.None)
            Host.PAR_DRegNo(TGT_param, iDREG_POS, iDBIT_POS, SystemData.PARA_VER)
            ' Position plus one, the same form Change_DRegister_OUT_Limit_UP5 returns.
            Result = (iDREG_POS + 1).ToString

        ElseIf Array.IndexOf(TAG_Number_2, iALM_Mode) > -1 Then
            BottomName_2 = {"PNO_AL1_SEL_L2", "PNO_AL2_SEL_L2", "PNO_AL3_SEL_L2", "PNO_AL4_SEL_L2", _
                            "PNO_HY1_L2", "PNO_HY2_L2", "PNO_HY3_L2", "PNO_HY4_L2"}

            Host.PAR_GetParameterNoByName(BottomName_2(SettingData - 915), TGT_param, SystemData.PARA_VER, IL5A_Host.DLLType.None)
            Host.PAR_DRegNo(TGT_param, iDREG_POS, iDBIT_POS, SystemData.PARA_VER)
            Result = (iDREG_POS + 1).ToString

        End If


        Return Result
    End Function
#End Region
#End Region
    'UT5050 Add 2014/03/14<<<<<-------

End Module
