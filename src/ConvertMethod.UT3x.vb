' Converts parameter values taken from old-unit data (the OldData lData array, read at fixed slot
' numbers) into text values for UT3x parameters, and loads the CSV conversion tables that this
' depends on. Each Change_ method accepts only a CheckNum range and reads the old slots it needs.
' Some cases also ask the host for the current PNO_CTL_TYPE_L1 control type, where "0" and "4"
' lead to different results. An empty string comes back when no rule applies; when a value cannot
' be carried over, a ConvErrorInfo holding the host's current value is appended to the caller's
' convErrorList. Change_Alarm_UT3 gets its write number from the lookup tables in
' Change_Alarm_WriteData_UT3, and Change_DRegister_UT3x looks up D-register numbers through
' ReferDRegisterByDREG_UT3, which reloads its CSV on every call.
Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO

Partial Public Module ConvertMethod



#Region "コンバートテーブル定数"
    ''' <summary>
    ''' UT3x用変換テーブルファイル名
    ''' </summary>
    Private Const GREEN_UTA_CONVTABLE_UT3 As String = "GREEN_UTAConvTable_UT3X.csv"
    ''' <summary>
    ''' UT3x用DREG変換テーブルファイル名
    ''' </summary>
    Private Const GREEN_UTA_DREG_CONVTABLE_UT3 As String = "GREEN_UTAConvTableD_UT3X.csv"
    ''' <summary>
    ''' UP55x用変換テーブルファイル名
    ''' </summary>
    Private Const GREEN_UTA_CONVTABLE_UP5 As String = "GREEN_UTAConvTable_UP5X.csv"
    ''' <summary>
    ''' Photoviewer用変換テーブルファイル名
    ''' </summary>
    Private Const GREEN_UTA_CONVTABLE_PTN As String = "GREEN_UTAConvTable_PTN.csv"
#End Region

