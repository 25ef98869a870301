' Prepares and writes system parameters to the host DLL, checks whether an old data file's
' extension fits its stored model, and converts individual parameters whose value depends on the
' source data. SetSystemData_ParaInfo builds three key-name tables: standard MS code, extended MS
' code, and other system values. WriteSystemDataToDLL resolves those tables through
' Host.Set_TS_PARAMETER_TABLEs, fills each Data field from the imported system data, and writes
' them with _host.PAR_SetParameter in a fixed order. Change_SpecialValue and
' Change_SpecialValue_UT3X look up a parameter's conversion type for the source model and hand it
' to a matching converter. They then reformat float results to the parameter's decimal point.
Option Strict Off
Imports System.Runtime.InteropServices
Imports GRCommonLib
Imports CommonDefine
Partial Public Module ConvertMethod

#Region "---< フィールド >---"

#End Region

#Region "---< パラメータ定義 >---"

    ' システムパラメータ定義（MSタイプ）
    ' システムパラメータ定義（MSタイプ）追加分
    ' システムパラメータ定義（システム以外）
#End Region

#Region "---< 入力CT定義設定 >---"
    ''' <summary>
    ''' Returns True at once when the alarm type stored at lData(regAlarmValue) is 21 to 25.
    ''' Otherwise it reads the control-type parameter, which is the loop-1 key, or the loop-2 key
    ''' when CTLMD is 4. It returns True only if that parameter is "4" and the alarm type is 30 or
    ''' 31; under CTLMD 4, IsLoop2 must also be True. Example: alarm 30, CTLMD 4, parameter "4",
    ''' IsLoop2 False gives False; the same values with CTLMD 2 give True.
    ''' </summary>
    Private Function check_alarmcondition2_3(ByVal _OldData As MDIParent.OldData, ByVal regAlarmValue As Integer, ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal IsLoop2 As Boolean) As Boolean
        Dim valueAlrm As Integer, strData As String, CheckPossitionValue() As Integer
        Dim functionResult As Boolean = False '戻り値
        valueAlrm = _OldData.lData(regAlarmValue)
        ' These five alarm types short-circuit before any host lookup, so they pass regardless of
        ' control mode or loop.
        CheckPossitionValue = New Integer() {21, 22, 23, 24, 25}
        If (CheckPossitionValue.Contains(valueAlrm)) Then
            Return (True)
        End If
        strData = String.Empty
        Dim cControlParameter As String = "PNO_CTL_TYPE_L1"
        If (SystemData.CTLMD = 4) Then
            cControlParameter = "PNO_CTL_TYPE_L2"
        End If
        ' strData is filled by reference; an unknown key or version leaves it empty, which fails
        ' the "4" test below.
        Host.PAR_GetParameter(cControlParameter, strData, SystemData.PARA_VER, IL5A_Host.DLLType.None)
        ' Trim lets a padded value such as " 4" still match.
        If (Trim(strData).Equals("4") AndAlso (valueAlrm = 30 Or valueAlrm = 31)) Then
            If (SystemData.CTLMD = 4) Then
                If (IsLoop2) Then
                    functionResult = True
                End If
            Else
                functionResult = True
            End If
        End If
        Return functionResult
    End Function
#End Region

#Region "---< Get Alarm Condition >---"
    ''' <summary>
    ''' Tests membership in a fixed set of alarm type codes: 0-3, 5, 7-13, 15, 17-31, 33, 35, 37,
    ''' 38, 43, 45, 47 and 48. This set and GetAlarmConditionB's set share no value. Codes such as
    ''' 32, 39 to 42, negatives or anything above 48 are in neither, so both functions return False
    ''' for them.
    ''' </summary>
    Private Function GetAlarmConditionA(ByVal Value As Integer) As Boolean
        Dim functionReturnValue As Boolean
        If (0 <= Value And Value <= 3) Or Value = 5 Or (7 <= Value And Value <= 13) Or Value = 15 _
            Or (17 <= Value And Value <= 31) Or Value = 33 Or Value = 35 Or Value = 37 _
            Or Value = 38 Or Value = 43 Or Value = 45 Or Value = 47 Or Value = 48 Then
            functionReturnValue = True
        Else
            functionReturnValue = False
        End If
        Return functionReturnValue
    End Function
    ''' <summary>
    ''' True only for the eight listed codes, for example 4 or 46. None of them is accepted by
    ''' GetAlarmConditionA.
    ''' </summary>
    Private Function GetAlarmConditionB(ByVal value As Integer) As Boolean
        Dim functionReturnValue As Boolean
        If value = 4 Or value = 6 Or value = 14 Or value = 16 Or value = 34 Or value = 36 Or value = 44 Or value = 46 Then
            functionReturnValue = True
        Else
            functionReturnValue = False
        End If
        Return functionReturnValue
    End Function
#End Region

#Region "---< DLL Data Initialize >---"
    '************************************************************************
    ' 機能説明    : システムパラメータは、Data,Enabled,Visibleのみ上書くことができる
    '               将来的に仕様が変わることになったら
    '               この関数内で保存するパラメータを変更すればいい
    '               それに伴うリソースの変更も忘れずにすること
    '************************************************************************
    Public Sub Set_PointParameter(ByRef PointPara As IL5A_Host.TS_PARAMETER_TABLE())
        ' ReDim without Preserve replaces the caller's array, because it is passed ByRef, with
        ' seven fresh elements, indices 0 to 6; any earlier contents are lost.
        ReDim PointPara(6)

        Dim i As Integer
        ' Each element is initialized before its key name is set, so all other fields start from
        ' the Initialize state rather than structure defaults.
        For i = 0 To PointPara.Length - 1
            PointPara(i).Initialize()
        Next i
        PointPara(0).KeyName = "PNO_E0"
        PointPara(1).KeyName = "PNO_PV_DP_L1"
        PointPara(2).KeyName = "PNO_PV_DP_L2"
        PointPara(3).KeyName = "PNO_SDP_E0"
        PointPara(4).KeyName = "PNO_SDP_E1"
        PointPara(5).KeyName = "PNO_RET_SEL"
        PointPara(6).KeyName = "PNO_OUT1_RET_SEL"
    End Sub

    '************************************************************************
    ' 機能        : システムデータを書き込む前のパラメータをセットする
    '
    ' 機能説明    : システムパラメータは、Data,Enabled,Visibleのみ上書くことができる
    '               将来的に仕様が変わることになったら
    '               この関数内で保存するパラメータを変更すればいい
    '               それに伴うリソースの変更も忘れずにすること
    '************************************************************************
    Private Sub SetSystemData_ParaInfo(ByRef mscodeSTD() As IL5A_Host.TS_PARAMETER_TABLE, _
                                       ByRef mscodeDTL() As IL5A_Host.TS_PARAMETER_TABLE, _
                                       ByRef sys_param() As IL5A_Host.TS_PARAMETER_TABLE)
        ' システムパラメータ定義（MSタイプ）
        ReDim mscodeSTD(15)
        ' The table indices are a contract with WriteSystemDataToDLL, which fills Data by these
        ' same positions. Adding, removing or reordering an entry here must be mirrored there.
        ' mscodeSTD has 16 entries, 0 to 15. Entries 6 to 8 share the PNO_SYS_FIXED key for three
        ' separate fixed fields, and all three are disabled.
        Dim i As Integer
        For i = 0 To mscodeSTD.Length - 1
            mscodeSTD(i).Initialize()
        Next i
        mscodeSTD(0).KeyName = "PNO_SYS_MSTYPE"
        mscodeSTD(0).Visible = False
        mscodeSTD(1).KeyName = "PNO_SYS_MODEL"
        mscodeSTD(2).KeyName = "PNO_SYS_TYPE1"
        mscodeSTD(3).KeyName = "PNO_SYS_TYPE2"
        mscodeSTD(4).KeyName = "PNO_SYS_TYPE3"
        mscodeSTD(5).KeyName = "PNO_SYS_GUIDE"
        mscodeSTD(6).KeyName = "PNO_SYS_FIXED"           ' 固定１
        mscodeSTD(6).Enabled = False
        mscodeSTD(7).KeyName = "PNO_SYS_FIXED"           ' 固定２
        mscodeSTD(7).Enabled = False
        mscodeSTD(8).KeyName = "PNO_SYS_FIXED"           ' 固定３
        mscodeSTD(8).Enabled = False
        mscodeSTD(9).KeyName = "PNO_SYS_RSPDI"
        mscodeSTD(10).KeyName = "PNO_SYS_LPS"
        mscodeSTD(11).KeyName = "PNO_SYS_PWR"
        mscodeSTD(12).KeyName = "PNO_SYS_TREAT"
        mscodeSTD(13).KeyName = "PNO_SYS_HBA"
        mscodeSTD(14).KeyName = "PNO_SYS_PROG"
        mscodeSTD(15).KeyName = "PNO_SYS_TOKU"

        ' システムパラメータ定義（MSタイプ）追加分
        ReDim mscodeDTL(18)
        ' mscodeDTL has 19 entries, 0 to 18. Unlike the standard table, TYPE1 to TYPE3 are
        ' disabled here, and only one fixed field exists.
        For i = 0 To mscodeDTL.Length - 1
            mscodeDTL(i).Initialize()
        Next i
        mscodeDTL(0).KeyName = "PNO_SYS_MSTYPE"
        mscodeDTL(0).Visible = False
        mscodeDTL(1).KeyName = "PNO_SYS_MODEL"
        mscodeDTL(2).KeyName = "PNO_SYS_TYPE1"
        mscodeDTL(2).Enabled = False
        mscodeDTL(3).KeyName = "PNO_SYS_TYPE2"
        mscodeDTL(3).Enabled = False
        mscodeDTL(4).KeyName = "PNO_SYS_TYPE3"
        mscodeDTL(4).Enabled = False
        mscodeDTL(5).KeyName = "PNO_SYS_GUIDE"
        mscodeDTL(6).KeyName = "PNO_SYS_FIXED"          ' 固定１
        mscodeDTL(6).Enabled = False
        mscodeDTL(7).KeyName = "PNO_SYS_OUTPUT1"
        mscodeDTL(8).KeyName = "PNO_SYS_OUTPUT2"
        mscodeDTL(9).KeyName = "PNO_SYS_PWR"
        mscodeDTL(10).KeyName = "PNO_SYS_TREAT"
        mscodeDTL(11).KeyName = "PNO_SYS_HBA"
        mscodeDTL(12).KeyName = "PNO_SYS_RET"
        mscodeDTL(13).KeyName = "PNO_SYS_E1"
        mscodeDTL(14).KeyName = "PNO_SYS_E2"
        mscodeDTL(15).KeyName = "PNO_SYS_E3"
        mscodeDTL(16).KeyName = "PNO_SYS_E4"
        mscodeDTL(17).KeyName = "PNO_SYS_PROG"
        mscodeDTL(18).KeyName = "PNO_SYS_TOKU"

        ' システムパラメータ定義（システム以外）
        ReDim sys_param(10)
        ' sys_param has 11 entries, 0 to 10. WriteSystemDataToDLL addresses indices 7, 8 and 9
        ' directly for separate writes, so their positions must not change.
        For i = 0 To sys_param.Length - 1
            sys_param(i).Initialize()
        Next i
        sys_param(0).KeyName = "PNO_MCU_VER"
        sys_param(1).KeyName = "PNO_DCU_VER"
        sys_param(2).KeyName = "PNO_ECU_VER_E1"
        sys_param(3).KeyName = "PNO_ECU_VER_E2"
        sys_param(4).KeyName = "PNO_ECU_VER_E3"
        sys_param(5).KeyName = "PNO_ECU_VER_E4"
        sys_param(6).KeyName = "PNO_PARA_VER"
        sys_param(7).KeyName = "PNO_CTLMD"
        sys_param(8).KeyName = "PNO_SMP"
        sys_param(9).KeyName = "PNO_LADDER_SELECT"
        sys_param(10).KeyName = "PNO_SYS_HVER"
    End Sub

    '************************************************************************
    ' 機能        : システムデータを書き込む
    '
    ' 機能説明    : 点数と入力形式（F/S）の組み合わせよって存在するパラメータが異なるため
    '               点数と入力（F/S）を確定するまで書き込みはしない。
    '
    ' 引数        : SystemData    : Inportデータ
    '               IsWriteALL    : 全てのシステムデータパラメータを書き込む場合、Trueをセットする
    '************************************************************************
    Public Sub WriteSystemDataToDLL(ByVal SystemData As IL5A_Host.L5A_DataSystem, Optional ByVal IsWriteALL As Boolean = True)
        ' PARAVER selects the parameter version used for every lookup and write in this call.
        Dim PARAVER As String = SystemData.PARA_VER
        Dim i, keyIndex As Integer

        ' システムパラメータ定義
        mscodeSTD = Nothing
        ' The module-level tables are discarded and rebuilt on every call, so Data left from an
        ' earlier call is never written again.
        mscodeDTL = Nothing
        sys_param = Nothing
        SetSystemData_ParaInfo(mscodeSTD, mscodeDTL, sys_param)

        '----< DLL I/Fで書き込むMSタイプコード/DLL仕様書用コードの書き込み >----
        Host.Set_TS_PARAMETER_TABLEs(mscodeSTD, PARAVER, False)
        ' Table resolution runs before any Data is assigned. The No and DataSize fields read later
        ' in this method are not set by SetSystemData_ParaInfo.
        Host.Set_TS_PARAMETER_TABLEs(mscodeDTL, PARAVER, False)
        Host.Set_TS_PARAMETER_TABLEs(sys_param, PARAVER, False)
        ' SYS_MSTYPE 0 fills only the standard table, and any other value fills only the extended
        ' one. The later write loops choose by the same test, so the unfilled table is never
        ' written.
        If SystemData.SYS_MSTYPE = 0 Then
            ' 標準タイプ
            ' Value情報のセット
            mscodeSTD(0).Data = SystemData.SYS_MSTYPE.ToString
            mscodeSTD(1).Data = SystemData.SYSCODE_STD.SYS_MODEL.ToString
            mscodeSTD(2).Data = SystemData.SYSCODE_STD.SYS_TYPE1.ToString
            mscodeSTD(3).Data = SystemData.SYSCODE_STD.SYS_TYPE2.ToString
            mscodeSTD(4).Data = SystemData.SYSCODE_STD.SYS_TYPE3.ToString
            mscodeSTD(5).Data = SystemData.SYSCODE_STD.SYS_GUIDE.ToString
            mscodeSTD(6).Data = SystemData.SYSCODE_STD.SYS_FIXED1.ToString
            mscodeSTD(7).Data = SystemData.SYSCODE_STD.SYS_FIXED2.ToString
            mscodeSTD(8).Data = SystemData.SYSCODE_STD.SYS_FIXED3.ToString
            mscodeSTD(9).Data = SystemData.SYSCODE_STD.SYS_RSPDI.ToString
            mscodeSTD(10).Data = SystemData.SYSCODE_STD.SYS_LPS.ToString
            mscodeSTD(11).Data = SystemData.SYSCODE_STD.SYS_PWR.ToString
            mscodeSTD(12).Data = SystemData.SYSCODE_STD.SYS_TREAT.ToString
            mscodeSTD(13).Data = SystemData.SYSCODE_STD.SYS_HBA.ToString
            ' The special code, the last entry in each table, is not converted with ToString. It
            ' is resized to the entry's DataSize instead.
            mscodeSTD(14).Data = SystemData.SYSCODE_STD.SYS_PROG.ToString
            ' DataSize指定文字列にフォーマット
            mscodeSTD(15).Data = LL50ACommon.ResizeStringdata(SystemData.SYSCODE_STD.SYS_TOKU, mscodeSTD(15).DataSize)
        Else
            ' 拡張タイプ
            ' Value情報のセット
            mscodeDTL(0).Data = SystemData.SYS_MSTYPE.ToString
            mscodeDTL(1).Data = SystemData.SYSCODE_DTL.SYS_MODEL.ToString
            mscodeDTL(2).Data = SystemData.SYSCODE_DTL.SYS_TYPE1.ToString
            mscodeDTL(3).Data = SystemData.SYSCODE_DTL.SYS_TYPE2.ToString
            mscodeDTL(4).Data = SystemData.SYSCODE_DTL.SYS_TYPE3.ToString
            mscodeDTL(5).Data = SystemData.SYSCODE_DTL.SYS_GUIDE.ToString
            mscodeDTL(6).Data = SystemData.SYSCODE_DTL.SYS_FIXED.ToString
            mscodeDTL(7).Data = SystemData.SYSCODE_DTL.SYS_OUTPUT1.ToString
            mscodeDTL(8).Data = SystemData.SYSCODE_DTL.SYS_OUTPUT2.ToString
            mscodeDTL(9).Data = SystemData.SYSCODE_DTL.SYS_PWR.ToString
            mscodeDTL(10).Data = SystemData.SYSCODE_DTL.SYS_TREAT.ToString
            mscodeDTL(11).Data = SystemData.SYSCODE_DTL.SYS_HBA.ToString
            mscodeDTL(12).Data = SystemData.SYSCODE_DTL.SYS_RET.ToString
            mscodeDTL(13).Data = SystemData.SYSCODE_DTL.SYS_E1.ToString
            mscodeDTL(14).Data = SystemData.SYSCODE_DTL.SYS_E2.ToString
            mscodeDTL(15).Data = SystemData.SYSCODE_DTL.SYS_E3.ToString
            mscodeDTL(16).Data = SystemData.SYSCODE_DTL.SYS_E4.ToString
            mscodeDTL(17).Data = SystemData.SYSCODE_DTL.SYS_PROG.ToString
            ' DataSize指定文字列にフォーマット
            mscodeDTL(18).Data = LL50ACommon.ResizeStringdata(SystemData.SYSCODE_DTL.SYS_TOKU, mscodeDTL(18).DataSize)
        End If

        ' システムパラメータの設定
        sys_param(0).Data = LL50ACommon.ResizeStringdata(SystemData.MCU_VER, sys_param(0).DataSize)
        ' Version strings are padded or cut to each entry's DataSize. PARA_VER at index 6 is
        ' stored as given.
        sys_param(1).Data = LL50ACommon.ResizeStringdata(SystemData.DCU_VER, sys_param(1).DataSize)
        sys_param(2).Data = LL50ACommon.ResizeStringdata(SystemData.ECU_VER_E1, sys_param(2).DataSize)
        sys_param(3).Data = LL50ACommon.ResizeStringdata(SystemData.ECU_VER_E2, sys_param(3).DataSize)
        sys_param(4).Data = LL50ACommon.ResizeStringdata(SystemData.ECU_VER_E3, sys_param(4).DataSize)
        sys_param(5).Data = LL50ACommon.ResizeStringdata(SystemData.ECU_VER_E4, sys_param(5).DataSize)
        sys_param(6).Data = SystemData.PARA_VER
        ' Indices 6, 7 and 8 are disabled so the final loop skips them. Index 7 (CTLMD) and index
        ' 8 (SMP) are written explicitly instead, and index 6 is never written.
        sys_param(6).Enabled = False
        sys_param(7).Data = SystemData.CTLMD.ToString
        sys_param(7).Enabled = False
        sys_param(8).Data = SystemData.SMP.ToString
        sys_param(8).Enabled = False
        sys_param(9).Data = SystemData.LADDER_USE.ToString
        sys_param(10).Data = LL50ACommon.ResizeStringdata(SystemData.SYS_HVER, sys_param(10).DataSize)

        ' With IsWriteALL False, only the SMP value at index 8 is written. The MS code, the
        ' calibration flag, the ladder selection and the other system values are left untouched.
        If IsWriteALL Then
            ' システムコード（一部）書き込み
            If SystemData.SYS_MSTYPE = 0 Then
                ' 標準タイプ
                For i = 0 To mscodeSTD.Length - 1
                    ' Every entry is written by its resolved No, including entries marked disabled
                    ' or invisible. The Enabled flag is honoured only in the sys_param loop.
                    _host.PAR_SetParameter(mscodeSTD(i).No, mscodeSTD(i).Data, PARAVER)
                Next
            Else
                ' 拡張タイプ
                For i = 0 To mscodeDTL.Length - 1
                    _host.PAR_SetParameter(mscodeDTL(i).No, mscodeDTL(i).Data, PARAVER)
                Next
            End If

            ' The calibration-write parameter is found by name rather than through a table. It
            ' receives 0 and then 1, in that order, so its final value is 1 after passing through
            ' 0.
            keyIndex = 0
            _host.PAR_GetParameterNoByName("PNO_CALIB_WRITE", keyIndex, PARAVER, IL5A_Host.DLLType.None)
            _host.PAR_SetParameter(keyIndex, 0.ToString, PARAVER)
            _host.PAR_SetParameter(keyIndex, 1.ToString, PARAVER)

            ' 計装ガイドチェックなし対応
            _host.PAR_SetParameter(sys_param(9).No, 0.ToString, PARAVER)
            ' ここで指定したコントロールにしないとDcuTypeの設定がかかった時に
            ' LADDERの内容が初期化されてしまう
            _host.PAR_SetParameter(sys_param(7).No, sys_param(7).Data, PARAVER)
        End If

        ' スモール点数書込み
        _host.PAR_SetParameter(sys_param(8).No, sys_param(8).Data, PARAVER)

        ' This loop writes the enabled sys_param entries: indices 0 to 5, 9 and 10. Index 9 was
        ' already set to 0 above, so its final value becomes LADDER_USE. Example: LADDER_USE 1
        ' results in a write of 0 and then a write of 1.
        If IsWriteALL Then
            ' その他パラメータ設定
            For i = 0 To sys_param.Length - 1
                ' マニュアルコントロール以下は書き込み対象外
                If Not sys_param(i).Enabled Then Continue For
                ' Entries are written in table order, so a later index is written after an earlier
                ' one.
                _host.PAR_SetParameter(sys_param(i).No, sys_param(i).Data, PARAVER)
            Next
        End If

    End Sub

#End Region

#Region "---< ファイル拡張子チェック >---"

    ''' <summary>
    ''' Matches the file extension case-insensitively and accepts the file only if the stored model
    ''' passes at least one check listed for that extension. dllType is set to None first, so every
    ''' False return leaves None. For example, ".T5D" with a model passing CheckUT520_Old returns
    ''' True with UT5xA. ".t4d", ".5td" and ".4td" also give UT5xA. ".t3d" and ".ttd" give UT3xA,
    ''' and ".p5d" and ".5pd" give UP5xA. Any other extension returns False.
    ''' </summary>
    Public Function CheckConvertModel(ByVal Path As String, ByVal _OldData As MDIParent.OldData, ByRef dllType As IL5A_Host.DLLType) As Boolean
        Dim fileName As String = System.IO.Path.GetFileName(Path)

        dllType = IL5A_Host.DLLType.None

        ' The And chains evaluate every check. The branch rejects the file only when all listed
        ' checks fail.
        If Trim(System.IO.Path.GetExtension(fileName)).Equals(".t5d", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UT550拡張系>--
            If Not CheckUT550_Old(_OldData.lSystem) And _
                Not CheckUT550_Enhance(_OldData.lSystem) And _
                Not CheckUT551_Enhance(_OldData.lSystem) And _
                Not CheckUT520_Old(_OldData.lSystem) And _
                Not CheckUT520_Enhance(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UT5xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".t4d", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UT450拡張系>--
            If Not CheckUT450_Enhance(_OldData.lSystem) And _
                Not CheckUT420_Enhance(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UT5xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".5td", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UT550固定系>--
            If Not CheckUT550_Old(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UT5xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".4td", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UT520固定系>--
            If Not CheckUT520_Old(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UT5xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".t3d", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UT350拡張系>--
            If Not CheckUT350_Enhance(_OldData.lSystem) And _
                Not CheckUT320_Enhance(_OldData.lSystem) And _
                Not CheckUT320(_OldData.lSystem) And _
                Not CheckUT350(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UT3xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".ttd", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UT350固定系>--
            If Not CheckUT351(_OldData.lSystem) And _
                Not CheckUT321(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UT3xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".p5d", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UP550/UT551固定系>--
            If Not CheckUP550_Enhance(_OldData.lSystem) And _
                Not CheckUP550(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UP5xA

        ElseIf Trim(System.IO.Path.GetExtension(fileName)).Equals(".5pd", StringComparison.CurrentCultureIgnoreCase) Then
            '--<UP550固定系>--
            If Not CheckUP550(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UP5xA

        Else
            Return False

        End If

        Return True
    End Function

    ''' <summary>
    ''' Handles the two pattern-file extensions. ".p5p" requires a UP550 model, while ".5pp" is
    ''' accepted without a model check. Unlike CheckConvertModel, dllType is not reset here, so on a
    ''' False return it keeps whatever value the caller passed in.
    ''' </summary>
    Public Function CheckConvertModel_PTN(ByVal Path As String, ByVal _OldData As MDIParent.OldData, ByRef dllType As IL5A_Host.DLLType) As Boolean
        Dim extension As String
        Dim fileName As String = System.IO.Path.GetFileName(Path)

        extension = Trim(System.IO.Path.GetExtension(fileName))
        If extension.Equals(".p5p", StringComparison.CurrentCultureIgnoreCase) Then
            If Not CheckUP550_Enhance(_OldData.lSystem) And _
                Not CheckUP550(_OldData.lSystem) Then

                Return False
            End If

            dllType = IL5A_Host.DLLType.UP5xA

        ElseIf extension.Equals(".5pp", StringComparison.CurrentCultureIgnoreCase) Then

            dllType = IL5A_Host.DLLType.UP5xA

        Else
            Return False

        End If

        Return True
    End Function

#End Region

    ' -- Change_SpecialValue --
    Public Function Change_SpecialValue(ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, _
                                        ByVal UTAConvTable As List(Of ConverterInfo), _
                                            ByVal _OldData As MDIParent.OldData, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        ' sv_String stays empty when the key name has no conversion entry or the conversion type
        ' matches no case below. That empty string still passes through the float formatting at
        ' the end.
        Dim sv_String As String = String.Empty
        Dim Index As Integer
        Dim convType As Integer

        ' 変換元データの状況より変換方法が変わる物を処理

        '---< 検索対象のインデックスを取得 >---
        Index = UTAConvTable.FindIndex(Function(value As ConverterInfo) value.KeyName = ParaInfo.paraKeyName)

        ' FindIndex returns the first entry whose KeyName equals the parameter key. Entries with
        ' duplicate keys after the first are never used.
        If Index <> -1 Then

            ' The conversion type depends on the source model, so one key can take different
            ' branches for different old files.
            convType = UTAConvTable(Index).GetConvTypeByModel(_OldData.lSystem)

            Select Case convType

                Case 0

                    ' Type 0 copies the raw value of one source register. DRegNo counts from 1, so
                    ' a DRegNo of 5 reads lData(4).
                    sv_String = _OldData.lData(UTAConvTable(Index).DRegNo - 1).ToString()

                Case 11

                    sv_String = Change_ZON(ParaInfo, _OldData.lSystem, _OldData, convErrorList)

                Case 22

                    sv_String = Change_BPS_E3(_OldData)

                Case 40 To 42

                    ' Range cases pass convType itself to the converter, which uses it to tell the
                    ' variants within one range apart. For example, 41 is handled by Change_DPC as
                    ' variant 41.
                    sv_String = Change_DPC(_OldData, convType, WorkData.SystemData)

                Case 80 To 81

                    sv_String = Change_Lock(_OldData, convType)

                Case 100 To 107

                    sv_String = Change_DIS(WorkData.SystemData, _OldData, convType)

                Case 150 To 151

                    sv_String = Change_LineParameter(ParaInfo.paraKeyName, WorkData.SystemData, _OldData, convType, convErrorList)

                Case 160 To 163

                    sv_String = Change_UNIT(_OldData, convType)

                Case 180 To 181
                    ' ユーザパラメータは一旦Changeした物をシステムデータにセットする
                    sv_String = Change_UserParameter(WorkData.SystemData, _OldData, convErrorList, convType)

                Case 190 To 191
                    sv_String = Change_SirenMode(_OldData, convType)

                Case 301 To 304

                    sv_String = Change_OT(WorkData.SystemData, _OldData, convType, ParaInfo.paraKeyName, convErrorList)

                Case 601 To 605

                    sv_String = Change_DRegister(convType, _OldData, convErrorList, UTAConvTable, WorkData.SystemData)

                Case 701 To 723

                    sv_String = Change_IRelay(ParaInfo, _OldData, convType, WorkData.SystemData, convErrorList)

                Case 901 To 984

                    sv_String = Change_Alarm(ParaInfo, WorkData.SystemData, _OldData, convType, convErrorList)

                Case 12111 To 12248

                    sv_String = Change_Alarm_Value(_OldData, convType, WorkData.SystemData)

                Case 14100 To 14220

                    sv_String = Change_OUTLimit(WorkData.SystemData, _OldData, convType)

                Case 2401 To 2402
                    sv_String = Change_CT_CTc(_OldData, convType)

                Case 21001 To 21013
                    ' Both group ranges use the same converter. They differ only in the count
                    ' passed: 21001 to 21013 take it from the G01 register, and 21101 to 21113
                    ' from the G03 register.
                    sv_String = Change_GroupR(_OldData, convType, _OldData.lData(GRegNo.G01_CALEFF_number))
                Case 21101 To 21113
                    sv_String = Change_GroupR(_OldData, convType, _OldData.lData(GRegNo.G03_CALEFF_number))

                Case 23001 To 23023

                    sv_String = Change_In_Out_LineParameter(convType, _OldData)

            End Select

        End If

        'データフォーマット用の仮パラメータ
        Dim sysInfo(0) As IL5A_Host.TS_PARAMETER_TABLE
        ' A one-entry table, used only here, resolves the parameter's type by its key name so the
        ' result can be formatted. It is not written anywhere.
        sysInfo(0).KeyName = ParaInfo.paraKeyName
        Host.Set_TS_PARAMETER_TABLEs(sysInfo, "", True)

        ' Only F32 parameters are reformatted through getDataReflectDp using ParaDecimalPoint.
        ' Every other type returns the converted string as is.
        If sysInfo(0).ParaType = IL5A_Host.TE_PARA_TYPE.type_F32 Then
            sv_String = Host.getDataReflectDp(sysInfo(0).KeyName, sv_String, True, ParaInfo.ParaDecimalPoint)
        End If

        Return sv_String
    End Function

    ' -- Change_SpecialValue UT3X--
    Public Function Change_SpecialValue_UT3X(ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, _
                                             ByVal UTAConvTable_UT3X As List(Of ConverterInfo_UT3x), ByVal _OldData As MDIParent.OldData, _
                                             ByRef convErrorList As List(Of ConvErrorInfo)) As String
        ' Follows the same lookup, dispatch and formatting flow as Change_SpecialValue, but uses
        ' the UT3x conversion table and the UT3x converters.
        Dim sv_String As String = String.Empty
        Dim Index As Integer
        Dim convType As Integer

        ' 変換元データの状況より変換方法が変わる物を処理

        '---< 検索対象のインデックスを取得 >---
        Index = UTAConvTable_UT3X.FindIndex(Function(value As ConverterInfo_UT3x) value.KeyName = ParaInfo.paraKeyName)

        ' A missing key leaves Index at -1, skips every converter and returns an empty string,
        ' formatted only if the parameter is F32.
        If Index <> -1 Then

            ' The conversion type is taken through the UT3-specific lookup on the stored model.
            convType = UTAConvTable_UT3X(Index).GetConvTypeByModel_UT3(_OldData.lSystem)

            Select Case convType

                Case 0

                    ' DRegNo is again 1-based, so DRegNo 1 reads lData(0).
                    sv_String = _OldData.lData(UTAConvTable_UT3X(Index).DRegNo - 1).ToString()

                Case 301 To 303

                    sv_String = Change_OT_UT3x(_OldData, convType)

                Case 401
                    sv_String = Change_ALNO_L1_UT3x(_OldData, convType)

                Case 501

                    sv_String = Change_IN1_UT3x(_OldData, convType)
                Case 601

                    sv_String = Change_UNIT_UT3x(_OldData, convType)

                Case 701

                    sv_String = Change_ERJC_UT3x(_OldData, convType)

                Case 801

                    sv_String = Change_RH_E0_UT3x(_OldData, convType)
                Case 802

                    sv_String = Change_RL_E0_UT3x(_OldData, convType)

                Case 901

                    sv_String = Change_CT_UT3x(_OldData, convType)
                Case 902

                    sv_String = Change_CTc_UT3x(_OldData, convType)

                Case 1001

                    sv_String = Change_BPS_E3_UT3x(_OldData, convType)

                Case 1101

                    sv_String = Change_HB1_UT3x(_OldData, convType)

                Case 1102
                    sv_String = Change_HB2_UT3x(_OldData, convType)

                Case 1201 To 1204
                    sv_String = Change_DRegister_UT3x(convType, _OldData, convErrorList, UTAConvTable_UT3X, WorkData.SystemData)

                Case 1301 To 1306

                    sv_String = Change_DIS_UT3x(ParaInfo.paraKeyName, WorkData.SystemData, _OldData, convType, convErrorList)

                ' The alarm types form five groups of three codes, each group in its own block of
                ' ten, for example 1401 to 1403 and 1441 to 1443. Codes such as 1404 or 1410 fall
                ' through and give an empty string.
                Case 1401 To 1403, 1411 To 1413, 1421 To 1423, 1431 To 1433, 1441 To 1443

                    sv_String = Change_Alarm_UT3(ParaInfo.paraKeyName, WorkData.SystemData, convType, _OldData, convErrorList)

                ' The alarm-value codes form three groups of four, 1501 to 1504, 1511 to 1514 and
                ' 1521 to 1524.
                Case 1501 To 1504, 1511 To 1514, 1521 To 1524

                    sv_String = Change_Alarm_Value_UT3x(_OldData, convType, WorkData.SystemData)

                ' The output-limit codes form two groups of five. Change_OUTLimit_UT3x receives
                ' the exact code so it can tell the variants apart.
                Case 1601 To 1605, 1611 To 1615

                    sv_String = Change_OUTLimit_UT3x(WorkData.SystemData, _OldData, convType)

                Case 1701
                    sv_String = UT3_ConvertABS(_OldData, convType)

            End Select

        End If

        'データフォーマット用の仮パラメータ
        Dim sysInfo(0) As IL5A_Host.TS_PARAMETER_TABLE
        ' The key name alone is enough for this type lookup. An empty version string and the True
        ' flag are passed, as in Change_SpecialValue.
        sysInfo(0).KeyName = ParaInfo.paraKeyName
        Host.Set_TS_PARAMETER_TABLEs(sysInfo, "", True)

        ' The decimal point comes from ParaInfo, not from the old file, so the final text follows
        ' the target parameter's definition.
        If sysInfo(0).ParaType = IL5A_Host.TE_PARA_TYPE.type_F32 Then
            sv_String = Host.getDataReflectDp(sysInfo(0).KeyName, sv_String, True, ParaInfo.ParaDecimalPoint)
        End If

        Return sv_String
    End Function

End Module
