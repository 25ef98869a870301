' Converts individual legacy settings into new-format parameter text. Each function reads fixed
' indexes of the old integer array lData, sometimes also looks up the current new-format value
' through Host (PNO_CTL_TYPE_L1 or _L2, chosen by SystemData.CTLMD = 4), and returns a string. An
' empty string means "no value for this parameter", and failures are appended to the caller's
' convErrorList. Change_OUTLimit hands off to the OUTLimit_CheckNum helpers, and Change_Alarm
' picks a table entry and passes it through Check_Alarm_HANTEI to one of three rule functions.
Imports jp.co.welbetor.[is].UTAConv

Partial Public Module ConvertMethod

    'G.Define Change Functions

    ''' <summary>DIS特殊品を変換する</summary>
    ''' <param name="_OldData">旧データ</param>
    ''' <param name="CheckNum">変換するナンバー</param>        
    ''' <returns>dis</returns>
    ''' <remarks></remarks>
    Private Function Change_DIS_Special3(ByVal _OldData As MDIParent.OldData, _
                                         ByVal CheckNum As Integer) As String
        ' Picks one of five fixed eight-entry tables by the selector in lData(931) and returns the
        ' entry at CheckNum - 100, so CheckNum must lie in 100..107 or the array access throws; a
        ' selector outside 0..4 leaves the result empty.
        Dim dis As String = String.Empty
        Dim dat100toList0 As Integer()
        Dim dat101toList1 As Integer()
        Dim dat102toList2 As Integer()
        Dim dat103toList3 As Integer()
        Dim dist104toList4 As Integer()
        ' Each table is built only inside its own branch, so only the one selected is allocated;
        ' the local names are not in step with the selector values (selector 4 uses
        ' dat100toList0).
        If _OldData.lData(931) = 0 Then
            dist104toList4 = New Integer(7) {0, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             5046}
            ' Example: selector 0 with CheckNum 107 gives "5046", and any CheckNum from 100 to 106
            ' gives "0".
            dis = dist104toList4(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 1 Then
            dat103toList3 = New Integer(7) {0, _
                                            5025, _
                                            5026, _
                                            0, _
                                            0, _
                                            0, _
                                            0, _
                                            5046}
            dis = dat103toList3(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 2 Then
            dat102toList2 = New Integer(7) {1, _
                                            5025, _
                                            5027, _
                                            5026, _
                                            0, _
                                            0, _
                                            0, _
                                            5046}
            dis = dat102toList2(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 3 Then
            dat101toList1 = New Integer(7) {1, _
                                            5027, _
                                            5025, _
                                            5026, _
                                            0, _
                                            0, _
                                            0, _
                                            5046}
            dis = dat101toList1(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 4 Then
            dat100toList0 = New Integer(7) {1, _
                                            0, _
                                            0, _
                                            5025, _
                                            5026, _
                                            0, _
                                            0, _
                                            5046}
            dis = dat100toList0(CheckNum - 100).ToString
        End If
        Return dis
    End Function

    ''' <summary>DIS特殊品を変換する</summary>
    ''' <param name="_OldData">旧データ</param>
    ''' <param name="CheckNum">変換するナンバー</param>        
    ''' <returns>dis</returns>
    ''' <remarks></remarks>
    Private Function Change_DIS_Special4(ByVal _OldData As MDIParent.OldData, _
                                         ByVal CheckNum As Integer) As String
        ' Same selector and indexing scheme as Change_DIS_Special3, but with different table
        ' contents: the last entry is 0 in every table, and selectors 1 and 4 add further codes.
        ' For example, selector 1 with CheckNum 103 gives "5041".
        Dim dis As String = String.Empty
        Dim dat100toList0 As Integer()
        Dim dat101toList1 As Integer()
        Dim dat102toList2 As Integer()
        Dim dat103toList3 As Integer()
        Dim dist104toList4 As Integer()
        ' A selector outside 0..4 matches no branch, so the empty string is returned.
        If _OldData.lData(931) = 0 Then
            dist104toList4 = New Integer(7) {0, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             0, _
                                             0}
            dis = dist104toList4(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 1 Then
            dat103toList3 = New Integer(7) {0, _
                                            5025, _
                                            5026, _
                                            5041, _
                                            5042, _
                                            5043, _
                                            5044, _
                                            0}
            dis = dat103toList3(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 2 Then
            dat102toList2 = New Integer(7) {1, _
                                            5025, _
                                            5027, _
                                            5026, _
                                            0, _
                                            0, _
                                            0, _
                                            0}
            dis = dat102toList2(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 3 Then
            dat101toList1 = New Integer(7) {1, _
                                            5027, _
                                            5025, _
                                            5026, _
                                            0, _
                                            0, _
                                            0, _
                                            0}
            dis = dat101toList1(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 4 Then
            dat100toList0 = New Integer(7) {1, _
                                            5042, _
                                            5041, _
                                            5025, _
                                            5026, _
                                            0, _
                                            0, _
                                            0}
            dis = dat100toList0(CheckNum - 100).ToString
        End If
        Return dis
    End Function

    ''' <summary>ロック設定を変換する</summary>
    ''' <param name="_OldData">旧データ</param>
    ''' <param name="CheckNum">変換するナンバー</param>        
    ''' <returns>Lock</returns>
    ''' <remarks></remarks>
    Private Function Change_Lock(ByVal _OldData As MDIParent.OldData,
                                 ByVal CheckNum As Integer) As String
        ' Builds a lock value from one to three old lock registers, depending on CheckNum (80, 81
        ' or 82); any other CheckNum returns an empty string.
        Dim Lock As String = String.Empty
        ' VB's Or on Integers is bitwise, so the merged registers keep every set bit: 1029 = 2 and
        ' 1031 = 1 give "3". Both model checks are always evaluated because Or does not
        ' short-circuit.
        If CheckNum = 80 Then
            'LOKパラメータ
            If CheckUT420_Enhance(_OldData.lSystem) Or CheckUT450_Enhance(_OldData.lSystem) Then
                Lock = _OldData.lData(1031).ToString
            Else
                ' For models that are not the Enhance variants checked above, register 1029 is
                ' merged into 1031. Enhanced models use 1031 alone.
                Lock = (_OldData.lData(1029) Or _OldData.lData(1031)).ToString
            End If
        ElseIf CheckNum = 81 Then
            'IR420,IR450,ではこの行程はない
            If CheckUT420_Enhance(_OldData.lSystem) Or CheckUT450_Enhance(_OldData.lSystem) Then
                ' On the Enhance variants checked above, CheckNum 81 yields an empty string, so
                ' nothing is produced for this parameter.
                Return Lock
            Else
                Lock = (_OldData.lData(1030) Or _OldData.lData(1031)).ToString
            End If
        ElseIf CheckNum = 82 Then
            ' CheckNum 82 merges three registers for every model. For example, 4, 0 and 1 give
            ' "5".
            Lock = (_OldData.lData(1027) Or _OldData.lData(1029) Or _OldData.lData(1030)).ToString
        End If

        Return Lock
    End Function

    ''' <summary>ZON変換(UT55XEnhanceはSFCのためドット変換はできないため)</summary>
    ''' <param name="ParaInfo">変換情報</param>
    ''' <param name="Model">モデル</param>
    ''' <param name="_OldData">InputData</param>
    ''' <param name="convErrorList">エラーリスト</param>
    ''' <returns>変換後データ</returns>
    ''' <remarks></remarks>
    Private Function Change_ZON(ByVal ParaInfo As IL5A_PAR.ParameterInfomation, _
                                         ByVal Model As Integer, _
                                         ByVal _OldData As MDIParent.OldData, _
                                         ByRef convErrorList As List(Of ConvErrorInfo)) As String
        ' Only models for which CheckUT551_Enhance(Model) is true are range-checked. Any other
        ' model gets lData(928) copied as text, with no validation.
        If CheckUT551_Enhance(Model) Then
            ' On these models the accepted range is 0..2. A value of 3 is recorded as NoValue, and
            ' anything below 0 or above 3 as BeforeDataError. Both error entries suggest "0", and
            ' both return an empty string so that no value is written.
            If _OldData.lData(928) >= 0 And _OldData.lData(928) <= 3 Then
                If _OldData.lData(928) = 3 Then
                    convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, _OldData.lData(928).ToString, "0", ConvErrorType.NoValue))
                    Return String.Empty
                End If
            Else
                convErrorList.Add(New ConvErrorInfo(ParaInfo.paraKeyName, _OldData.lData(928).ToString, "0", ConvErrorType.BeforeDataError))
                Return String.Empty
            End If
        End If
        ' Reached for a checked model with 0..2, or for any value on other models; e.g. 2 gives
        ' "2".
        Return _OldData.lData(928).ToString
    End Function

    ''' <summary>アウトリミットを変換</summary>
    ''' <param name="SystemData">SystemData</param>
    ''' <param name="_OldData">旧バージョン</param>
    ''' <param name="CheckNum">CheckNumber</param>        
    ''' <returns>outlimt</returns>
    ''' <remarks></remarks>
    Private Function Change_OUTLimit(ByRef SystemData As IL5A_Host.L5A_DataSystem, _
                                     ByVal _oldData As MDIParent.OldData, _
                                     ByVal CheckNum As Integer) As String
        ' Resolves an output-limit parameter identified by CheckNum. The route depends on
        ' SystemData.CTLMD and on the current control-type parameter value read from Host. Any
        ' combination that no branch handles returns an empty string.
        Dim outlimt As String = String.Empty

        Dim Flag As Integer = 0
        ' A one-entry parameter table is filled by Host.Set_TS_PARAMETER_TABLEs. After the call,
        ' TlPar(0).Data is compared as text against "0", "4", "5", "6" and "7".
        Dim TlPar As IL5A_Host.TS_PARAMETER_TABLE() = New IL5A_Host.TS_PARAMETER_TABLE(0) {}
        TlPar(0).Initialize()
        If SystemData.CTLMD = 4 Then
            TlPar(0).KeyName = "PNO_CTL_TYPE_L2"
        Else
            TlPar(0).KeyName = "PNO_CTL_TYPE_L1"
        End If
        Host.Set_TS_PARAMETER_TABLEs(TlPar, SystemData.PARA_VER, True)
        ' With CTLMD 4 the L2 control type is consulted, and only types "0" and "4" produce
        ' values. With any other CTLMD the L1 type is consulted, and types "4", "0", "5", "6" and
        ' "7" are handled.
        If SystemData.CTLMD = 4 Then
            If TlPar(0).Data.Equals(0.ToString) Then
                ' OUTLimit_CheckNum1 covers 14100/14110. If it returns empty, OUTLimit_CheckNum2
                ' tries 14111..14118. The Select below can still overwrite the result for
                ' CheckNums those helpers ignore.
                outlimt = OUTLimit_CheckNum1(CheckNum, _oldData)
                If outlimt.Equals(String.Empty) Then
                    outlimt = OUTLimit_CheckNum2(CheckNum, _oldData)
                End If
                ' The entries for 14211..14218 read registers that are 25 apart, from lData(509)
                ' to lData(684), one per alarm set point.
                Select Case CheckNum
                    Case 14200 'SP
                        outlimt = OUTLimit_CheckNum14200(CheckNum, _oldData)
                    Case 14210 '本質安全防爆SP
                        If CheckUT520_Old(_oldData.lSystem) Or CheckUT550_Old(_oldData.lSystem) Then
                            Flag = 685
                        Else
                            ' The index steps by 25 for each value of lData(939). For example,
                            ' lData(939) = 2 gives Flag 535, so lData(534) is read. The Old
                            ' UT520/UT550 models instead use the fixed Flag 685, which reads
                            ' lData(684).
                            Flag = (_oldData.lData(939) - 1) * 25 + 510
                        End If
                        outlimt = _oldData.lData(Flag - 1).ToString
                    Case 14211 '上上限アラームSP
                        outlimt = _oldData.lData(509).ToString
                    Case 14212 '上限アラームSP
                        outlimt = _oldData.lData(534).ToString
                    Case 14213 '下限アラームSP
                        outlimt = _oldData.lData(559).ToString
                    Case 14214 '下下限アラームSP
                        outlimt = _oldData.lData(584).ToString
                    Case 14215 'PV1上上限アラームSP
                        outlimt = _oldData.lData(609).ToString
                    Case 14216 'PV1上限アラームSP
                        outlimt = _oldData.lData(634).ToString
                    Case 14217 'PV1下限アラームSP
                        outlimt = _oldData.lData(659).ToString
                    Case 14218 'PV1下下限アラームSP
                        outlimt = _oldData.lData(684).ToString
                End Select
            ElseIf TlPar(0).Data.Equals(4.ToString) Then
                ' Control type "4" under CTLMD 4 goes through the same helper chain, then adds
                ' only 14200 and 14220 on top.
                outlimt = OUTLimit_CheckNum1(CheckNum, _oldData)
                If outlimt.Equals(String.Empty) Then
                    outlimt = OUTLimit_CheckNum2(CheckNum, _oldData)
                End If
                Select Case CheckNum
                    Case 14200
                        outlimt = OUTLimit_CheckNum14200(CheckNum, _oldData)
                    Case 14220
                        If CheckUT520_Old(_oldData.lSystem) Or CheckUT550_Old(_oldData.lSystem) Or CheckUP550(_oldData.lSystem) Then
                            Flag = 685
                        Else
                            ' Same 25-step formula as 14210. Here CheckUP550 also selects the
                            ' fixed index 685.
                            Flag = (_oldData.lData(939) - 1) * 25 + 510
                        End If
                        outlimt = _oldData.lData(Flag - 1).ToString
                End Select
            End If
        ElseIf TlPar(0).Data.Equals(4.ToString) Then
            'RC500、HA400D
            Select Case CheckNum
                ' Under a non-4 CTLMD with L1 type "4", only 14100 and 14120 produce values; the
                ' generic helper chain is not used, so 14110 and 14111..14118 return empty. For
                ' 14120, only the two Old checks select the fixed Flag 485. Otherwise lData(939) =
                ' 1 gives Flag 310, so lData(309) is read.
                Case 14100
                    outlimt = OUTLimit_CheckNum14100(CheckNum, _oldData)
                Case 14120
                    If CheckUT520_Old(_oldData.lSystem) Or CheckUT550_Old(_oldData.lSystem) Then
                        Flag = 485
                    Else
                        Flag = (_oldData.lData(939) - 1) * 25 + 310
                    End If
                    outlimt = _oldData.lData(Flag - 1).ToString
            End Select
        ElseIf TlPar(0).Data.Equals(0.ToString) Or TlPar(0).Data.Equals(5.ToString) Or _
            TlPar(0).Data.Equals(6.ToString) Or TlPar(0).Data.Equals(7.ToString) Then

            ' Control types "0", "5", "6" and "7" use only the generic chain, so only 14100, 14110
            ' and 14111..14118 yield values.
            outlimt = OUTLimit_CheckNum1(CheckNum, _oldData)
            If outlimt.Equals(String.Empty) Then
                outlimt = OUTLimit_CheckNum2(CheckNum, _oldData)
            End If
        End If
        Return outlimt
    End Function

    ''' <summary>アウトリミットを変換(14100)</summary>
    ''' <param name="CheckNum">CheckNumber</param>
    ''' <param name="_oldData">旧バージョン</param>
    ''' <returns>getdata</returns>
    ''' <remarks></remarks>
    Private Function OUTLimit_CheckNum14100(ByVal CheckNum As Integer, _
                                            ByVal _oldData As MDIParent.OldData) As String
        ' Reads the limit at a position derived from lData(939) in 25-register steps, or at the
        ' fixed lData(483) for the Old UT520/UT550 and UP550 models.
        Dim getdata As String = String.Empty
        Dim Flag As Integer = 0
        If CheckUT520_Old(_oldData.lSystem) Or CheckUT550_Old(_oldData.lSystem) Or CheckUP550(_oldData.lSystem) Then
            Flag = 484
        Else
            ' Example: lData(939) = 1 gives Flag 309, so lData(308) is read; lData(939) = 3 gives
            ' 359, so lData(358) is read.
            Flag = (_oldData.lData(939) - 1) * 25 + 309
        End If
        getdata = _oldData.lData(Flag - 1).ToString

        Return getdata
    End Function

    ''' <summary>アウトリミットを変換(14110)</summary>
    ''' <param name="CheckNum">CheckNumber</param>
    ''' <param name="_oldData">旧バージョン</param>
    ''' <returns>getdata</returns>
    ''' <remarks></remarks>

    Private Function OUTLimit_CheckNum14110(ByVal CheckNum As Integer,
                                            ByVal _oldData As MDIParent.OldData) As String
        ' Same scheme as OUTLimit_CheckNum14100, but shifted by one register: the fixed case reads
        ' lData(484), and the formula uses base 310.
        Dim getdata As String = String.Empty
        Dim Flag As Integer = 0
        If CheckUT520_Old(_oldData.lSystem) Or CheckUT550_Old(_oldData.lSystem) Or CheckUP550(_oldData.lSystem) Then
            Flag = 485
        Else
            ' Example: lData(939) = 3 gives (3 - 1) * 25 + 310 = 360, so lData(359) is read.
            Flag = (_oldData.lData(939) - 1) * 25 + 310
        End If
        getdata = _oldData.lData(Flag - 1).ToString


        Return getdata
    End Function

    ''' <summary>アウトリミットを変換(14200)</summary>
    ''' <param name="CheckNum">CheckNumber</param>
    ''' <param name="_oldData">旧バージョン</param>
    ''' <returns>getdata</returns>
    ''' <remarks></remarks>
    Private Function OUTLimit_CheckNum14200(ByVal CheckNum As Integer, _
                                            ByVal _oldData As MDIParent.OldData) As String
        ' Same scheme with base 509. The fixed case reads lData(684), which is also the 14218
        ' register in Change_OUTLimit.
        Dim getdata As String = String.Empty
        Dim Flag As Integer = 0
        If CheckUT520_Old(_oldData.lSystem) Or CheckUT550_Old(_oldData.lSystem) Or CheckUP550(_oldData.lSystem) Then
            Flag = 684
        Else
            ' Example: lData(939) = 1 gives Flag 509, so lData(508) is read.
            Flag = (_oldData.lData(939) - 1) * 25 + 509
        End If
        getdata = _oldData.lData(Flag - 1).ToString

        Return getdata
    End Function

    ''' <summary>アウトリミットを変換</summary>
    ''' <param name="CheckNum">CheckNumber</param>
    ''' <param name="_oldData">旧バージョン</param>
    ''' <returns>getdata</returns>
    ''' <remarks></remarks>
    Public Function OUTLimit_CheckNum1(ByVal CheckNum As Integer, _
                                       ByVal _oldData As MDIParent.OldData) As String
        ' Dispatches 14100 and 14110 to their helpers. Every other CheckNum returns empty, which
        ' callers treat as "try OUTLimit_CheckNum2".
        Dim getdata As String = String.Empty
        Dim Flag As Integer = 0
        Select Case CheckNum
            Case 14100
                getdata = OUTLimit_CheckNum14100(CheckNum, _oldData)
            Case 14110
                getdata = OUTLimit_CheckNum14110(CheckNum, _oldData)
        End Select
        Return getdata
    End Function

    ''' <summary>アウトリミットを変換</summary>
    ''' <param name="CheckNum">CheckNumber</param>
    ''' <param name="_oldData">旧バージョン</param>
    ''' <returns>getdata</returns>
    ''' <remarks></remarks>
    Public Function OUTLimit_CheckNum2(ByVal CheckNum As Integer, _
                                       ByVal _oldData As MDIParent.OldData) As String
        ' Maps 14111..14118 to registers 309 + 25 * (last digit - 1). For example, 14113 reads
        ' lData(359) and 14118 reads lData(484). Other CheckNums return empty.
        Dim getdata As String = String.Empty
        Select Case CheckNum
            Case 14111
                getdata = _oldData.lData(309).ToString
            Case 14112
                getdata = _oldData.lData(334).ToString
            Case 14113
                getdata = _oldData.lData(359).ToString
            Case 14114
                getdata = _oldData.lData(384).ToString
            Case 14115
                getdata = _oldData.lData(409).ToString
            Case 14116
                getdata = _oldData.lData(434).ToString
            Case 14117
                getdata = _oldData.lData(459).ToString
            Case 14118
                getdata = _oldData.lData(484).ToString
        End Select

        Return getdata
    End Function

    ''' <summary>
    ''' ユーザーパラメータを変換する
    ''' </summary>
    ''' <param name="SystemData">システムデータ</param>
    ''' <param name="_oldData">旧データ（InputData)</param>
    ''' <param name="convErrorList">エラーデータ</param>
    ''' <param name="CheckNum">val</param>
    ''' <returns>uparam</returns>
    ''' <remarks></remarks>
    Private Function Change_UserParameter(ByRef SystemData As IL5A_Host.L5A_DataSystem, _
                                          ByVal _oldData As MDIParent.OldData, _
                                          ByRef convErrorList As List(Of ConvErrorInfo), _
                                          ByVal CheckNum As Integer) As String
        ' Converts two PV-related user parameters, 180 and 181. A value is produced only for the
        ' listed model families when SystemData.CTLMD has the mode the parameter needs; every
        ' other case returns empty without logging an error.
        Dim uparam As String = String.Empty
        Dim Tlpar As IL5A_Host.TS_PARAMETER_TABLE() = New IL5A_Host.TS_PARAMETER_TABLE(0) {}
        Tlpar(0).Initialize()
        ' The table entry is initialized up front, but its key is set and looked up only on the
        ' error path. The current new value can then be reported beside the rejected old one.
        If CheckNum = 180 Then
            'PVC1パラメータ
            If CheckUT520_Enhance(_oldData.lSystem) _
                Or CheckUT520_Old(_oldData.lSystem) _
                Or CheckUT551_Enhance(_oldData.lSystem) _
                Or CheckUT550_Enhance(_oldData.lSystem) _
                Or CheckUT550_Old(_oldData.lSystem) _
                Or CheckUP550(_oldData.lSystem) _
                Or CheckUP550_Enhance(_oldData.lSystem) Then
                ' Parameter 180 applies only when CTLMD is 7. Old values 0..2 pass through
                ' unchanged, and 3 is renumbered to 4.
                If SystemData.CTLMD = 7 Then
                    If _oldData.lData(700) = 0 Or _oldData.lData(700) = 1 Or _oldData.lData(700) = 2 Then
                        uparam = _oldData.lData(700).ToString()
                    ElseIf _oldData.lData(700) = 3 Then
                        uparam = 4.ToString()
                    Else
                        ' Any old value outside 0..3 is rejected. The current PNO_PV_CAL_L1 value
                        ' is fetched and logged as BeforeDataError, and an empty result is
                        ' returned.
                        Tlpar(0).KeyName = "PNO_PV_CAL_L1"
                        Host.Set_TS_PARAMETER_TABLEs(Tlpar, SystemData.PARA_VER, True)
                        convErrorList.Add(New ConvErrorInfo("PNO_PV_CAL_L1", _
                                                            _oldData.lData(700).ToString, _
                                                            Tlpar(0).Data, _
                                                            ConvErrorType.BeforeDataError))
                    End If
                End If
            End If
        ElseIf CheckNum = 181 Then
            'PVS1パラメータ
            If CheckUT520_Enhance(_oldData.lSystem) _
                Or CheckUT520_Old(_oldData.lSystem) _
                Or CheckUT551_Enhance(_oldData.lSystem) _
                Or CheckUT550_Enhance(_oldData.lSystem) _
                Or CheckUT550_Old(_oldData.lSystem) _
                Or CheckUP550(_oldData.lSystem) _
                Or CheckUP550_Enhance(_oldData.lSystem) Then
                ' Parameter 181 applies only when CTLMD is 6. Old values 0..3 are copied as they
                ' are.
                If SystemData.CTLMD = 6 Then
                    If _oldData.lData(702) = 0 Or _oldData.lData(702) = 1 Or _oldData.lData(702) = 2 Or _oldData.lData(702) = 3 Then
                        uparam = _oldData.lData(702).ToString()
                    Else
                        ' An out-of-range lData(702) is logged against the current PNO_PV_SEL_L1
                        ' value, and nothing is returned for the parameter.
                        Tlpar(0).KeyName = "PNO_PV_SEL_L1"
                        Host.Set_TS_PARAMETER_TABLEs(Tlpar, SystemData.PARA_VER, True)
                        convErrorList.Add(New ConvErrorInfo("PNO_PV_SEL_L1", _
                                                                _oldData.lData(702).ToString, _
                                                                Tlpar(0).Data, _
                                                                ConvErrorType.BeforeDataError))
                    End If
                End If
            End If
        End If
        Return uparam
    End Function

    ''' <summary>アラーム系変換</summary>
    ''' <param name="ParaInfo">変換前のパラメータ情報</param>
    ''' <param name="SystemData">L5A_DataSystem</param>
    ''' <param name="_OldData">使用する旧データ</param>
    ''' <param name="ChangeValue">変換用インデックス</param>
    ''' <param name="convErrorList">変換時に発生したエラー情報リスト</param>
    ''' <returns>alarm</returns>
    ''' <remarks></remarks>
    Private Function Change_Alarm(
                            ByVal ParaInfo As IL5A_PAR.ParameterInfomation, _
                                  ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                  ByVal _OldData As MDIParent.OldData, _
                                  ByVal ChangeValue As Integer, _
                                  ByRef convErrorList As List(Of ConvErrorInfo) _
                                  ) As String
        ' Chooses the alarm table by lData(922): 0..2 use Alarm_Type1, and every other value,
        ' including negatives, uses Alarm_Type2. The matching entry's rule is then applied through
        ' Check_Alarm_HANTEI.
        Dim alarm As String = String.Empty
        If _OldData.lData(922) = 0 Or _OldData.lData(922) = 1 Or _OldData.lData(922) = 2 Then
            ' FindIndex returns the first entry for which AlarmTypeMatch.MatchesType1 accepts this
            ' ChangeValue, or -1. With -1 nothing is converted and the result stays empty.
            Dim IND As Integer = Module_Alarm_Type.Alarm_Type1.FindIndex(AddressOf New AlarmTypeMatch() With {.ChangeValue = ChangeValue}.MatchesType1)
            If IND <> -1 Then
                ' The entry stores register numbers in _DregNo and _Non_Hantei; subtracting 1
                ' turns them into lData indexes. The value from _DregNo is what gets converted,
                ' and the one from _Non_Hantei is used only by the non rule.
                alarm = Check_Alarm_HANTEI(ChangeValue, _
                                     SystemData, _
                                     _OldData.lData(Module_Alarm_Type.Alarm_Type1(IND)._DregNo - 1), _
                                     _OldData.lData(Module_Alarm_Type.Alarm_Type1(IND)._Non_Hantei - 1), _
                                     Module_Alarm_Type.Alarm_Type1(IND)._ChangeType, _
                                     _OldData.lSystem, _
                                     ParaInfo, _
                                     convErrorList)
            End If
        Else
            ' Same lookup against Alarm_Type2 with MatchesType2, for the other lData(922) values.
            Dim IND As Integer = Module_Alarm_Type.Alarm_Type2.FindIndex(AddressOf New AlarmTypeMatch() With {.ChangeValue = ChangeValue}.MatchesType2)
            If IND <> -1 Then
                alarm = Check_Alarm_HANTEI(ChangeValue, _
                                     SystemData, _
                                     _OldData.lData(Module_Alarm_Type.Alarm_Type2(IND)._DregNo - 1), _
                                     _OldData.lData(Module_Alarm_Type.Alarm_Type2(IND)._Non_Hantei - 1), _
                                     Module_Alarm_Type.Alarm_Type2(IND)._ChangeType, _
                                     _OldData.lSystem, _
                                     ParaInfo, _
                                     convErrorList)
            End If
        End If
        Return alarm
    End Function

    ''' <summary>アラーム系変換時の条件判定</summary>
    ''' <param name="ChangeValue">旧Dregナンバー</param>
    ''' <param name="SystemData">L5A_DataSystem</param>
    ''' <param name="Value">値</param>
    ''' <param name="Value2">バイナリ値(新Dreg参照想定)</param>
    ''' <param name="Hantei">設定種類</param>
    ''' <param name="lSystem">対象の旧システム</param>
    ''' <param name="ParaInfo">変換前のパラメータ情報</param>
    ''' <param name="convErrorList">変換時に発生したエラー情報リスト</param>
    ''' <returns>alarm</returns>
    ''' <remarks></remarks>
    Private Function Check_Alarm_HANTEI(ByVal ChangeValue As Integer, _
                                     ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                     ByVal Value As Integer, _
                                     ByVal Value2 As Integer, _
                                     ByVal Hantei As Alarm_Type.HANTEITYPE, _
                                     ByVal lSystem As Integer, _
                                     ByVal ParaInfo As IL5A_PAR.ParameterInfomation, _
                                     ByRef convErrorList As List(Of ConvErrorInfo) _
                                     ) As String
        ' Routes by the entry's rule type. KEIHOU may consult Host and log errors, while TAIKI and
        ' REIJI are pure table lookups on Value. An unrecognised rule type returns empty.
        Dim alarm As String = String.Empty
        Select Case Hantei
            Case Alarm_Type.HANTEITYPE.Type_KEIHOU
                alarm = Check_Alarm_Hantei_KEIHOU(ChangeValue, SystemData, Value, lSystem, ParaInfo, convErrorList)
            Case Alarm_Type.HANTEITYPE.Type_TAIKI
                alarm = Check_Alarm_Hantei_TAIKI(Value)
            Case Alarm_Type.HANTEITYPE.Type_REIJI
                alarm = Check_Alarm_Hantei_REIJI(Value)
            Case Alarm_Type.HANTEITYPE.non
                ' Under the non rule, Value is copied as text unless one of the exclusions below
                ' clears flg.
                Dim flg As Boolean = True
                Dim val As Control_Type = Get_Control_Type(lSystem)
                Dim _PnoData As String = String.Empty
                ' The HiHi exclusion applies only to the Normal, Normal_LPS24V and KanetuReikyaku
                ' control types. Other types skip the parameter lookup.
                If val = Control_Type.Normal Or val = Control_Type.Normal_LPS24V Or val = Control_Type.KanetuReikyaku Then '均等(正)
                    Dim PnoName As String = "PNO_CTL_TYPE_L1"
                    If SystemData.CTLMD = 4 Then
                        PnoName = "PNO_CTL_TYPE_L2"
                    End If
                    ' Reads the current L1 or L2 control type (L2 when CTLMD is 4) into _PnoData,
                    ' and trims it before comparing with "4".
                    Host.PAR_GetParameter(PnoName, _PnoData, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                    If Trim(_PnoData).Equals("4") Then 'HiHi型
                        ' When the paired value is 30 or 31, CTLMD 4 drops the value only for
                        ' ChangeValue in the listed group. Any other CTLMD drops it for every
                        ' ChangeValue.
                        If Value2 = 30 Or Value2 = 31 Then '備考欄あり
                            If SystemData.CTLMD = 4 Then
                                Dim Group As Integer() = New Integer(7) {961, 962, 963, 964, 981, 982, 983, 984}
                                If Group.Contains(ChangeValue) Then '除外
                                    flg = False
                                End If
                            Else
                                flg = False '除外
                            End If
                        End If
                    End If
                End If
                ' Independent of control type, a paired value of 21..25 suppresses the result. For
                ' example, Value2 = 23 gives empty even when the HiHi check passed.
                If 21 <= Value2 And Value2 <= 25 Then
                    flg = False
                End If
                ' When flg survives, the raw Value is returned. For example, Value 7 gives "7".
                If flg Then
                    alarm = Value.ToString
                End If
        End Select
        Return alarm
    End Function

    ''' <summary>アラーム系変換時の条件判定(警報種類)</summary>
    ''' <param name="ChangeValue">旧Dregナンバー</param>
    ''' <param name="SystemData">L5A_DataSystem</param>
    ''' <param name="Value">値</param>
    ''' <param name="lSystem">対象の旧システム</param>
    ''' <param name="Parainfo">変換前のパラメータ情報</param>
    ''' <param name="convErrorList">変換時に発生したエラー情報リスト</param>
    ''' <returns>alarm</returns>
    ''' <remarks></remarks>
    Private Function Check_Alarm_Hantei_KEIHOU(ByVal ChangeValue As Integer, _
                                            ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                            ByVal Value As Integer, _
                                            ByVal lSystem As Integer, _
                                            ByVal Parainfo As IL5A_PAR.ParameterInfomation, _
                                            ByRef convErrorList As List(Of ConvErrorInfo) _
                                            ) As String
        ' Maps an old alarm code (Value, 0..48) to a new code through the dat table. Entries of -1
        ' mean "no equivalent", and 99 marks codes 30 and 31, which need model- and
        ' parameter-dependent handling.
        Dim alarm As String = String.Empty
        Dim del() As Integer
        ' Indexed directly by Value. For example, Value 3 gives "5", Value 9 gives "1" and Value
        ' 33 gives "11". Values 21..25, 32 and 39..42 are -1.
        Dim dat() As Integer = New Integer(48) {0, _
                                                1, _
                                                2, _
                                                5, _
                                                6, _
                                                5, _
                                                6, _
                                                7, _
                                                8, _
                                                1, _
                                                2, _
                                                1, _
                                                2, _
                                                5, _
                                                6, _
                                                5, _
                                                6, _
                                                7, _
                                                8, _
                                                1, _
                                                2, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                30, _
                                                31, _
                                                3, _
                                                4, _
                                                99, _
                                                99, _
                                                -1, _
                                                11, _
                                                12, _
                                                11, _
                                                12, _
                                                13, _
                                                14, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                11, _
                                                12, _
                                                11, _
                                                12, _
                                                13, _
                                                14}
        ' ChangeValue registers that are treated specially for codes 30 and 31; their handling
        ' depends on whether L1 or L2 is in effect.
        Dim ExcData() As Integer = New Integer(3) {931, _
                                                    934, _
                                                    937, _
                                                    940}
        ' A Value outside 0..48 returns empty without logging anything.
        If Value >= 0 And Value <= dat.Count - 1 Then
            If dat(Value) >= 0 Then
                ' Only Values 30 and 31 hold 99. Every branch below therefore distinguishes just
                ' those two, giving either 27/28 or 15/16.
                If dat(Value) = 99 Then
                    Dim ctlType As Integer = Get_Control_Type(lSystem)
                    Dim TlPar As IL5A_Host.TS_PARAMETER_TABLE() = New IL5A_Host.TS_PARAMETER_TABLE(0) {}
                    TlPar(0).Initialize()
                    ' Key choice mirrors Change_OUTLimit. Because the key is set here from CTLMD,
                    ' the KeyName test below is really a test for CTLMD not being 4.
                    If SystemData.CTLMD = 4 Then
                        TlPar(0).KeyName = "PNO_CTL_TYPE_L2"
                    Else
                        TlPar(0).KeyName = "PNO_CTL_TYPE_L1"
                    End If
                    Host.Set_TS_PARAMETER_TABLEs(TlPar, SystemData.PARA_VER, True)
                    If TlPar(0).KeyName = "PNO_CTL_TYPE_L1" Then '単機器
                        ' In the L1 case, ChangeValues listed in ExcData get no result and no
                        ' error. All others are converted.
                        If Not (ChangeValue = ExcData(0) Or ChangeValue = ExcData(1) Or ChangeValue = ExcData(2) Or ChangeValue = ExcData(3)) Then
                            ' Control types ItiHirei and IhiHirei_LPS24V use 27/28. Other types
                            ' use 15/16, unless the control-type parameter reads "4".
                            If ctlType = Control_Type.ItiHirei Or ctlType = Control_Type.IhiHirei_LPS24V Then '位置速度I-P変調
                                If Value = 30 Then
                                    alarm = 27.ToString 'UCAILO
                                Else
                                    alarm = 28.ToString 'LCAILO
                                End If
                            Else '均等(正)IHI型時エラー()
                                ' With control type "4", codes 30 and 31 cannot be expressed, so a
                                ' NoValue error is recorded and the result stays empty.
                                If TlPar(0).Data.Equals(4.ToString) Then
                                    convErrorList.Add(New ConvErrorInfo(Parainfo.paraKeyName, Value.ToString, Parainfo.ParaData, ConvErrorType.NoValue))
                                Else
                                    If Value = 30 Then
                                        alarm = 15.ToString 'UCAILO
                                    Else
                                        alarm = 16.ToString 'LCAILO
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' In the L2 case the rule is reversed: only ExcData members go through the
                        ' control-type checks, and all other ChangeValues go straight to 15/16.
                        If ExcData.Contains(ChangeValue) Then '特殊
                            If ctlType = Control_Type.ItiHirei Or ctlType = Control_Type.IhiHirei_LPS24V Then '位置速度I-P変調
                                If Value = 30 Then
                                    alarm = 27.ToString 'UCAILO
                                Else
                                    alarm = 28.ToString 'LCAILO
                                End If
                            Else '均等(正)IHI型時エラー()
                                If TlPar(0).Data.Equals(4.ToString) Then
                                    convErrorList.Add(New ConvErrorInfo(Parainfo.paraKeyName, Value.ToString, Parainfo.ParaData, ConvErrorType.NoValue))
                                Else
                                    If Value = 30 Then
                                        alarm = 15.ToString 'UCAILO
                                    Else
                                        alarm = 16.ToString 'LCAILO
                                    End If
                                End If
                            End If
                        Else
                            ' Example: CTLMD 4, ChangeValue 950 and Value 31 give "16".
                            If Value = 30 Then
                                alarm = 15.ToString 'UCAILO
                            Else
                                alarm = 16.ToString 'LCAILO
                            End If
                        End If
                    End If
                Else
                    ' A plain table entry; for example, Value 46 gives "13".
                    alarm = dat(Value).ToString
                End If
            Else
                ' Only codes 21..25 log NoValue when unmapped. The other -1 codes (32 and 39..42)
                ' are dropped silently.
                If 21 <= Value And Value <= 25 Then
                    convErrorList.Add(New ConvErrorInfo(Parainfo.paraKeyName, Value.ToString, Parainfo.ParaData, ConvErrorType.NoValue))
                End If
            End If
        End If
        Return alarm
    End Function

    ''' <summary>アラーム系変換時の条件判定(動作許可)</summary>
    ''' <param name="Value">値</param>
    ''' <returns>alarm</returns>
    ''' <remarks></remarks>
    Private Function Check_Alarm_Hantei_TAIKI(ByVal Value As Integer) As String
        ' Collapses an old alarm code to "0" or "1" by range. Codes that no Case covers, such as
        ' 32, 39..42, negatives and anything above 48, also return empty.
        Dim alarm As String = String.Empty
        ' 0 and 21..31 are deliberately left unconverted and return empty. For example, 5 gives
        ' "0" and 45 gives "1".
        Select Case Value
            Case 0, _
                 21 To 31
                '値は変換しない
            Case 1 To 10, _
                 33 To 38

                alarm = 0.ToString
            Case 11 To 20, _
                 43 To 48
                alarm = 1.ToString
        End Select
        Return alarm
    End Function

    ''' <summary>アラーム系変換時の条件判定(出力反転)</summary>
    ''' <param name="Value">値</param>
    ''' <returns>alarm</returns>
    ''' <remarks></remarks>
    Private Function Check_Alarm_Hantei_REIJI(ByVal Value As Integer) As String
        ' Looks up a 0/1 value for old alarm codes 0..48. Entries of -1 and out-of-range codes
        ' return empty.
        Dim alarm As String = String.Empty
        ' Example: Value 5 gives "1" and Value 3 gives "0". Values 0, 21..25, 32 and 39..42 are
        ' -1.
        Dim dat() As Integer = New Integer(48) {-1, _
                                                0, _
                                                0, _
                                                0, _
                                                0, _
                                                1, _
                                                1, _
                                                0, _
                                                0, _
                                                1, _
                                                1, _
                                                0, _
                                                0, _
                                                0, _
                                                0, _
                                                1, _
                                                1, _
                                                0, _
                                                0, _
                                                1, _
                                                1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                0, _
                                                0, _
                                                0, _
                                                0, _
                                                0, _
                                                0, _
                                                -1, _
                                                0, _
                                                0, _
                                                1, _
                                                1, _
                                                0, _
                                                0, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                -1, _
                                                0, _
                                                0, _
                                                1, _
                                                1, _
                                                0, _
                                                0}
        ' The range guard keeps dat(Value) from throwing for negative or oversized codes.
        If Value >= 0 And Value <= dat.Count - 1 Then
            If dat(Value) >= 0 Then
                alarm = dat(Value).ToString
            End If
        End If
        Return alarm
    End Function

    ''' <summary>アラーム系変換時の条件判定</summary>
    ''' <param name="_OldData">旧データ</param>
    ''' <param name="CheckNum">旧Dregナンバー</param>
    ''' <param name="SystemData">LS5A_DataSystem</param>
    ''' <returns>alarm</returns>
    ''' <remarks></remarks>
    Private Function Change_Alarm_Value(ByVal _OldData As MDIParent.OldData, _
                                        ByVal CheckNum As Integer, _
                                        ByVal SystemData As IL5A_Host.L5A_DataSystem) As String
        ' The digits of CheckNum choose the register. For example, CheckNum 12135 gives tani =
        ' Fix(3.5) - 1 = 2 (tens digit minus 1), and ext = Fix(1.35) - 1 = 0 (hundreds digit minus
        ' 1). The last digit selects the set, in steps of ext_ctm.
        Dim tani As Integer = CInt(Fix(CheckNum / 10 Mod 10)) - 1
        Dim ext As Integer = CInt(Fix(CheckNum / 100 Mod 10)) - 1
        Dim ext_ctm As Integer = 25
        Dim alarm As String = String.Empty
        ' And binds tighter than Or, so each pair forms one range. This group covers 121x1..121x8
        ' for tens digits 1..4, giving tani 0..3 and ext 0.
        If CheckNum >= 12111 And CheckNum <= 12118 Or _
            CheckNum >= 12121 And CheckNum <= 12128 Or _
            CheckNum >= 12131 And CheckNum <= 12138 Or _
            CheckNum >= 12141 And CheckNum <= 12148 Then
            ' keinum picks the condition register 914..917, D picks the single register 230..233
            ' used by the IR models, and Alm is the base 301..304 for the 25-step offset.
            Dim keinum As Integer = 914 + tani
            Dim D As Integer = 230 + tani
            Dim Alm As Integer = 301 + tani
            Dim IR_FLAG As Boolean
            ' For the enhanced UT420 and UT450 models, the value comes from lData(D), whatever the
            ' last digit of CheckNum.
            If CheckUT420_Enhance(_OldData.lSystem) Or CheckUT450_Enhance(_OldData.lSystem) Then
                IR_FLAG = True
            Else
                IR_FLAG = False
            End If

            ' GetAlarmConditionA is tested before GetAlarmConditionB. If neither accepts the code
            ' in lData(keinum), the result is empty.
            If GetAlarmConditionA(_OldData.lData(keinum)) Then
                ' ext = 1 is passed as a Boolean; it is False for every CheckNum in this group.
                ' When check_alarmcondition2_3 returns True, the parameter is skipped with an
                ' empty result.
                If check_alarmcondition2_3(_OldData, keinum, SystemData, ext = 1 _
                                           ) Then
                    '1.32.05_同一アラーム/同一警報について20121225_START
                    Return String.Empty
                Else
                    '1.32.05_同一アラーム/同一警報について20121225_END

                    If IR_FLAG Then
                        '配列の特性上Alarm_Typeの記述ミスに対するAlarm_SpやAlarm_Sp2での値の設定がなるべく行われないように同一で設定してしまう配列を通過させる
                        alarm = _OldData.lData(D).ToString
                    Else
                        ' Example: CheckNum 12135 gives Alm 303, so lData(303 + 25 * 4) =
                        ' lData(403) is read.
                        alarm = _OldData.lData(Alm + ext_ctm * (CheckNum Mod 10 - 1)).ToString
                    End If
                End If
            ElseIf GetAlarmConditionB(_OldData.lData(keinum)) Then
                ' Under condition B the same register is read, but its sign is flipped. For
                ' example, a stored 20 becomes "-20".
                If IR_FLAG Then
                    alarm = (_OldData.lData(D) * -1).ToString
                Else
                    alarm = (_OldData.lData(Alm + ext_ctm * (CheckNum Mod 10 - 1)) * -1).ToString
                End If
            End If
        ElseIf CheckNum >= 12211 And CheckNum <= 12218 Or _
               CheckNum >= 12221 And CheckNum <= 12228 Or _
               CheckNum >= 12231 And CheckNum <= 12238 Or _
               CheckNum >= 12241 And CheckNum <= 12248 Or _
               CheckNum >= 12151 And CheckNum <= 12158 Or _
               CheckNum >= 12161 And CheckNum <= 12168 Or _
               CheckNum >= 12171 And CheckNum <= 12178 Or _
               CheckNum >= 12181 And CheckNum <= 12188 Then
            ' This group accepts 122x1..122x8 for tens 1..4 and 121x1..121x8 for tens 5..8. It is
            ' gated by lData(922): the 122xx numbers need 0..2 and the 1215x..1218x numbers need
            ' 3..5; otherwise the result is empty.
            Dim Dreg As Integer = 922
            If Fix(CheckNum / 100 Mod 10) = 2 Then
                If Not (_OldData.lData(Dreg) = 0 Or _OldData.lData(Dreg) = 1 Or _OldData.lData(Dreg) = 2) Then
                    Return String.Empty
                End If
            Else
                If Not (_OldData.lData(Dreg) = 3 Or _OldData.lData(Dreg) = 4 Or _OldData.lData(Dreg) = 5) Then
                    Return String.Empty
                End If
            End If

            ' Folds both tens ranges onto 1..4. For example, tens 6 gives tani 5, then 6 Mod 4 =
            ' 2. Tens 4 or 8 gives 0, which becomes 4.
            tani = (tani + 1) Mod 4
            If tani = 0 Then
                tani = 4
            End If
            ' keinum becomes 954..957 and D becomes 501..504. For example, CheckNum 12162 uses
            ' keinum 955 and reads lData(502 + 25) = lData(527).
            Dim keinum As Integer = 954 + tani - 1
            Dim D As Integer = 501 + tani - 1


            ' Here ext = 1 is True for the 122xx numbers and False for 1215x..1218x. As in the
            ' first group, a True from check_alarmcondition2_3 yields empty.
            If GetAlarmConditionA(_OldData.lData(keinum)) Then
                If check_alarmcondition2_3(_OldData, keinum, SystemData, ext = 1 _
                                           ) Then
                    '1.32.05_同一アラーム/同一警報について20121225_START
                    Return String.Empty
                Else
                    '1.32.05_同一アラーム/同一警報について20121225_END
                    alarm = _OldData.lData(D + ext_ctm * (CheckNum Mod 10 - 1)).ToString
                End If
            ElseIf GetAlarmConditionB(_OldData.lData(keinum)) Then
                ' Condition B returns the negated register value, just as in the first group.
                alarm = (_OldData.lData(D + ext_ctm * (CheckNum Mod 10 - 1)) * -1).ToString
            End If
        End If
        ' A CheckNum in neither group, such as 12119 or 12250, returns the empty string.
        Return alarm
    End Function
End Module