#Region "UT3xデータ変換用変換メソッド"
    ''' <summary>
    ''' 入力補正1-2(R)(Q)変換メソッド
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_HB2_UT3x(ByVal _OldData As MDIParent.OldData, _
                                   ByVal ChangeValue As Integer) As String

        Dim nowvalue As Integer
        Dim ret As String = String.Empty

        ' Reads old slot 258 and scales it by ten only when ChangeValue is 1102, so a stored 25
        ' gives "250". Any other ChangeValue returns an empty string.
        nowvalue = _OldData.lData(258)
        If ChangeValue = 1102 Then
            '入力補正1-2
            ret = (nowvalue * 10).ToString
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Dxxxx変換＆制御出力分岐設定変換メソッド
    ''' </summary>
    ''' <param name="CheckNum"></param>
    ''' <param name="_OldData"></param>
    ''' <param name="convErrorList"></param>
    ''' <param name="UTAConvTable"></param>
    ''' <param name="SystemData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_DRegister_UT3x(ByVal CheckNum As Integer, _
                                           ByVal _OldData As MDIParent.OldData, _
                                           ByRef convErrorList As List(Of ConvErrorInfo), _
                                           ByVal UTAConvTable As List(Of ConverterInfo_UT3x), _
                                           ByVal SystemData As IL5A_Host.L5A_DataSystem) As String
        Dim ret As String = String.Empty
        Dim errRET As Integer
        ' Handles CheckNum 1201 to 1204 only. CheckNum Mod 10 - 1 gives 0 to 3, so 1201 reads old
        ' slot 1100 and names PNO_CS1_DISP_SEL, while 1204 reads slot 1103 and names
        ' PNO_CS4_DISP_SEL. Outside this range the result stays empty.
        If CheckNum >= 1201 And CheckNum <= 1204 Then
            '制御出力1-1～制御出力1-4Dxxxx変換
            'Dレジスターを取得
            '変換元データ呼び出し_B&制御出力分岐設定(ON/OFF制御(DO),PID制御(M5)以外(0))
            If _OldData.lData(CheckNum Mod 10 - 1 + 1100) = 0 Then
                ' An old value of 0 returns "0" at once, without loading the D-register table.
                Return "0"
            End If

            Dim _Array As String() = New String() {"PNO_CS1_DISP_SEL", "PNO_CS2_DISP_SEL", _
                                                   "PNO_CS3_DISP_SEL", "PNO_CS4_DISP_SEL", _
                                                   "PNO_CS5_DISP_SEL"}
            '再参照データ格納変数(Get時使用
            Dim _before_dataTmp As String = String.Empty
            '再参照データ格納変数(Set時使用)
            Dim _after_dataTmp As String = String.Empty
            '呼び出し元のデータ取得
            Dim beforeValue As Integer = _OldData.lData(CheckNum Mod 10 - 1 + 1100)
            'Dレジスターの値を取得して対応するDコンバートナンバーを取得
            Dim dreg As DConverterInfo = ReferDRegisterByDREG_UT3(beforeValue)
            ' DConvNum from the D-register CSV decides the outcome. 1 and 4 log LimitOver and 2
            ' and 3 log NoValue, and all four leave the result empty. 5 picks a code from the host
            ' control type, and values above 5 are returned as they are. 0 and negative values
            ' fall through to an empty result.
            Select Case dreg.DConvNum
                Case 1, 4       '- 移行に際し変更不可能なデータ
                    '戻り値は旧データを設定

                    _before_dataTmp = String.Empty
                    ' The error entry records the new parameter name, the old D-register number
                    ' and the value the host currently holds for that name, trimmed.
                    errRET = Host.PAR_GetParameter(_Array(CheckNum Mod 10 - 1), _before_dataTmp, "", IL5A_Host.DLLType.None)
                    convErrorList.Add(New ConvErrorInfo _
                                      (_Array(CheckNum Mod 10 - 1), dreg.DREG.ToString, _
                                       _before_dataTmp.Trim, ConvErrorType.LimitOver))

                Case 2, 3       '- 移行に際し変更不可だが移行後では正方向反転オプション(-R)で再現できるデータ
                    _after_dataTmp = String.Empty
                    errRET = Host.PAR_GetParameter(_Array(CheckNum Mod 10 - 1), _after_dataTmp, "", IL5A_Host.DLLType.None)
                    convErrorList.Add(New ConvErrorInfo _
                                      (_Array(CheckNum Mod 10 - 1), dreg.DREG.ToString, _
                                       _after_dataTmp.Trim, ConvErrorType.NoValue))
                'ちなみにPID制御(M4)は機能がないので無効値
                Case 5
                    Dim b As Integer
                    ' The UT3x table must contain a row that dreg.FindD accepts, because FindIndex
                    ' gives -1 when nothing matches and the next line would then throw
                    ' ArgumentOutOfRangeException.
                    b = UTAConvTable.FindIndex(AddressOf dreg.FindD)
                    Dim _Convtype As Integer = UTAConvTable(b).GetConvTypeByModel_UT3(_OldData.lSystem)
                    ' Builds a one-entry request for PNO_CTL_TYPE_L1 and lets the host fill in its
                    ' Data for the system's parameter version. The alarm and output-limit methods
                    ' below repeat the same lookup.
                    Dim _TsParameters As IL5A_Host.TS_PARAMETER_TABLE() = {New IL5A_Host.TS_PARAMETER_TABLE()}
                    _TsParameters(0).Initialize()
                    _TsParameters(0).KeyName = "PNO_CTL_TYPE_L1"
                    Host.Set_TS_PARAMETER_TABLEs(_TsParameters, SystemData.PARA_VER, True)
                    ' Control type "0" maps to 3005 and "4" maps to 3016. Any other type leaves
                    ' the result empty.
                    If _TsParameters(0).Data.Equals("0") Then
                        ret = "3005"
                    ElseIf _TsParameters(0).Data.Equals("4") Then
                        ret = "3016"
                    End If
                Case Is > 5         '- 移行に際し変更不可だが移行後では正方向反転オプションで再現できるデータ
                    ' The D conversion number itself becomes the value, so a DConvNum of 12
                    ' returns "12".
                    ret = dreg.DConvNum.ToString
            End Select
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Displayのコンバート変換メソッド
    ''' </summary>
    ''' <param name="ParaKeyName"></param>
    ''' <param name="SystemData"></param>
    ''' <param name="_OldData"></param>
    ''' <param name="CheckNum"></param>
    ''' <param name="convErrorList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_DIS_UT3x(ByVal ParaKeyName As String, _
                                     ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                     ByVal _OldData As MDIParent.OldData, _
                                     ByVal CheckNum As Integer, _
                                     ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim ret As String = String.Empty
        '呼び出し元のデータ取得
        Dim beforeValue As Integer = _OldData.lData(931)

        '!!!ATT!!!        For UT320 UT321 UT320E UT321E UT351E
        'IA,Ib,IVaは参照が4番にあたるDレジスター

        'Displayがコードの場合の変換
        If CheckNum >= 1301 And CheckNum <= 1306 Then
            ' An old display setting of 2 has no equivalent. The host value of the matching
            ' PNO_DI_SEL_ name (index CheckNum - 1301, 0 to 5) is logged as NoValue and the result
            ' stays empty.
            If beforeValue = 2 Then
                '入力データが無効値2の場合
                Dim _Array As String() = New String() {"PNO_DI_SEL_SPBC", "PNO_DI_SEL_PIDNO_BIT0", _
                                                       "PNO_DI_SEL_PIDNO_BIT1", "PNO_DI_SEL_PIDNO_BIT2", _
                                                       "PNO_DI_SEL_A_M", "PNO_DI_SEL_S_R"}
                '再参照データ格納変数
                Dim _AfterData As String = String.Empty
                Host.PAR_GetParameter(_Array(CheckNum - 1301), _AfterData, "", IL5A_Host.DLLType.None)
                ' The logged entry is keyed by ParaKeyName, not by the _Array name used for the
                ' host lookup.
                convErrorList.Add(New ConvErrorInfo _
                                  (ParaKeyName, _OldData.lData(931).ToString, _
                                   _AfterData.Trim, ConvErrorType.NoValue))
            Else
                ' Each CheckNum tests old slot 931 on its own terms. For example, a stored 3 gives
                ' "1" for 1301, "5025" for 1302, "5026" for 1303 and "0" for 1304, 1305 and 1306.
                Select Case CheckNum
                    Case 1301   'IDisplayの値を取得して
                        If beforeValue = 0 Then
                            ret = "0"
                        Else
                            ret = "1"
                        End If
                        Return ret
                    Case 1302
                        If beforeValue = 0 Then
                            ret = "0"
                        Else
                            ret = "5025"
                        End If
                        Return ret
                    Case 1303
                        If beforeValue = 3 Then
                            ret = "5026"
                        Else
                            ret = "0"
                        End If
                        Return ret
                    ' 1304 yields "0" whatever the old setting is, and unlike the other cases it
                    ' leaves through the final Return.
                    Case 1304
                        'JL-250必須
                        'JL-250必須
                        ret = "0"

                    Case 1305
                        If beforeValue = 1 Then   'PATT do PP
                            ret = "5026"
                        Else
                            ret = "0"
                        End If
                        Return ret
                    Case 1306     'PATT do switching condition
                        If beforeValue = 4 Then   'Event=ON+Setting=ON
                            ret = "5026"
                        Else
                            ret = "0"
                        End If
                        Return ret
                End Select
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' ｱﾗｰﾑｵﾌﾟｼｮﾝのコンバート変換メソッド
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="CheckNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_Alarm_Value_UT3x( _
                                            ByVal _OldData As MDIParent.OldData, _
                                            ByVal CheckNum As Integer, _
                                            ByVal SystemData As IL5A_Host.L5A_DataSystem _
                                            ) As String
        Dim ret As String = String.Empty
        Dim _AlarmSetting As Integer = 0
        ' The tens digit of CheckNum picks the alarm group: 1501-1504 read old setting 914,
        ' 1511-1514 read 915 and 1521-1524 read 916. Other values inside 1501-1524, such as 1507,
        ' keep _AlarmSetting at 0.
        If (CheckNum >= 1501 And CheckNum <= 1524) Then
            'MV/DO2-1参照データ

            If (CheckNum >= 1501 And CheckNum <= 1504) Then
                _AlarmSetting = _OldData.lData(914)
            ElseIf (CheckNum >= 1511 And CheckNum <= 1514) Then
                _AlarmSetting = _OldData.lData(915)
            ElseIf (CheckNum >= 1521 And CheckNum <= 1524) Then
                _AlarmSetting = _OldData.lData(916)
            End If

            If CheckNum >= 1521 And CheckNum <= 1524 Then

                ' For the third group, an old slot 1237 value from 4 to 6 stops the conversion and
                ' returns empty.
                If _OldData.lData(1237) >= 4 And _OldData.lData(1237) <= 6 Then
                    'DO2-1が(4(-R-on-off(DO))6(-R-PID(M6)))の場合
                    Return ret
                End If

            End If

            ' Settings 4, 6, 14, 16, 34, 36, 44 and 46 return the old limit negated. The source
            ' slot is 230 plus the tens digit: 1512 / 10 = 151.2, Mod 10 gives 1.2, Fix gives 1,
            ' so slot 231 is used. 1503 uses 230 and 1524 uses 232. For example, setting 14 at
            ' 1512 with 50 in slot 231 gives "-50".
            If System.Array.IndexOf(New Integer() {4, 6, 14, 16, 34, 36, 44, 46}, _AlarmSetting) > -1 Then
                'デフォルト給法上限P (MV)からデフォルト給法下限P (MV)を引いた数の正負を逆にする
                ret = (_OldData.lData(230 + CInt(Fix((CheckNum / 10) Mod 10))) * -1).ToString
                Return ret
            ElseIf _AlarmSetting = 21 Or _AlarmSetting = 22 Then
                ' Settings 21 and 22 produce no value.
                Return ret
            End If

            ' Settings in this list also produce no value. When the host control type is "4", the
            ' list grows to include 30 and 31.
            Dim _ArrayAlm As Integer() = New Integer() _
            {23, 24, 25, 26}
            Dim _TsParameters As IL5A_Host.TS_PARAMETER_TABLE() = {New IL5A_Host.TS_PARAMETER_TABLE()}
            _TsParameters(0).Initialize()
            _TsParameters(0).KeyName = "PNO_CTL_TYPE_L1"
            Host.Set_TS_PARAMETER_TABLEs(_TsParameters, SystemData.PARA_VER, True)
            If _TsParameters(0).Data.Equals("4") Then           '汎用表示器　千の位
                _ArrayAlm = New Integer() _
                {23, 24, 25, 26, 30, 31}
            End If

            ' Every other setting copies the same slot unchanged, so setting 5 at 1512 with 50 in
            ' slot 231 gives "50".
            If System.Array.IndexOf(_ArrayAlm, _AlarmSetting) = -1 Then
                '旧ユニットの2-1のアラーム上限、下限には絶対値でデフォルト値がはいっているので、
                'データをコピーする
                ret = _OldData.lData(230 + CInt(Fix((CheckNum / 10) Mod 10))).ToString 'LO_L1/HI_L1
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' 出力リミッターのコンバート変換メソッド
    ''' </summary>
    ''' <param name="SystemData"></param>
    ''' <param name="_oldData"></param>
    ''' <param name="CheckNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_OUTLimit_UT3x(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _oldData As MDIParent.OldData, ByVal CheckNum As Integer) As String
        Dim ret As String = String.Empty
        If (CheckNum >= 1601 And CheckNum <= 1615) Then
            ' The control type is fetched once for the whole 1601-1615 range.
            Dim _TsParameters As IL5A_Host.TS_PARAMETER_TABLE() = {New IL5A_Host.TS_PARAMETER_TABLE()}
            _TsParameters(0).Initialize()
            _TsParameters(0).KeyName = "PNO_CTL_TYPE_L1"
            Host.Set_TS_PARAMETER_TABLEs(_TsParameters, SystemData.PARA_VER, True)
            ' Both branches copy old slot 254 but under opposite conditions: 1601-1605 only when
            ' the control type is "0", and 1606-1615 only when it is "4". Every other combination
            ' returns empty.
            If (1601 <= CheckNum And CheckNum <= 1605) Then
                '汎用表示器　千の位
                If _TsParameters(0).Data.Equals("0") Then
                    ret = _oldData.lData(254).ToString
                End If
            Else
                If _TsParameters(0).Data.Equals("4") Then
                    ret = _oldData.lData(254).ToString
                End If
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' 警報Dxxxx変換メソッド
    ''' </summary>
    ''' <param name="ParaKeyName"></param>
    ''' <param name="SystemData"></param>
    ''' <param name="CheckNum"></param>
    ''' <param name="_OldData"></param>
    ''' <param name="convErrorList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_Alarm_UT3(ByVal ParaKeyName As String, _
                                        ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                        ByVal CheckNum As Integer, _
                                        ByVal _OldData As MDIParent.OldData, _
                                        ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim ret As String = String.Empty
        '警報のアップデートチェック後処理用変数
        '警報移行時はCASやDO-AROにはいるので参照移動
        'AL2 AL4 DO2-1
        Dim _AlarmSetting As Integer
        If (CheckNum >= 1401 And CheckNum <= 1443) Then

            'AL2 AL4 DO2-1参照データ
            Select Case CheckNum
                ' Old setting slot by CheckNum: 1401-1403, 1431 and 1441 read 914; 1411-1413, 1432
                ' and 1442 read 915; 1421-1423, 1433 and 1443 read 916. Any other CheckNum between
                ' 1401 and 1443 leaves _AlarmSetting at 0.
                Case 1401, 1402, 1403, 1431, 1441
                    _AlarmSetting = _OldData.lData(914)
                Case 1411, 1412, 1413, 1432, 1442
                    _AlarmSetting = _OldData.lData(915)
                Case 1421, 1422, 1423, 1433, 1443
                    _AlarmSetting = _OldData.lData(916)
                    ' In the third group, an old slot 1237 value from 4 to 6 returns empty before
                    ' any table lookup.
                    If _OldData.lData(1237) >= 4 And _OldData.lData(1237) <= 6 Then
                        'DO2-1が(4(-R-on-off(DO))5(-R-PID(M6)))の場合
                        Return ret
                    End If
            End Select
            '警報の場合WriteDataNumは1種類ではないので
            'Commonの処理にはいる前にここで変換表をつかい
            '書き込み先参照番号を決定する
            Dim WiteDataNum As Integer = Change_Alarm_WriteData_UT3(_AlarmSetting, CheckNum, SystemData)
            ' A negative write number means the alarm cannot be carried over. Only -99 is logged;
            ' any other negative value, such as the tables' -1 entries, returns empty without an
            ' entry.
            If WiteDataNum < 0 Then
                If WiteDataNum = -99 Then
                    'A4の場合
                    '移行されない（機能を持っていない)
                    '戻り値は文言表示

                    '文言表示用のデータを求める
                    Dim j As Integer = CheckNum - 1400
                    Dim va As Integer
                    ' Splits CheckNum - 1400 into tens v and units va. -99 comes only from the
                    ' 1401/1411/1421 table, so 1401 gives index 0 (PNO_AL1_SEL_L1), 1411 gives
                    ' 1*3+1-1 = 3 (PNO_AL2_SEL_L1) and 1421 gives 6 (PNO_AL3_SEL_L1).
                    Dim v As Integer = Math.DivRem(j, 10, va)
                    Dim _Array As String() = New String() {"PNO_AL1_SEL_L1", "PNO_AL1_WAIT_L1", "PNO_AL1_DR_L1", _
                                                           "PNO_AL2_SEL_L1", "PNO_AL2_WAIT_L1", "PNO_AL2_DR_L1", _
                                                           "PNO_AL3_SEL_L1", "PNO_AL3_WAIT_L1", "PNO_AL3_DR_L1", _
                                                           "PNO_HY1_L1"}
                    '再参照データ格納変数
                    Dim _AfterData As String = String.Empty

                    Host.PAR_GetParameter(_Array(v * 3 + va - 1), _AfterData, "", IL5A_Host.DLLType.None)
                    ' The before value in the entry is the old alarm setting, not a slot value.
                    convErrorList.Add(New ConvErrorInfo _
                                          (ParaKeyName, _AlarmSetting.ToString, _
                                           _AfterData.Trim, ConvErrorType.NoValue))
                End If
                Return ret
            End If
            '移行は可能に場合の変換部分に移る
            Dim _Offset As Integer = CheckNum - 1431
            ' For 1431-1433 the copied slot is 918 plus CheckNum - 1431, which gives 918 to 920,
            ' and 1441-1443 copy 924 to 926. Settings 21 and 22 give empty there. All other
            ' CheckNum values return the table result as text; for example, setting 3 at 1401
            ' gives "5".
            Select Case CheckNum
                Case 1431, 1432, 1433
                    '警報１
                    If _AlarmSetting <> 21 And _AlarmSetting <> 22 Then
                        'DO-1の場合か_AlarmSetting値がMV/DO2-1との比較結果ともにDO入力ではない
                        'データをコピーする
                        ret = _OldData.lData(_Offset + 918).ToString
                    End If
                Case 1441, 1442, 1443
                    '警報2
                    If _AlarmSetting <> 21 And _AlarmSetting <> 22 Then
                        'DO-1の場合か_AlarmSetting値がMV/DO2-1との比較結果ともにDO入力ではない
                        'データをコピーする
                        ret = _OldData.lData(CheckNum - 1441 + 924).ToString
                    End If
                Case Else
                    ret = WiteDataNum.ToString
            End Select
        End If
        Return ret
    End Function

    ''' <summary>
    ''' 警報の書き込みデータNo取得メソッド
    ''' </summary>
    ''' <param name="A"></param>
    ''' <param name="CheckNum"></param>
    ''' <param name="SystemData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_Alarm_WriteData_UT3(ByVal A As Integer, _
                                                ByVal CheckNum As Integer, _
                                                ByVal SystemData As IL5A_Host.L5A_DataSystem _
                                                ) As Integer
        ' Any CheckNum not listed below returns 0.
        Dim ret As Integer = 0
        ' Settings above 38 move down by four, so 39 to 48 reach table entries 35 to 44. Each
        ' table has 45 entries (0 to 44), so A must lie in 0 to 48 or the lookup throws
        ' IndexOutOfRangeException. For example, A = 40 becomes 36 and w1 gives 12.
        If A > 38 Then   'A34～37 計算間差外関連 A38～41ID関連
            A = A - 4   '38以降の警報の場合は移行先のデータ数が４つ減るため
        End If
        Select Case CheckNum
            Case 1401, 1411, 1421  'AL2
                'Aはコンボボックス選択直後の値
                Dim w1() As Integer = _
                {0, 1, 2, 5, 6, 5, 6, 7, 8, 1, _
                 2, 1, 2, 5, 6, 5, 6, 7, 8, 1, _
                 2, 30, 31, -99, -99, -99, -99, 0, 3, 4, _
                 99, 99, 0, 11, 12, 11, 12, 13, 14, 11, _
                 12, 11, 12, 13, 14}
                ' Entries 23 to 26 give -99, which the caller logs as not transferable. Entries 30
                ' and 31 give the marker 99, which is resolved below.
                ret = w1(A)

                ' 99 becomes -99 when the host control type is "4". Otherwise entry 30 maps to 15
                ' and entry 31 maps to 16.
                If ret = 99 Then
                    Dim _TsParameters(0) As IL5A_Host.TS_PARAMETER_TABLE
                    For i = 0 To _TsParameters.Length - 1
                        _TsParameters(i).Initialize()
                    Next
                    _TsParameters(0).KeyName = "PNO_CTL_TYPE_L1"
                    Host.Set_TS_PARAMETER_TABLEs(_TsParameters, SystemData.PARA_VER, True)
                    If _TsParameters(0).Data.Equals("4") Then
                        'UT4XシリーズのCT1
                        ret = -99
                    ElseIf A = 30 Then  'HH上下限 hr
                        '警報1設定データコピー時は、警報1だからTagはIDL_AH_ABS1
                        ret = 15
                    Else
                        '警報2設定データコピー時は、警報2だからTagはIDL_AL_ABS1
                        ret = 16
                    End If
                End If
            Case 1402, 1412, 1422  'AL2 , DO-AROのOFF遅延上下限書き込み先選択
                Dim w2() As Integer = _
                  {-1, 0, 0, 0, 0, 0, 0, 0, 0, 0, _
                   0, 1, 1, 1, 1, 1, 1, 1, 1, 1, _
                   1, -1, -1, -1, -1, -1, -1, 0, 0, 0, _
                   -1, -1, 0, 0, 0, 0, 0, 0, 0, 1, _
                   1, 1, 1, 1, 1}


                ' w2 gives -1 for entries 0, 21 to 26, 30 and 31, which the caller skips without
                ' logging; every other entry gives 0 or 1.
                ret = w2(A)
            Case 1403, 1413, 1423  'AL2,DO-AROのON遅延上下限書き込み先選択
                Dim w3() As Integer = _
                  {-1, 0, 0, 0, 0, 1, 1, 0, 0, 1, _
                   1, 0, 0, 0, 0, 1, 1, 0, 0, 1, _
                   1, 0, 0, -1, -1, -1, -1, 0, 0, 0, _
                   0, 0, 0, 0, 0, 1, 1, 0, 0, 0, _
                   0, 1, 1, 0, 0}
                ' w3 gives -1 for entries 0 and 23 to 26; every other entry gives 0 or 1.
                ret = w3(A)
            Case 1431, 1432, 1433, 1441, 1442, 1443  'Dレジスター
                Dim w4() As Integer = _
                  {0, 1, 2, 5, 6, 5, 6, 7, 8, 1, _
                   2, 1, 2, 5, 6, 5, 6, 7, 8, 1, _
                   2, 30, 31, -1, -1, -1, -1, 0, 3, 4, _
                   99, 99, 0, 11, 12, 11, 12, 13, 14, 11, _
                   12, 11, 12, 13, 14}

                ' w4 matches w1 except that entries 23 to 26 and the control-type-4 case give -1,
                ' so these CheckNum values never reach the logged -99 path. The caller uses the
                ' result only to decide whether to skip.
                ret = w4(A)
                If ret = 99 Then

                    Dim _TsParameters As IL5A_Host.TS_PARAMETER_TABLE() = {New IL5A_Host.TS_PARAMETER_TABLE()}
                    _TsParameters(0).Initialize()
                    _TsParameters(0).KeyName = "PNO_CTL_TYPE_L1"
                    Host.Set_TS_PARAMETER_TABLEs(_TsParameters, SystemData.PARA_VER, True)
                    If _TsParameters(0).Data.Equals("4") Then
                        'UT4XシリーズのCT1
                        ret = -1
                    ElseIf A = 30 Then  'HH上下限 hr
                        '警報1設定データコピー時は、警報1だからTagはIDL_AH_ABS1
                        ret = 15
                    Else
                        ret = 16
                    End If
                End If

        End Select

        Return ret
    End Function

