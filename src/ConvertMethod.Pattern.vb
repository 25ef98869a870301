' Converts pattern settings from an older project into the current pattern data, in three passes:
' base parameters pushed to the host, start and weight values from the conversion table, and
' per-segment rows built from the old pattern file. Parameter values are looked up by key through
' GetConvData_PTN and written with SetParaDataByKeyName. Segment conversion runs in stages.
' CutSegEventCol fills the segment fields and gathers the raw event on/off times. CutSegEventRow
' moves times that overrun a segment into later segments. SetNeptSegEvent then writes the results.
' The PT2G and SEGT flags must already be in BaseParameter, because they decide which keys are
' written.
Imports System.Text

Partial Public Module ConvertMethod

    Public Function SetConvertBase_PTN(ByVal L5AWorkData As L5AData, _
                                     ByVal _OldData As MDIParent.OldData, _
                                     ByRef convErrorList As List(Of ConvErrorInfo_PTN), _
                                     ByVal ConvTable As List(Of ConverterInfo_PTN)) As Boolean

        ' The version string is passed to every write, so all base values go to the host under the
        ' same parameter version.
        Dim dllVer As String = L5AWorkData.SystemData.PARA_VER
        Dim segTimeModeName() As String = {"PNO_PROG_SEGT"}
        Dim sp_pvdr_rh_rlName() As String = {"PNO_PV_DP_L1", "PNO_PV_RH_L1", "PNO_PV_RL_L1"}
        Dim sp2PidName() As String = {"PNO_PRG_PTN2_TRA"}
        Dim sp_pvdr_rh_rlL2Name() As String = {"PNO_PV_DP_L2", "PNO_PV_RH_L2", "PNO_PV_RL_L2"}
        Dim zoneName() As String = {"PNO_ZON_L1"}
        Dim progTimeUnitName() As String = {"PNO_PROG_TMU"}
        Dim pt2gTranName As Integer = 0

        ' SEGT is written first and the PT2G flag is read before the L2 group, so the level-2 keys
        ' are only written when that flag converted to 1.
        WriteConvData_PTN(segTimeModeName, _OldData, ConvTable, dllVer)
        WriteConvData_PTN(sp_pvdr_rh_rlName, _OldData, ConvTable, dllVer)

        ' pt2gTranName starts at 0 and stays 0 when the lookup fails or the value is not a number,
        ' so in those cases the L2 group is skipped.
        Write_PRG_PTN2_TRA(sp2PidName, _OldData, ConvTable, pt2gTranName, dllVer)
        If pt2gTranName = 1 Then
            WriteConvData_PTN(sp_pvdr_rh_rlL2Name, _OldData, ConvTable, dllVer)
        End If

        WriteConvData_PTN(zoneName, _OldData, ConvTable, dllVer)
        WriteConvData_PTN(progTimeUnitName, _OldData, ConvTable, dllVer)

        ' The results of the individual writes are not checked, so this returns True even when a
        ' lookup inside failed.
        Return True
    End Function