#End Region
#Region "Dレジスターコンバートテーブル取得メソッド"
    ''' <summary>
    ''' UTA-Dレジスタコンバート取得メソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUTAConvTableD_UT3() As List(Of DConverterInfo)
        'UT3用
        Dim _fInfo As New IL5A_Host.FolderInfo()
        ' The file path is the host table folder combined with the UT3x D-register file name.
        Dim _TableName As String = System.IO.Path.Combine(_fInfo.TableFolder, GREEN_UTA_DREG_CONVTABLE_UT3)
        Dim DELM As String = ","
        '取得データ
        Dim CsvDatas As List(Of DConverterInfo) = New List(Of DConverterInfo)
        '取得データ一時格納
        Dim CsvFields As String()
        Dim item As DConverterInfo
        '列数取得
        Dim ncols As Integer = System.Enum.GetNames(GetType(ConvTableColsD)).Length

        ' Any failure, such as a missing file or a DREG or DConvNum cell that CInt cannot convert,
        ' discards the whole table and returns Nothing.
        Try
            '変換テーブルデータ取得
            Using ParaCSVTable As New TextFieldParser(_TableName, Encoding.Default)
                ParaCSVTable.SetDelimiters(New String() {DELM})
                ' Lines that begin with # are skipped. Only rows whose field count equals the
                ' number of ConvTableColsD names are kept, and other rows are dropped without
                ' notice.
                ParaCSVTable.CommentTokens = New String() {"#"}
                While (Not ParaCSVTable.EndOfData)
                    '一行データ取得
                    CsvFields = ParaCSVTable.ReadFields()
                    '直前に取得したデータの列数を確認
                    If CsvFields.Length = ncols Then
                        ' Columns map in order: 0 to DREG, 1 to Mark, 2 to DConvNum and 3 to
                        ' KeyName.
                        item = New DConverterInfo
                        'データを設定
                        item.DREG = CInt(CsvFields(0))
                        item.Mark = CsvFields(1)
                        item.DConvNum = CInt(CsvFields(2))
                        item.KeyName = CsvFields(3)
                        CsvDatas.Add(item)
                    End If
                End While
            End Using
            '取得データを返す
            Return CsvDatas
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 引数のDレジスター番号に一致するDコンバートナンバーを返す
    ''' </summary>
    ''' <param name="DREG"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReferDRegisterByDREG_UT3(ByVal DREG As Integer) As DConverterInfo
        ' The CSV is reloaded on every call, and a Nothing result from the loader is treated as an
        ' empty table.
        Dim Dtable As List(Of DConverterInfo) = If(GetUTAConvTableD_UT3(), New List(Of DConverterInfo))
        Dim Dfind As DConverterInfo
        Dim i As Integer
        ' The linear scan returns the first row whose DREG equals the argument, so later rows with
        ' the same DREG are never reached. When nothing matches, Nothing is returned.
        For i = 0 To Dtable.Count - 1
            Dfind = Dtable(i)
            If Dfind.DREG = DREG Then
                Return Dtable(i)
            End If
        Next i
        Dfind = Nothing
        Return Dfind
    End Function
#End Region

#Region "基本情報取得メソッド"
    ''' <summary>
    ''' UT3用のコンバートテーブルデータCSV取得メソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUTAConvTable_UT3() As List(Of ConverterInfo_UT3x)
        'UT3用
        Dim _fInfo As New IL5A_Host.FolderInfo()
        Dim _TableName As String = System.IO.Path.Combine(_fInfo.TableFolder, GREEN_UTA_CONVTABLE_UT3)
        Dim DELM As String = ","
        '取得データ
        Dim CsvDatas As List(Of ConverterInfo_UT3x) = New List(Of ConverterInfo_UT3x)
        '取得データ一時格納
        Dim CsvFields As String()
        Dim item As ConverterInfo_UT3x
        '列数取得
        Dim ncols As Integer = System.Enum.GetNames(GetType(ConvTableCols_UT3)).Length

        ' A missing file or any cell that CInt cannot convert returns Nothing for the whole table.
        Try
            '変換テーブルデータ取得
            Using ParaCSVTable As New TextFieldParser(_TableName, Encoding.Default)
                ParaCSVTable.SetDelimiters(New String() {DELM})
                ParaCSVTable.CommentTokens = New String() {"#"}
                While (Not ParaCSVTable.EndOfData)
                    '一行データ取得
                    CsvFields = ParaCSVTable.ReadFields()
                    '直前に取得したデータの列数を確認
                    If CsvFields.Length = ncols Then
                        ' Columns 2-7 hold the type/mark pairs for UT320, UT320E and UT321E, and
                        ' columns 8-13 hold the pairs for UT350, UT350E and UT351E. The
                        ' assignments below set the UT35x fields first but read them from the
                        ' later columns.
                        item = New ConverterInfo_UT3x
                        'データを設定
                        item.KeyName = CsvFields(0)
                        item.DRegNo = CInt(CsvFields(1))
                        item.UT350_ConvType = CInt(CsvFields(8))
                        item.UT350_Mark = CsvFields(9)
                        item.UT350E_ConvType = CInt(CsvFields(10))
                        item.UT350E_Mark = CsvFields(11)
                        item.UT351E_ConvType = CInt(CsvFields(12))
                        item.UT351E_Mark = CsvFields(13)
                        item.UT320_ConvType = CInt(CsvFields(2))
                        item.UT320_Mark = CsvFields(3)
                        item.UT320E_ConvType = CInt(CsvFields(4))
                        item.UT320E_Mark = CsvFields(5)
                        item.UT321E_ConvType = CInt(CsvFields(6))
                        item.UT321E_Mark = CsvFields(7)
                        CsvDatas.Add(item)
                    End If
                End While
            End Using
            '取得データを返す
            Return CsvDatas
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region
#Region "基本情報取得メソッド UP55x用"
    ''' <summary>
    ''' UP55x用のコンバートテーブルデータCSV取得メソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUTAConvTable_UP5() As List(Of ConverterInfo_UP5x)
        'UP55用
        Dim _fInfo As New IL5A_Host.FolderInfo()
        Dim _TableName As String = System.IO.Path.Combine(_fInfo.TableFolder, GREEN_UTA_CONVTABLE_UP5)
        Dim DELM As String = ","
        '取得データ
        Dim CsvDatas As List(Of ConverterInfo_UP5x) = New List(Of ConverterInfo_UP5x)
        '取得データ一時格納
        Dim CsvFields As String()
        Dim item As ConverterInfo_UP5x
        '列数取得
        Dim ncols As Integer = System.Enum.GetNames(GetType(ConvTableCols_UP5)).Length

        ' The same loading rules apply as above: # comment lines are skipped, rows of the wrong
        ' width are dropped, and any exception returns Nothing.
        Try
            '変換テーブルデータ取得
            Using ParaCSVTable As New TextFieldParser(_TableName, Encoding.Default)
                ParaCSVTable.SetDelimiters(New String() {DELM})
                ParaCSVTable.CommentTokens = New String() {"#"}
                While (Not ParaCSVTable.EndOfData)
                    '一行データ取得
                    CsvFields = ParaCSVTable.ReadFields()
                    '直前に取得したデータの列数を確認
                    If CsvFields.Length = ncols Then
                        ' Columns 2-3 are the UP550E pair and columns 4-5 are the UP550 pair, and
                        ' a row must have exactly as many fields as ConvTableCols_UP5 has names.
                        item = New ConverterInfo_UP5x
                        'データを設定
                        item.KeyName = CsvFields(0)
                        item.DRegNo = CInt(CsvFields(1))
                        item.UP550E_ConvType = CInt(CsvFields(2))
                        item.UP550E_Mark = CsvFields(3)
                        item.UP550_ConvType = CInt(CsvFields(4))
                        item.UP550_Mark = CsvFields(5)
                        CsvDatas.Add(item)
                    End If
                End While
            End Using
            '取得データを返す
            Return CsvDatas
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