#Region "共通"

    ''' <summary>
    ''' データ変換を行うパラメータの詳細をImportTableより取得し、変換テーブルに書き込む
    ''' </summary>
    ''' <param name="paraNameList">取得したいパラメータのキー（ImportTableの１列目）</param>
    ''' <param name="_OldData">データを取込を行うプロジェクト情報（From側）</param>
    ''' <returns>正常終了（true） / 異常終了（false） </returns>
    Private Function Write_PRG_PTN2_TRA(ByVal paraNameList() As String, ByVal _OldData As MDIParent.OldData, ByVal ConvTable As List(Of ConverterInfo_PTN), ByRef ptn2_tra_Data As Integer, Optional ByVal dllVer As String = "") As Boolean
        ' Each converted entry is sent to the host. The first entry is also parsed into
        ' ptn2_tra_Data so the caller can branch on it.
        Dim cnvData() As IL5A_Host.TS_PARAMETER_TABLE = Nothing
        Dim i As Integer

        ' The conversion returns Nothing on failure. In that case nothing reaches the host and the
        ' ByRef output keeps the caller's value.
        cnvData = GetConvData_PTN(paraNameList, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

        If IsNothing(cnvData) Then
            Return False
        End If

        For i = 0 To cnvData.Length - 1
            Host.PAR_SetParameter(cnvData(i).No, cnvData(i).Data, dllVer)
        Next

        ' TryParse sets the output to 0 when the text is not an integer, which the caller then
        ' treats as "not 1".
        Integer.TryParse(cnvData(0).Data, ptn2_tra_Data)

        Return True
    End Function

#End Region

#Region "ベースパターン"

    Public Function SetConvertStartData_PTN(ByRef ptnData As IL5A_STP.PatternData, _
                                        ByVal _patternEnhanceFile As GreenPattern.typeEnhancePatternFile, _
                                        ByVal _OldData As MDIParent.OldData, _
                                        ByVal ConvTable As List(Of ConverterInfo_PTN), _
                                        ByVal dllVer As String) As Boolean
        ' The pattern name is rebuilt from ten consecutive lData entries starting at index 31.
        ' Each entry gives two characters, so the name is at most 20 characters long.
        Dim patNameByte() As Byte
        Dim convData() As IL5A_Host.TS_PARAMETER_TABLE
        Dim sbPatName As New System.Text.StringBuilder
        Dim nameList() As String

        Dim patNameStr As String
        For i As Integer = 0 To 9
            ' BitConverter gives the bytes in machine order. Only the first two bytes are used,
            ' and they are taken as characters 1 then 0, so each pair comes out swapped. Any
            ' higher bytes are dropped.
            patNameByte = BitConverter.GetBytes(_patternEnhanceFile.lData(31 + i))
            patNameStr = Encoding.ASCII.GetString(patNameByte)

            If patNameStr.Length >= 2 Then
                sbPatName.Append(patNameStr.Chars(1))
                sbPatName.Append(patNameStr.Chars(0))
            End If
        Next
        ' TrimEnd removes only trailing whitespace. Padding inside the name, or control characters
        ' such as NUL, are kept.
        ptnData.PTN_PNAME = sbPatName.ToString.TrimEnd()


        '[ SSP1 ] ---------------------------
        ReDim nameList(0)
        nameList(0) = "PNO_PTN_SSP1"
        convData = GetConvData_PTN(nameList, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

        If IsNothing(convData) Then
            Return False
        End If
        ' The value is written into PROG_STAT by key. If that key is missing from paramInfo, the
        ' write is silently skipped.
        SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, "PNO_PTN_SSP1", convData(0).Data)

        '[ SSP2 ] ---------------------------
        'PT2G ON の場合
        If IsPT2G_On(ptnData.BaseParameter) Then
            ' SSP2 is only converted when PT2G is on in BaseParameter. Otherwise the existing
            ' value is left untouched.
            ReDim nameList(0)
            nameList(0) = "PNO_PTN_SSP2"
            convData = GetConvData_PTN(nameList, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

            If IsNothing(convData) Then
                Return False
            End If
            SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, "PNO_PTN_SSP2", convData(0).Data)
        End If

        '[ ST'C ] ---------------------------
        ReDim nameList(0)
        nameList(0) = "PNO_PTN_STC"
        convData = GetConvData_PTN(nameList, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

        If IsNothing(convData) Then
            Return False
        End If
        SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, "PNO_PTN_STC", convData(0).Data)

        '[ WEIGHT PARAMETER ] ---------------------------
        If Not change_WeightPara_PTN(ptnData, _OldData, ConvTable, dllVer) Then
            Return False
        End If

        '[ RCY / RST / REDO ] ---------------------------
        ReDim nameList(2)
        nameList(0) = "PNO_PTN_RCY"
        nameList(1) = "PNO_PTN_RST"
        nameList(2) = "PNO_PTN_RED"
        ' The three keys go in one lookup. Each result carries its own KeyName, so the loop writes
        ' them without depending on their order.
        convData = GetConvData_PTN(nameList, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

        If IsNothing(convData) Then
            Return False
        End If

        For i As Integer = 0 To convData.Length - 1
            SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, convData(i).KeyName, convData(i).Data)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Runs five weight groups. Each group's key list has a switch, two value keys and a fourth
    ''' key, taken from GetWeightParaName_PTN in that order.
    ''' </summary>
    Private Function change_WeightPara_PTN(ByRef ptnData As IL5A_STP.PatternData, _
                                           ByVal _OldData As MDIParent.OldData, _
                                           ByVal ConvTable As List(Of ConverterInfo_PTN), _
                                           ByVal dllVer As String) As Boolean
        Dim weightParaName()() As String = GetWeightParaName_PTN()
        Dim convData() As IL5A_Host.TS_PARAMETER_TABLE
        Dim i As Integer

        For i = 0 To 4
            ' convData(0) is the converted value for the switch key, and convData(3) is used
            ' further down, so each lookup must return at least four entries.
            convData = GetConvData_PTN(weightParaName(i), _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

            If IsNothing(convData) Then
                Return False
            End If

            ' A converted "-1" means the group is off. Example: "-1" sets WZS1 to "0" and leaves
            ' WZP1 and WZM1 at their values with the decimal point removed. A value such as "2.5"
            ' sets WZS1 to "1" and copies "2.5" into both WZP1 and WZM1.
            If "-1".Equals(Trim(convData(0).Data)) Then
                SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, weightParaName(i)(0), "0")
                DeleteDecimalPoint(ptnData.PROG_STAT.paramInfo, weightParaName(i)(1))
                DeleteDecimalPoint(ptnData.PROG_STAT.paramInfo, weightParaName(i)(2))
            Else
                SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, weightParaName(i)(0), "1")
                SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, weightParaName(i)(1), convData(0).Data)
                SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, weightParaName(i)(2), convData(0).Data)
            End If

            ' The fourth key is written whether or not the group is off.
            SetParaDataByKeyName(ptnData.PROG_STAT.paramInfo, weightParaName(i)(3), convData(3).Data)
        Next

        Return True
    End Function

    ''' <summary>
    ''' Finds the entry by key and rescales it in place. A missing key does nothing.
    ''' </summary>
    Public Sub DeleteDecimalPoint(ByRef paraList As IL5A_PAR.ParameterInfomation(), ByVal keyName As String)
        Dim paraIndex As Integer = GetParaIndexByName(paraList, keyName)

        If paraIndex = -1 Then
            Exit Sub
        End If
        ' The array element is passed ByRef, so the rescaled text is stored back into paraList.
        DeleteDecimalPoint(paraList(paraIndex))
    End Sub

    ''' <summary>
    ''' Turns dotted decimal text into a whole number scaled by ParaDecimalPoint. Example: "12.5"
    ''' with ParaDecimalPoint 1 becomes 125. Only F32 parameters whose text contains a dot are
    ''' changed.
    ''' </summary>
    Public Sub DeleteDecimalPoint(ByRef paraInfo As IL5A_PAR.ParameterInfomation)
        Dim decimalCharactor As String = "."
        Dim paraData As Double

        If paraInfo.ParaType <> IL5A_Host.TE_PARA_TYPE.type_F32 Then
            Exit Sub
        End If

        If 0 = InStr(paraInfo.ParaData, decimalCharactor) Then
            Exit Sub
        End If

        ' Host does the conversion from period-decimal text to a number. The ToString further down
        ' uses the current culture.
        paraData = Host.ExPeriodNumberToGlobalNumber(paraInfo.ParaData)

        ' The multiplication is not rounded, so any leftover fraction is kept in the written text.
        paraData = paraData * Math.Pow(10, paraInfo.ParaDecimalPoint)

        paraInfo.ParaData = paraData.ToString
    End Sub

    ''' <summary>
    ''' Returns five groups of four keys, in the order change_WeightPara_PTN depends on: switch, two
    ''' value keys, then the fourth key.
    ''' </summary>
    Private Function GetWeightParaName_PTN() As String()()
        Dim paraArray(4)() As String

        paraArray(0) = New String() {"PNO_PTN_WZS1", _
                                     "PNO_PTN_WZP1", _
                                     "PNO_PTN_WZM1", _
                                     "PNO_PTN_WT1"}

        paraArray(1) = New String() {"PNO_PTN_WZS2", _
                                     "PNO_PTN_WZP2", _
                                     "PNO_PTN_WZM2", _
                                     "PNO_PTN_WT2"}

        paraArray(2) = New String() {"PNO_PTN_WZS3", _
                                     "PNO_PTN_WZP3", _
                                     "PNO_PTN_WZM3", _
                                     "PNO_PTN_WT3"}

        paraArray(3) = New String() {"PNO_PTN_WZS4", _
                                     "PNO_PTN_WZP4", _
                                     "PNO_PTN_WZM4", _
                                     "PNO_PTN_WT4"}

        paraArray(4) = New String() {"PNO_PTN_WZS5", _
                                     "PNO_PTN_WZP5", _
                                     "PNO_PTN_WZM5", _
                                     "PNO_PTN_WT5"}
        Return paraArray
    End Function

    ''' <summary>
    ''' Returns eight rows, each a type key then a value key. SetSegEventCol indexes a row as event
    ''' number minus 21, so it covers events 21 to 28.
    ''' </summary>
    Private Function GetPVEventParaName_PTN() As String()()
        Dim paraArray(7)() As String

        paraArray(0) = New String() {"PNO_SEG_PTY1", _
                                     "PNO_SEG_PEV1"}

        paraArray(1) = New String() {"PNO_SEG_PTY2", _
                                     "PNO_SEG_PEV2"}

        paraArray(2) = New String() {"PNO_SEG_PTY3", _
                                     "PNO_SEG_PEV3"}

        paraArray(3) = New String() {"PNO_SEG_PTY4", _
                                     "PNO_SEG_PEV4"}

        paraArray(4) = New String() {"PNO_SEG_PTY5", _
                                     "PNO_SEG_PEV5"}

        paraArray(5) = New String() {"PNO_SEG_PTY6", _
                                     "PNO_SEG_PEV6"}

        paraArray(6) = New String() {"PNO_SEG_PTY7", _
                                     "PNO_SEG_PEV7"}

        paraArray(7) = New String() {"PNO_SEG_PTY8", _
                                     "PNO_SEG_PEV8"}

        Return paraArray
    End Function

    ''' <summary>
    ''' Returns sixteen rows: on-time key, off-time key, then start-state key. SetNeptSegEvent uses
    ''' one row per event, so SegTimeEventList.EventMaxCount must not exceed 16.
    ''' </summary>
    Private Function GetSegEventParaName_PTN() As String()()
        Dim paraArray(15)() As String

        paraArray(0) = New String() {"PNO_SEG_TON1", _
                                     "PNO_SEG_TOF1", _
                                     "PNO_SEG_TSC1"}

        paraArray(1) = New String() {"PNO_SEG_TON2", _
                                     "PNO_SEG_TOF2", _
                                     "PNO_SEG_TSC2"}

        paraArray(2) = New String() {"PNO_SEG_TON3", _
                                     "PNO_SEG_TOF3", _
                                     "PNO_SEG_TSC3"}

        paraArray(3) = New String() {"PNO_SEG_TON4", _
                                     "PNO_SEG_TOF4", _
                                     "PNO_SEG_TSC4"}

        paraArray(4) = New String() {"PNO_SEG_TON5", _
                                     "PNO_SEG_TOF5", _
                                     "PNO_SEG_TSC5"}

        paraArray(5) = New String() {"PNO_SEG_TON6", _
                                     "PNO_SEG_TOF6", _
                                     "PNO_SEG_TSC6"}

        paraArray(6) = New String() {"PNO_SEG_TON7", _
                                     "PNO_SEG_TOF7", _
                                     "PNO_SEG_TSC7"}

        paraArray(7) = New String() {"PNO_SEG_TON8", _
                                     "PNO_SEG_TOF8", _
                                     "PNO_SEG_TSC8"}

        paraArray(8) = New String() {"PNO_SEG_TON9", _
                                     "PNO_SEG_TOF9", _
                                     "PNO_SEG_TSC9"}

        paraArray(9) = New String() {"PNO_SEG_TON10", _
                                     "PNO_SEG_TOF10", _
                                     "PNO_SEG_TSC10"}

        paraArray(10) = New String() {"PNO_SEG_TON11", _
                                     "PNO_SEG_TOF11", _
                                     "PNO_SEG_TSC11"}

        paraArray(11) = New String() {"PNO_SEG_TON12", _
                                     "PNO_SEG_TOF12", _
                                     "PNO_SEG_TSC12"}

        paraArray(12) = New String() {"PNO_SEG_TON13", _
                                     "PNO_SEG_TOF13", _
                                     "PNO_SEG_TSC13"}

        paraArray(13) = New String() {"PNO_SEG_TON14", _
                                     "PNO_SEG_TOF14", _
                                     "PNO_SEG_TSC14"}

        paraArray(14) = New String() {"PNO_SEG_TON15", _
                                     "PNO_SEG_TOF15", _
                                     "PNO_SEG_TSC15"}

        paraArray(15) = New String() {"PNO_SEG_TON16", _
                                     "PNO_SEG_TOF16", _
                                     "PNO_SEG_TSC16"}

        Return paraArray
    End Function

    ''' <summary>
    ''' PT2G counts as on only when the stored text, after trimming, is exactly "1".
    ''' </summary>
    Private Function IsPT2G_On(basePara As IL5A_STP.BaseParameter) As Boolean
        Return CompareBaseParaValue(basePara, "PNO_PRG_PTN2_TRA", "1")
    End Function

    ''' <summary>
    ''' SEGT "1" makes GetSegTime work out each segment time from the rate instead of reading it
    ''' directly.
    ''' </summary>
    Private Function IsSEGT_TMRT(basePara As IL5A_STP.BaseParameter) As Boolean
        Return CompareBaseParaValue(basePara, "PNO_PROG_SEGT", "1")
    End Function

    Private Function CompareBaseParaValue(ByVal basePara As IL5A_STP.BaseParameter, _
                                          ByVal keyName As String, _
                                          ByVal compValue As String) As Boolean
        ' The BaseParameter indexer can return Nothing for an unknown key, and that case reads as
        ' False rather than failing.
        Dim paraInfo As IL5A_PAR.ParameterInfomation = basePara(keyName)
        If IsNothing(paraInfo) Then
            Return False
        End If

        If compValue.Equals(Trim(paraInfo.ParaData)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes Data to the first entry with a matching key. It returns False without an error when
    ''' there is none, and most callers ignore that result.
    ''' </summary>
    Private Function SetParaDataByKeyName(ByRef paramInfo() As IL5A_PAR.ParameterInfomation, _
                                          ByVal keyName As String, _
                                          ByVal Data As String) As Boolean
        Dim paraIndex As Integer = GetParaIndexByName(paramInfo, keyName)

        If -1 < paraIndex Then
            paramInfo(paraIndex).ParaData = Data
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetParaIndexByName(ByVal paraList() As IL5A_PAR.ParameterInfomation, ByVal keyName As String) As Integer
        ' Keys are compared with "=". The first match wins, and -1 means there was no match.
        Return Array.FindIndex(Of IL5A_PAR.ParameterInfomation)(paraList, Function(x) x.paraKeyName = keyName)
    End Function

    ''' <summary>
    ''' The stages must run in this order. The row stage reads PNO_SEG_TIME, which the column stage
    ''' writes, and the final stage needs the redistributed times.
    ''' </summary>
    Public Function SetConvertSegData_PTN(ByRef ptnData As IL5A_STP.PatternData, _
                                          ByVal oldPtnData As GreenPattern.typeEnhancePatternFile, _
                                          ByVal _OldData As MDIParent.OldData, _
                                          ByVal ConvTable As List(Of ConverterInfo_PTN), _
                                          ByVal dllVer As String) As Boolean
        Dim segTimeEventList() As SegTimeEventList
        Dim neptSegEventList() As SegTimeEventList

        '[ TIME / EVENT 列の切り出し ]
        segTimeEventList = CutSegEventCol(ptnData, oldPtnData, _OldData, ConvTable, dllVer)
        If IsNothing(segTimeEventList) Then
            Return False
        End If

        '[ TIME / EVENT 行の切り出し ]
        neptSegEventList = CutSegEventRow(ptnData, segTimeEventList)
        If IsNothing(neptSegEventList) Then
            Return False
        End If

        '[ 切り出したTIME / EVENTの設定 ]
        SetNeptSegEvent(ptnData, neptSegEventList)

        Return True

    End Function

    ''' <summary>
    ''' Allocates segCount segments, each initialised with New. A segCount of 0 gives an empty
    ''' array.
    ''' </summary>
    Public Function CreateSegData(ByVal segCount As Integer) As IL5A_STP.DataSEG()
        Dim segData(segCount - 1) As IL5A_STP.DataSEG

        For i As Integer = 0 To segCount - 1
            segData(i) = New IL5A_STP.DataSEG()
        Next

        Return segData
    End Function

    ''' <summary>
    ''' Processes segments 0 to lMaxSeg-1 of the old file into the segments with the same index, so
    ''' lMaxSeg must not exceed PROG_SEG.Length. Result entries past lMaxSeg stay in their
    ''' initialised state.
    ''' </summary>
    Private Function CutSegEventCol(ByRef ptnData As IL5A_STP.PatternData, _
                                    ByVal oldPtnData As GreenPattern.typeEnhancePatternFile, _
                                    ByVal _OldData As MDIParent.OldData, _
                                    ByVal ConvTable As List(Of ConverterInfo_PTN), _
                                    ByVal dllVer As String) As SegTimeEventList()
        Dim segTime As Integer = 0
        ' One event list per target segment. These lists collect the raw on/off times from the old
        ' events, which CutSegEventRow then redistributes.
        Dim retData(ptnData.PROG_SEG.Length - 1) As SegTimeEventList
        Dim eventCount As Integer
        Dim convEventNo As Integer

        'initialize
        For i As Integer = 0 To ptnData.PROG_SEG.Length - 1
            retData(i).Initialize()
        Next

        '1, 2 列目の処理
        For i As Integer = 0 To oldPtnData.lMaxSeg - 1
            Call SetParaDataByKeyName(ptnData.PROG_SEG(i).paramInfo, "PNO_SEG_TSP", oldPtnData.uPattern(i).lTSP(0).ToString)

            If IsPT2G_On(ptnData.BaseParameter) Then
                Call SetParaDataByKeyName(ptnData.PROG_SEG(i).paramInfo, "PNO_SEG_TSP2", oldPtnData.uPattern(i).lTSP(1).ToString)
            End If

            ' GetSegTime returns -1 only when the SSP1 lookup fails. That aborts the whole
            ' conversion with Nothing.
            segTime = GetSegTime(ptnData, oldPtnData, _OldData, i, ConvTable, dllVer)
            If segTime = -1 Then
                Return Nothing
            End If

            SetParaDataByKeyName(ptnData.PROG_SEG(i).paramInfo, "PNO_SEG_TIME", segTime.ToString)


            ' TMRT is written after GetSegTime on purpose: CalcSegTime may rewrite lTMRT through
            ' ReCalcTMRT, and the adjusted rate is the one that must be stored.
            SetParaDataByKeyName(ptnData.PROG_SEG(i).paramInfo, "PNO_SEG_TMRT", oldPtnData.uPattern(i).lTMRT.ToString)

            '[ DP の場合、ドット付加 ]
            SetTMRT_DP(ptnData, i)

            SetParaDataByKeyName(ptnData.PROG_SEG(i).paramInfo, "PNO_SEG_P_PID", oldPtnData.uPattern(i).lPIDno.ToString)
            ' The stored JC is the old JC minus an offset. Example: 25 becomes 20, 150 becomes 80,
            ' and 10 stays 10.
            convEventNo = GetJCSub(oldPtnData.uPattern(i).lJC)

            SetParaDataByKeyName(ptnData.PROG_SEG(i).paramInfo, "PNO_SEG_JC", (oldPtnData.uPattern(i).lJC - convEventNo).ToString)

            ' This fills the PV event keys of the current segment and records the time events into
            ' retData(i) for the row stage.
            SetSegEventCol(ptnData.PROG_SEG(i), retData(i), oldPtnData.uPattern(i))

            '次の segに pv のみ設定する場合の処理
            If i < (oldPtnData.lMaxSeg - 1) Then
                ' The PV type and value are copied forward into the next segment, so it inherits
                ' them unless its own old events overwrite them on the next pass. The last segment
                ' is skipped.
                SetEventPvToNextSeg(ptnData, i, 8)
            End If
        Next

        Return retData
    End Function


    Public Function GetSegTime(ptnData As IL5A_STP.PatternData, _
                               oldPtnData As GreenPattern.typeEnhancePatternFile, _
                               _OldData As MDIParent.OldData, _
                               segNo As Integer, _
                               ConvTable As List(Of ConverterInfo_PTN), _
                               dllVer As String) As Integer
        Dim cnvData As IL5A_PAR.ParameterInfomation = Nothing
        Dim segTime As Integer

        ' With SEGT on, the time comes from the setpoint change and the rate. Otherwise the old
        ' lTime is used as is.
        If IsSEGT_TMRT(ptnData.BaseParameter) Then
            segTime = CalcSegTime(oldPtnData, _OldData, segNo, ConvTable, dllVer)
        Else
            segTime = oldPtnData.uPattern(segNo).lTime
        End If

        Return segTime
    End Function

    ''' <summary>
    ''' Works out the segment time from the distance from the start value to this segment's target,
    ''' divided by lTMRT, times 60, rounded half up. Example: start 100, target 400, lTMRT 5 gives
    ''' 300 / 5 * 60 = 3600.
    ''' </summary>
    Private Function CalcSegTime(ByVal oldPtnData As GreenPattern.typeEnhancePatternFile, _
                                 ByVal _OldData As MDIParent.OldData, _
                                 ByVal segNo As Integer, _
                                 ConvTable As List(Of ConverterInfo_PTN), _
                                 dllVer As String) As Integer
        Dim ret As Double
        Dim startSP As Double

        ' Segment 0 starts from the converted SSP1. Every later segment starts from the previous
        ' segment's target.
        If segNo = 0 Then
            Dim convData As IL5A_Host.TS_PARAMETER_TABLE() = Nothing
            Dim paraNames(0) As String

            paraNames(0) = "PNO_PTN_SSP1"

            convData = GetConvData_PTN(paraNames, _OldData, ConvTable, dllVer, IL5A_Host.DLLType.None)

            If IsNothing(convData) Then
                Return -1
            End If
            ' Double.Parse throws when the converted SSP1 is not numeric. Only a failed lookup
            ' gives -1.
            startSP = Double.Parse(convData(0).Data)
        Else
            startSP = oldPtnData.uPattern(segNo - 1).lTSP(0)
        End If

        ' When start equals target, the segment does not move, and lTMRT is taken directly as the
        ' time.
        If startSP = oldPtnData.uPattern(segNo).lTSP(0) Then
            ret = oldPtnData.uPattern(segNo).lTMRT
        Else
            ret = Math.Abs((startSP - oldPtnData.uPattern(segNo).lTSP(0))) / oldPtnData.uPattern(segNo).lTMRT

            ' A zero lTMRT with a non-zero distance gives infinity. That is caught by the cap
            ' below and set to 5999.
            ret = Math.Floor(ret * 60 + 0.5)
        End If

        ' Times are capped at 5999. The rate is then recalculated so the segment still reaches its
        ' target within the capped time.
        If ret > 5999 Then
            ret = 5999
            ReCalcTMRT(oldPtnData.uPattern(segNo), startSP, 5999)
        End If

        Return CInt(ret)
    End Function

    Private Sub ReCalcTMRT(ByRef oldSegData As GreenPattern.typeSegment, _
                           ByVal start As Double, _
                           ByVal segTime As Integer)
        Dim ret As Double = 0

        ' Example: start 0, target 2000, lTMRT 10 gives 12000 and is capped to 5999. The new
        ' rate is 2000 * 60 / 5999, rounded to 20. Like CalcSegTime this uses the absolute
        ' difference, so a falling segment also gets a positive rate.
        ret = Math.Abs(oldSegData.lTSP(0) - start) * 60 / segTime

        ret = Math.Floor(ret + 0.5)

        oldSegData.lTMRT = CInt(ret)
    End Sub

    ''' <summary>
    ''' Returns the offset to subtract from an old JC value: 0 for 20 and below, 5 for 21 to 100, 70
    ''' for 101 and above.
    ''' </summary>
    Private Function GetJCSub(ByVal oldSegJC As Integer) As Integer
        Dim segJC As Integer = 0

        '0 <  m_uPtn.lPtn[i].lJC
        '       m_uPtn.lPtn[i].lJC <= 20     : m_uPtn.AUTOStPara.lPtnJC[i] = m_uPtn.lPtn[i].lJC
        '20  <  m_uPtn.lPtn[i].lJC <= 100    : m_uPtn.AUTOStPara.lPtnJC[i] = m_uPtn.lPtn[i].lJC - 5
        'if (m_uPtn.lPtn[i].lJC > 100)          : m_uPtn.AUTOStPara.lPtnJC[i] = m_uPtn.lPtn[i].lJC - 70

        If 101 <= oldSegJC Then
            segJC = 70
        ElseIf 21 <= oldSegJC Then
            segJC = 5
        Else
            segJC = 0
        End If

        Return segJC
    End Function

    ''' <summary>
    ''' Old events numbered 1 to 20 become time events. Numbers 21 and above become PV event rows 0
    ''' and up. A number 0 marks an empty slot and is skipped.
    ''' </summary>
    Private Sub SetSegEventCol(ByRef segData As IL5A_STP.DataSEG, _
                               ByRef eventList As SegTimeEventList, _
                               ByVal oldSegData As GreenPattern.typeSegment)
        Dim convEventNo As Integer
        Dim paraNames()() As String = GetPVEventParaName_PTN()

        For i As Integer = 0 To oldSegData.uEvent.Length - 1
            If 0 = oldSegData.uEvent(i).lNo Then
                Continue For
            End If

            If 21 > oldSegData.uEvent(i).lNo Then
                ' The on time comes from lA and the off time from lB, stored in row lNo - 1. A
                ' value of -1 means that edge is not set.
                SetGreenEventTime(eventList, oldSegData.uEvent(i))
            ElseIf 21 <= oldSegData.uEvent(i).lNo Then
                convEventNo = oldSegData.uEvent(i).lNo - 21
                ' The old PV type is mapped to the new numbering, and lB is written as the event
                ' value.
                Dim ConvEventType As Integer = GetConvPvType(oldSegData.uEvent(i).lA)

                'データ設定
                SetParaDataByKeyName(segData.paramInfo, paraNames(convEventNo)(0), ConvEventType.ToString)
                SetParaDataByKeyName(segData.paramInfo, paraNames(convEventNo)(1), oldSegData.uEvent(i).lB.ToString)
            End If
        Next

    End Sub

    Private Sub SetGreenEventTime(ByRef eventList As SegTimeEventList, _
                                  ByVal greenEventTime As GreenPattern.typePatternEvent)

        If greenEventTime.lA <> -1 Then
            eventList.TimeEvent(greenEventTime.lNo - 1).SegTime(SegTimeEvent.SegTimeType.OnTime) = greenEventTime.lA
        End If

        If greenEventTime.lB <> -1 Then
            eventList.TimeEvent(greenEventTime.lNo - 1).SegTime(SegTimeEvent.SegTimeType.OffTime) = greenEventTime.lB
        End If
    End Sub

    ''' <summary>
    ''' Maps an old PV type to a new one by adding a fixed delta per type. Example: 3 becomes 5, 5
    ''' becomes 105, 9 becomes 101, 28 becomes 3, and any type not listed drops by 15, so 20 becomes
    ''' 5.
    ''' </summary>
    Private Function GetConvPvType(ByVal pvType As Integer) As Integer
        Dim convType As Integer
        Dim Delta As Integer = 0

        'Greenソースより抜粋
        Select Case pvType
            Case 0, 1, 2, 7, 8
                Delta = 0
            Case 3, 4
                Delta = 2
            Case 5, 6
                Delta = 100
            Case 9, 10
                Delta = 92
            Case 28, 29
                Delta = -25
            Case Else
                Delta = -15
        End Select

        convType = pvType + Delta

        Return convType
    End Function

    ''' <summary>
    ''' Copies the PV type and value keys for pvCount rows from segNo to segNo+1. The range check
    ''' stops a copy past the last segment.
    ''' </summary>
    Private Sub SetEventPvToNextSeg(ByRef ptnData As IL5A_STP.PatternData, _
                                    ByVal segNo As Integer, _
                                    ByVal pvCount As Integer)
        Dim paraName2()() As String

        paraName2 = GetPVEventParaName_PTN()

        If (segNo + 1) >= ptnData.PROG_SEG.Length Then
            Exit Sub
        End If

        For i As Integer = 0 To pvCount - 1
            Call copyParaData_PTN(ptnData.PROG_SEG(segNo).paramInfo, ptnData.PROG_SEG(segNo + 1).paramInfo, paraName2(i)(0))
            Call copyParaData_PTN(ptnData.PROG_SEG(segNo).paramInfo, ptnData.PROG_SEG(segNo + 1).paramInfo, paraName2(i)(1))
        Next

    End Sub

    ''' <summary>
    ''' Copies by key name, so the two arrays do not need the same layout. If either side lacks the
    ''' key, nothing is copied.
    ''' </summary>
    Private Function copyParaData_PTN(ByVal baseParaInfo() As IL5A_PAR.ParameterInfomation, ByVal copyParaInfo() As IL5A_PAR.ParameterInfomation, ByVal keyName As String) As Boolean
        Dim baseParaIndex As Integer = GetParaIndexByName(baseParaInfo, keyName)
        Dim copyParaIndex As Integer = GetParaIndexByName(copyParaInfo, keyName)

        If baseParaIndex = -1 Or copyParaIndex = -1 Then
            Return False
        End If

        copyParaInfo(copyParaIndex).ParaData = baseParaInfo(baseParaIndex).ParaData
        Return True
    End Function

    ''' <summary>
    ''' Works on each edge type and event row separately, walking the segments in order. When a time
    ''' exceeds a segment's PNO_SEG_TIME, that segment's time is subtracted and the remainder
    ''' carries into the next segment.
    ''' </summary>
    Private Function CutSegEventRow(ByRef ptnData As IL5A_STP.PatternData, _
                                    ByVal baseSegList() As SegTimeEventList) As SegTimeEventList()
        '[ TMR/CLNETが跨る場合、規定以上は(Segment Time-TMR/CLNET)に値を設定する]
        Dim is_Over As Boolean = True
        Dim current_Time As Integer
        Dim retData(ptnData.PROG_SEG.Length - 1) As SegTimeEventList

        For i As Integer = 0 To ptnData.PROG_SEG.Length - 1
            retData(i).Initialize()
        Next

        For i As Integer = 0 To SegTimeEvent.SegTimeType.MaxSegTimeType - 1
            For j As Integer = 0 To SegTimeEventList.EventMaxCount - 1
                '同じイベント行のすべてのセグメント切り替え点を設定
                is_Over = False
                current_Time = 0

                For k As Integer = 0 To baseSegList.Length - 1
                    ' Example: segment times 10 and 20, with an on time of 25 in segment 0. 25 is
                    ' more than 10, so 15 is carried. Segment 1 has -1, so the 15 is kept, and it
                    ' fits, so segment 1 gets on time 15.
                    If baseSegList(k).TimeEvent(j).SegTime(i) > -1 Or Not is_Over Then
                        current_Time = baseSegList(k).TimeEvent(j).SegTime(i)
                        is_Over = False
                    End If

                    If current_Time > -1 Then
                        Dim segTimePos As Integer = GetParaIndexByName(ptnData.PROG_SEG(k).paramInfo, "PNO_SEG_TIME")
                        If -1 = segTimePos Then
                            Return Nothing
                        End If
                        ' CInt throws if PNO_SEG_TIME holds non-numeric text. A time equal to the
                        ' segment length stays in that segment.
                        If current_Time > CInt(ptnData.PROG_SEG(k).paramInfo(segTimePos).ParaData) Then
                            current_Time = current_Time - CInt(ptnData.PROG_SEG(k).paramInfo(segTimePos).ParaData)
                            is_Over = True
                        Else
                            retData(k).TimeEvent(j).SegTime(i) = current_Time
                            is_Over = False
                        End If
                    End If
                Next
            Next j
        Next i

        ' A remainder still being carried after the last segment is dropped.
        Return retData
    End Function

    ''' <summary>
    ''' For each event row, walks the segments while carrying the start state forward. Each segment
    ''' writes its on time, off time and start state. Always returns True.
    ''' </summary>
    Private Function SetNeptSegEvent(ByRef ptnData As IL5A_STP.PatternData, ByVal baseSegList() As SegTimeEventList) As Boolean
        '[ TIME / EVENT 列（0/1列目、2/3列目、...、14/15列目）の出力 ]
        Dim paraName()() As String = GetSegEventParaName_PTN()
        Dim startStatus As Integer

        For i As Integer = 0 To SegTimeEventList.EventMaxCount - 1
            startStatus = 0

            For j As Integer = 0 To baseSegList.Length - 1
                Call SetSegEventTime(ptnData.PROG_SEG(j), startStatus, baseSegList(j).TimeEvent(i), paraName(i))

                If j < baseSegList.Length - 1 Then
                    ' The next segment's start state is worked out from this segment's on/off
                    ' times after SetSegEventTime may already have changed it.
                    startStatus = GetNextSegStartState(startStatus, baseSegList(j).TimeEvent(i).SegTime)
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' A time of 0 is not written as a time. Instead it sets the start state: on at 0 means start
    ''' on, off at 0 means start off. The off check runs second, so when both are 0 the state is 0.
    ''' </summary>
    Private Sub SetSegEventTime(ByRef segData As IL5A_STP.DataSEG, _
                                ByRef startState As Integer, _
                                ByVal eventTime As SegTimeEvent, _
                                ByVal timeKeyName() As String)
        '[ 0/1列目、2/3列目、...、14/15列目の設定]
        If -1 < eventTime.SegTime(SegTimeEvent.SegTimeType.OnTime) Then
            If 0 = eventTime.SegTime(SegTimeEvent.SegTimeType.OnTime) Then
                startState = 1
            Else
                SetParaDataByKeyName(segData.paramInfo, timeKeyName(0), eventTime.SegTime(SegTimeEvent.SegTimeType.OnTime).ToString)
            End If
        End If

        If -1 < eventTime.SegTime(SegTimeEvent.SegTimeType.OffTime) Then
            If 0 = eventTime.SegTime(SegTimeEvent.SegTimeType.OffTime) Then
                startState = 0
            Else
                SetParaDataByKeyName(segData.paramInfo, timeKeyName(1), eventTime.SegTime(SegTimeEvent.SegTimeType.OffTime).ToString)
            End If
        End If

        ' The start state is written for every segment, including segments with no event times.
        SetParaDataByKeyName(segData.paramInfo, timeKeyName(2), startState.ToString)
    End Sub

    ''' <summary>
    ''' The state after a segment follows its last edge. If there is an on time and no later off
    ''' time (off is -1 or earlier), the state becomes 1. Example: on 5 with off -1 gives 1, and on
    ''' 5 with off 10 gives 0. An off time alone gives 0. No times keep the incoming state.
    ''' </summary>
    Private Function GetNextSegStartState(ByVal startState As Integer, ByVal eventTime() As Integer) As Integer
        Dim retStartState As Integer = startState

        'イベント30は初期値に戻った際に自動削除される
        '初期値に戻った際は常に0スタートと考える
        '値が変わるタイミングはoffタイミングに依存する
        If -1 < eventTime(SegTimeEvent.SegTimeType.OnTime) Then
            If eventTime(SegTimeEvent.SegTimeType.OffTime) < eventTime(SegTimeEvent.SegTimeType.OnTime) Then
                retStartState = 1
            Else
                retStartState = 0
            End If
        ElseIf -1 < eventTime(SegTimeEvent.SegTimeType.OffTime) Then
            retStartState = 0
        End If

        Return retStartState
    End Function

#End Region


End Module