#End Region
#Region "基本情報取得メソッド PTN用"
    ''' <summary>
    ''' PTN用のコンバートテーブルデータCSV取得メソッド
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUTAConvTable_PTN() As List(Of ConverterInfo_PTN)
        'PTN用
        Dim _fInfo As New IL5A_Host.FolderInfo()
        Dim _TableName As String = System.IO.Path.Combine(_fInfo.TableFolder, GREEN_UTA_CONVTABLE_PTN)
        Dim DELM As String = ","
        '取得データ
        Dim CsvDatas As List(Of ConverterInfo_PTN) = New List(Of ConverterInfo_PTN)


        '取得データ一時格納
        Dim CsvFields As String()
        Dim item As ConverterInfo_PTN
        '列数取得
        Dim ncols As Integer = System.Enum.GetNames(GetType(ConvTableCols_PTN)).Length

        Try
            '変換テーブルデータ取得
            Using ParaCSVTable As New TextFieldParser(_TableName, Encoding.Default)
                ParaCSVTable.SetDelimiters(New String() {DELM})
                ParaCSVTable.CommentTokens = New String() {"#"}
                While (Not ParaCSVTable.EndOfData)
                    '一行データ取得
                    CsvFields = ParaCSVTable.ReadFields()
                    '直前に取得したデータの列数を確認
                    If CsvFields.Length = ncols Then
                        ' Only one type/mark pair follows the key and register number, and it is
                        ' stored in the UP550 fields.
                        item = New ConverterInfo_PTN
                        'データを設定
                        item.KeyName = CsvFields(0)
                        item.DRegNo = CInt(CsvFields(1))
                        item.UP550_ConvType = CInt(CsvFields(2))
                        item.UP550_Mark = CsvFields(3)
                        CsvDatas.Add(item)
                    End If
                End While
            End Using
            '取得データを返す
            Return CsvDatas
        Catch ex As Exception
            ' Any read or conversion error discards every row read so far and returns Nothing.
            Return Nothing
        End Try
    End Function
#End Region

End Module
