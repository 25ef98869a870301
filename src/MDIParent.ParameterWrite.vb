' Writes an edited parameter set into the loaded parameter DLL and records what was written in a
' copy of the work data. It also implements the IL5A_Host services the DLL side calls back into.
' There are three write variants, differing only in their check classes, conversion table and
' conversion helpers. Each one clones _L5AWorkData's parameters into CloneData, feeds every
' incoming parameter to an RDV checker (and, in two variants, to four PYS_Check objects), then
' makes two passes that write through PAR_SetParameter, and finally reloads paraData with
' GetParaDataDLL. The host members convert decimal separators, cache register lists in AllNeptData
' by DLL type and version, collect DP sources, and forward other queries to _base.
Imports L5A_DataParameter = jp.co.welbetor.[is].UTAConv.IL5A_PAR.L5A_DataParameter
Imports IND.co.sysaza.PBTransfer.PRM
Imports System.Runtime.InteropServices.Marshal

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region " 宣言 "

#End Region

#Region "ユーティリティメソッド"

    ''' <summary>
    ''' Writes paraData into the DLL using UTAConvTable, RDV_Check and the four RCMD PYS_Check
    ''' objects. CloneData ends up as a copy of the work data whose entries hold the values actually
    ''' written; an entry whose written value came out empty has its paraKeyName cleared instead.
    ''' CloneData.ParameterData.paramInfo must be at least as long as the work data's array. On
    ''' return, paraData is replaced by what GetParaDataDLL reads back.
    ''' </summary>
    Private Sub WriteParaDataDLL(ByVal PARA_VER As String, ByRef paraData As L5A_DataParameter, ByRef convErrorList As List(Of ConvertMethod.ConvErrorInfo), ByVal CloneData As L5AData, Optional ByVal CancelErrMsg As Boolean = False)
        Try
#Region "pysタグのdd削除"
            ' One checker per RCMD type. They collect state during the scan loop below and are
            ' queried again in the write loop through IsPMD_PYS, Item, PMD_Value, PMD_No and
            ' IsMatch.
            Dim PYS_List As PYS_Check() _
                 = {New PYS_Check(PYS_Check.RCMD_Type.RCMD1), _
                    New PYS_Check(PYS_Check.RCMD_Type.RCMD2), _
                    New PYS_Check(PYS_Check.RCMD_Type.RCMD3), _
                    New PYS_Check(PYS_Check.RCMD_Type.RCMD4)}

            ' Each CloneData entry is replaced by the object returned from the work entry's Clone.
            ' Later assignments to CloneData go to those returned objects, not to the _L5AWorkData
            ' entries.
            For i As Integer = 0 To _L5AWorkData.ParameterData.paramInfo.Length - 1 Step 1 '現在のパラメータを退避
                CloneData.ParameterData.paramInfo(i) = DirectCast(_L5AWorkData.ParameterData.paramInfo(i).Clone, IL5A_PAR.ParameterInfomation)
            Next
#End Region

            'RDVタグと通信設定書き込みのｃｆｇ情報のチェック対象、即時チェック対象(RDV)を決めるクラス
            Dim rdv As RDV_Check = New RDV_Check

            '　＞＞Ver3.01追加
            'まず、なにがRDVタグかを決める
            For cntT3x As Integer = 0 To paraData.paramInfo.Length - 1

                ' The whole list is given to rdv before any write happens, so CanWritePID and the
                ' RDV_* values read in the write loop come from a checker that has already seen
                ' every parameter.
                rdv.SetRDV_Value(paraData.paramInfo(cntT3x).paraKeyName, paraData.paramInfo(cntT3x).paramNo, paraData.paramInfo(cntT3x).ParaData, _
                                 paraData.paramInfo(cntT3x).ParaType, paraData.paramInfo(cntT3x).ParaDecimalPoint, _L5AWorkData, paraData.paramInfo(cntT3x), _
                                 UTAConvTable, _OldData, convErrorList)

                For cntPYS As Integer = 0 To PYS_List.Length - 1

                    ' Every parameter is offered to all four checkers, together with its IsSkip
                    ' flag; each checker decides for itself whether the key concerns it.
                    PYS_List(cntPYS).SetValue(paraData.paramInfo(cntT3x).paraKeyName, paraData.paramInfo(cntT3x).paramNo, paraData.paramInfo(cntT3x).ParaData, _
                    paraData.paramInfo(cntT3x).ParaType, paraData.paramInfo(cntT3x).ParaDecimalPoint, paraData.paramInfo(cntT3x).IsSkip, _L5AWorkData, paraData.paramInfo(cntT3x), _
                    UTAConvTable, _OldData, convErrorList)

                Next

            Next
            ' ＜＜Ver3.01追加


            '通信設定情報書き込み用ワークパラメータ
            Dim dwpws As DoubleWriteParamList = New DoubleWriteParamList
            ' Refilled per parameter by CanDoubleWrite; its Hi/Low fields are only read when that
            ' call returned True.
            Dim dwp As DoubleWriteParamList.doubleWriteParam

            '通信設定ヘッダ書き込みフラグ
            Dim defaultWrFlag As Boolean = False

            Dim hasDoubleWrite As Boolean = False
            ' Holds the text before conversion; ProcessingDivision gets it as the source and
            ' ParaData as the target.
            Dim paraStr As String

            'Ver3.00追加（DLL対応_20121203）
            Dim targetStr As String

            'Ver3.00追加（DLL対応_20121203)
            Dim targetConvStr As String

            'データ属性 Add 2013/03/31
            Dim dataAttr As Integer

            ''ベースデータを書き込む

            '' ２回通信設定部分にパラメータを書き込む（２回目は、通信設定書き込み用パラメータを用意するため）
            For cntDMYRecord As Integer = 0 To 1

                ' Pass 0 (defaultWrFlag False) handles parameters whose
                ' IsCommunicationSettingParameter is False, and pass 1 handles those where it is
                ' True. Each parameter is therefore written once, and communication-setting
                ' parameters always come after all others. The progress bar still steps for every
                ' parameter in both passes: 50 parameters give 100 steps.
                For i As Integer = 0 To UBound(paraData.paramInfo) Step 1
                    ToolStripProgressBarConvert.PerformStep()
                    '通信設定書き込みの場合はパスする

                    If paraData.paramInfo(i).IsCommunicationSettingParameter = defaultWrFlag Then

                        'データ属性 より文字配列追加 2013/03/31
                        Select Case True

                            ' Select Case True takes the first branch whose condition is True.
                            ' SELECT and BIT values pass through untouched, STRING values are
                            ' padded, and every other type goes through ProcessingDivision.
                            Case (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_SELECT) _
                                Or (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_BIT)


                            Case (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_STRING)

                                ' Pads with spaces to ParaMaxByteLength - 1 characters; longer
                                ' text is left as is. Example: max length 9 and "AB" gives "AB"
                                ' plus 6 spaces, 8 characters. A ParaMaxByteLength of 0 makes the
                                ' width negative, and PadRight then throws.
                                paraData.paramInfo(i).ParaData = paraData.paramInfo(i).ParaData.PadRight(paraData.paramInfo(i).ParaMaxByteLength - 1, " "c)

                            Case Else

                                paraStr = paraData.paramInfo(i).ParaData
                                ' Only the style bits of ParaAttr are kept; they select the
                                ' conversion ProcessingDivision applies.
                                dataAttr = paraData.paramInfo(i).ParaAttr And IL5A_Host.PARA_ATBBIT.style

                                'Ver3.00 DLL対応_20121204
                                'パラメータの変換処理
                                Call ProcessingDivision(dataAttr, paraStr, paraData.paramInfo(i).ParaData, _L5AWorkData.SystemData.PARA_VER) 'DIVcode


                        End Select

                        'Ver3.10 SPECIFY値（変換考慮）出力関数追加
                        targetStr = ConvertMethod.Change_SpecialValue(_L5AWorkData, paraData.paramInfo(i), UTAConvTable, _OldData, _
                                                                      New List(Of ConvertMethod.ConvErrorInfo))

                        ' The error list passed to Change_SpecialValue just above is a new one
                        ' that is dropped. Conversion errors reach convErrorList only from the
                        ' second conversion inside the write branch. The unformatted value kept
                        ' here is what CanDoubleWrite receives.
                        targetConvStr = targetStr


                        ' The converted value is formatted for writing by type and decimal point.
                        ' PAR_IsNotLimitPara checks this formatted text, and when that check fails
                        ' this text is what CloneData receives.
                        targetStr = ConvertMethod.IntegerToF32WriteData(targetStr, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)


                        '二重書き込み分の考慮を行う
                        Dim isDoubleWrite As Boolean
                        ' A fresh dwp per parameter keeps Hi/Low data of an earlier parameter from
                        ' being written again.
                        dwp = New DoubleWriteParamList.doubleWriteParam

                        'Ver3.11 関数変更_20130123
                        isDoubleWrite = dwpws.CanDoubleWrite(paraData.paramInfo(i).paraKeyName, _
                                                             paraData.paramInfo(i).paramNo, _
                                                             targetConvStr, _
                                                             paraData.paramInfo(i).ParaType, _
                                                             paraData.paramInfo(i).ParaDecimalPoint, _
                                                             i, _
                                                             dwp)

                        '　書き込み確認機能追加（DLL対応_20121203）
                        If PAR_IsNotLimitPara(paraData.paramInfo(i).paramNo, targetStr, _L5AWorkData.SystemData.PARA_VER) Then

                            ' Set when any of the four checkers claims this key through IsPMD_PYS;
                            ' it then suppresses the generic write below.
                            Dim isPMD As Boolean = False

                            '▼　Ver3.01追加
                            'RDV,PVMD,RPV,RPV,A~Dタグでpysの書き込みを行う場合はtrue
                            For cntPYS As Integer = 0 To PYS_List.Length - 1
                                If PYS_List(cntPYS).IsPMD_PYS(paraData.paramInfo(i).paraKeyName) Then
                                    isPMD = True
                                    Exit For
                                End If
                            Next

                            ' Three outcomes matter below. Can_Write_RDV writes the RDV value.
                            ' Not_Write blocks the generic write. Any other result allows the
                            ' generic write only.
                            Dim chkRDV As RDVCheckResult = rdv.CanWritePID(paraData.paramInfo(i).paraKeyName)

                            ' Can_Write_RDV is not Not_Write, so the generic block below also runs
                            ' for this result. Unless isPMD is set, this parameter's own number is
                            ' then written again with its own converted value.
                            If chkRDV = RDVCheckResult.Can_Write_RDV Then

                                targetStr = ConvertMethod.IntegerToF32WriteData(rdv.RDV_Value, rdv.RDV_TYPE, rdv.RDV_DP)

                                ' This write to RDV_No happens before the empty check, so RDV_No
                                ' is sent the formatted text even when it is empty.
                                PAR_SetParameter(rdv.RDV_No, targetStr, _L5AWorkData.SystemData.PARA_VER)
                                If Not String.IsNullOrEmpty(targetStr) Then
                                    PAR_SetParameter(paraData.paramInfo(i).paramNo, targetStr, _L5AWorkData.SystemData.PARA_VER)
                                    CloneData.ParameterData.paramInfo(i).ParaData = targetStr
                                Else
                                    ' A cleared paraKeyName is how CloneData marks an entry that
                                    ' received no value.
                                    CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                                End If

                            End If

                            ' RDVの書き込みかつRCMD1~4のいずれかで書き込まれている場合書き込みを行わない
                            If chkRDV <> RDVCheckResult.Not_Write AndAlso (isPMD = False) Then

                                Dim WkData As String
                                ' Converting a second time, now with convErrorList, both records
                                ' the conversion errors and yields the value sent to the DLL.
                                WkData = ConvertMethod.Change_SpecialValue(_L5AWorkData, paraData.paramInfo(i), UTAConvTable, _OldData, _
                                                              convErrorList)
                                WkData = ConvertMethod.IntegerToF32WriteData(WkData, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)

                                If Not String.IsNullOrEmpty(WkData) Then
                                    PAR_SetParameter(paraData.paramInfo(i).paramNo, WkData, _L5AWorkData.SystemData.PARA_VER)
                                    CloneData.ParameterData.paramInfo(i).ParaData = WkData
                                Else
                                    CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                                End If

                            End If

                            ' The first checker whose Item accepts this key writes its own
                            ' PMD_Value to PMD_No. Exit For keeps any later checker from writing
                            ' for the same parameter.
                            For cntPYS As Integer = 0 To PYS_List.Length - 1

                                If PYS_List(cntPYS).Item(paraData.paramInfo(i).paraKeyName) Then

                                    targetStr = ConvertMethod.IntegerToF32WriteData( _
                                                                                    PYS_List(cntPYS).PMD_Value, _
                                                                                    PYS_List(cntPYS).PMD_TYPE, _
                                                                                    PYS_List(cntPYS).PMD_DP)
                                    ' The CloneData entry to update is found by the checker's
                                    ' IsMatch predicate, not by i. FindIndex returns -1 when
                                    ' nothing matches, and CloneData is then left as is.
                                    Dim idx As Integer = Array.FindIndex(Of IL5A_PAR.ParameterInfomation)(CloneData.ParameterData.paramInfo, _
                                                                                                          AddressOf PYS_List(cntPYS).IsMatch)

                                    If Not String.IsNullOrEmpty(targetStr) Then

                                        PAR_SetParameter(PYS_List(cntPYS).PMD_No, targetStr, _L5AWorkData.SystemData.PARA_VER)

                                        If idx > -1 Then
                                            CloneData.ParameterData.paramInfo(idx).ParaData = targetStr
                                        End If
                                    Else
                                        If idx > -1 Then
                                            CloneData.ParameterData.paramInfo(idx).paraKeyName = String.Empty
                                        End If
                                    End If

                                    Exit For
                                End If
                            Next

                            '▲　Ver3.01追加
                            If isDoubleWrite = True Then
                                ' The Hi and Low halves are each written to their own parameter
                                ' number and mirrored into CloneData at HiIndex and LowIndex,
                                ' which index CloneData.ParameterData.paramInfo directly.
                                targetStr = ConvertMethod.IntegerToF32WriteData(dwp.HiValue, dwp.HiParamType, dwp.HiDP)

                                PAR_SetParameter(dwp.HiParamNo, targetStr, _L5AWorkData.SystemData.PARA_VER)

                                Dim blockIdx1 As Integer = dwp.HiIndex
                                If Not String.IsNullOrEmpty(targetStr) Then
                                    CloneData.ParameterData.paramInfo(blockIdx1).ParaData = targetStr
                                Else
                                    CloneData.ParameterData.paramInfo(blockIdx1).paraKeyName = String.Empty
                                End If

                                ' The Low half follows the same pattern as the Hi half, with its
                                ' own type and decimal point.
                                targetStr = ConvertMethod.IntegerToF32WriteData(dwp.LowValue, dwp.LowParamType, dwp.LowDP)

                                PAR_SetParameter(dwp.LowParamNo, targetStr, _L5AWorkData.SystemData.PARA_VER)

                                Dim blockIdx2 As Integer = dwp.LowIndex
                                If Not String.IsNullOrEmpty(targetStr) Then
                                    CloneData.ParameterData.paramInfo(blockIdx2).ParaData = targetStr
                                Else
                                    CloneData.ParameterData.paramInfo(blockIdx2).paraKeyName = String.Empty
                                End If
                            End If

                        Else
                            '値が入っていない場合は何もしない
                            CloneData.ParameterData.paramInfo(i).ParaData = targetStr

                            ' PAR_IsNotLimitPara returned False, so nothing goes to the DLL;
                            ' CloneData only records the formatted text, or a cleared key when
                            ' that text is empty.
                            If String.IsNullOrEmpty(targetStr) Then
                                CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                            End If
                        End If

                    End If

                Next i
                '//////// 通信設定書き込み対象かどうかを切り替える /////////
                defaultWrFlag = Not defaultWrFlag

            Next cntDMYRecord

            '全てのパラメータを格納し返却する
            paraData = GetParaDataDLL(PARA_VER, False, True)

        Catch ex As Exception
            ' Throw without an argument rethrows the same exception, with its stack trace, to the
            ' caller.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Same two-pass write as WriteParaDataDLL, but using RDV_Check_UT3X, UTAConvTable_UT3X and
    ''' Change_SpecialValue_UT3X, with no PYS_Check objects. So no parameter is held back as a PMD
    ''' key, and no PMD numbers are written.
    ''' </summary>
    Private Sub WriteParaDataDLL_UT3X(ByVal PARA_VER As String, ByRef paraData As L5A_DataParameter, ByRef convErrorList As List(Of ConvertMethod.ConvErrorInfo), ByVal CloneData As L5AData, Optional ByVal CancelErrMsg As Boolean = False)
        Try

            ' Snapshot of the work data into CloneData; CloneData's array must be at least as long
            ' as the work data's.
            For i As Integer = 0 To _L5AWorkData.ParameterData.paramInfo.Length - 1 Step 1 '現在のパラメータを退避
                CloneData.ParameterData.paramInfo(i) = DirectCast(_L5AWorkData.ParameterData.paramInfo(i).Clone, IL5A_PAR.ParameterInfomation)
            Next

            'RDVタグと通信設定書き込みのｃｆｇ情報のチェック対象、即時チェック対象(RDV)を決めるクラス
            Dim rdv As RDV_Check_UT3X = New RDV_Check_UT3X

            '　＞＞Ver3.30追加
            'まず、なにがRDVタグかを決める
            For i As Integer = 0 To paraData.paramInfo.Length - 1

                ' All parameters are fed to the checker before the write loop, which only queries
                ' it.
                rdv.SetRDV_Value(paraData.paramInfo(i).paraKeyName, paraData.paramInfo(i).paramNo, paraData.paramInfo(i).ParaData, _
                                 paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint, _L5AWorkData, paraData.paramInfo(i), _
                                 UTAConvTable_UT3X, _OldData, convErrorList)

            Next

            '通信設定情報書き込み用ワークパラメータ
            Dim dwpws As DoubleWriteParamList = New DoubleWriteParamList
            Dim dwp As DoubleWriteParamList.doubleWriteParam

            '通信設定ヘッダ書き込みフラグ
            Dim defaultWrFlag As Boolean = False

            Dim hasDoubleWrite As Boolean = False
            Dim paraStr As String

            'Ver3.00追加（DLL対応_20121203）
            Dim targetStr As String

            'Ver3.00追加（DLL対応_20121203)
            Dim targetConvStr As String

            'データ属性 Add 2013/03/31
            Dim dataAttr As Integer

            ''ベースデータを書き込む

            '' ２回通信設定部分にパラメータを書き込む（２回目は、通信設定書き込み用パラメータを用意するため）
            For cntDMYRecord As Integer = 0 To 1

                ' Pass 0 writes the non-communication-setting parameters and pass 1 the
                ' communication-setting ones; the progress bar steps for every parameter in both
                ' passes.
                For i As Integer = 0 To UBound(paraData.paramInfo) Step 1
                    ToolStripProgressBarConvert.PerformStep()
                    '通信設定書き込みの場合はパスする

                    If paraData.paramInfo(i).IsCommunicationSettingParameter = defaultWrFlag Then

                        'データ属性 より文字配列追加 2013/03/31
                        Select Case True

                            Case (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_SELECT) _
                                Or (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_BIT)


                            Case (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_STRING)

                                ' Spaces pad STRING values to ParaMaxByteLength - 1 characters; a
                                ' length of 0 makes PadRight throw.
                                paraData.paramInfo(i).ParaData = paraData.paramInfo(i).ParaData.PadRight(paraData.paramInfo(i).ParaMaxByteLength - 1, " "c)

                            Case Else

                                paraStr = paraData.paramInfo(i).ParaData
                                dataAttr = paraData.paramInfo(i).ParaAttr And IL5A_Host.PARA_ATBBIT.style

                                'Ver3.00 DLL対応_20121204
                                'パラメータの変換処理
                                Call ProcessingDivision(dataAttr, paraStr, paraData.paramInfo(i).ParaData, _L5AWorkData.SystemData.PARA_VER) 'DIVcode


                        End Select

                        'Ver3.10 SPECIFY値（変換考慮）出力関数追加
                        'Ver3.30 関数変更_20130416
                        targetStr = ConvertMethod.Change_SpecialValue_UT3X(_L5AWorkData, paraData.paramInfo(i), UTAConvTable_UT3X, _OldData, _
                                                                      New List(Of ConvertMethod.ConvErrorInfo))

                        ' The conversion above uses a throwaway error list; errors are recorded
                        ' only by the second conversion at the generic write.
                        targetConvStr = targetStr


                        ' The formatted text is checked by PAR_IsNotLimitPara; the unformatted
                        ' targetConvStr goes to CanDoubleWrite.
                        targetStr = ConvertMethod.IntegerToF32WriteData(targetStr, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)


                        '二重書き込み分の考慮を行う
                        Dim isDoubleWrite As Boolean
                        dwp = New DoubleWriteParamList.doubleWriteParam

                        'Ver3.11 関数変更_20130123
                        isDoubleWrite = dwpws.CanDoubleWrite(paraData.paramInfo(i).paraKeyName, _
                                                             paraData.paramInfo(i).paramNo, _
                                                             targetConvStr, _
                                                             paraData.paramInfo(i).ParaType, _
                                                             paraData.paramInfo(i).ParaDecimalPoint, _
                                                             i, _
                                                             dwp)

                        '　書き込み確認機能追加（DLL対応_20121203）
                        If PAR_IsNotLimitPara(paraData.paramInfo(i).paramNo, targetStr, _L5AWorkData.SystemData.PARA_VER) Then

                            ' Can_Write_RDV writes the RDV value and then also falls into the
                            ' generic write; Not_Write skips both.
                            Dim chkRDV As RDVCheckResult = rdv.CanWritePID(paraData.paramInfo(i).paraKeyName)

                            If chkRDV = RDVCheckResult.Can_Write_RDV Then

                                targetStr = ConvertMethod.IntegerToF32WriteData(rdv.RDV_Value, rdv.RDV_TYPE, rdv.RDV_DP)

                                ' RDV_No is written before the empty check, so it also receives
                                ' empty text.
                                PAR_SetParameter(rdv.RDV_No, targetStr, _L5AWorkData.SystemData.PARA_VER)
                                If Not String.IsNullOrEmpty(targetStr) Then
                                    PAR_SetParameter(paraData.paramInfo(i).paramNo, targetStr, _L5AWorkData.SystemData.PARA_VER)
                                    CloneData.ParameterData.paramInfo(i).ParaData = targetStr
                                Else
                                    CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                                End If

                            End If

                            ' With no isPMD condition in this variant, every result other than
                            ' Not_Write writes the parameter's own converted value, and
                            ' convErrorList collects its conversion errors.
                            If chkRDV <> RDVCheckResult.Not_Write Then

                                Dim WkData As String
                                WkData = ConvertMethod.Change_SpecialValue_UT3X(_L5AWorkData, paraData.paramInfo(i), UTAConvTable_UT3X, _OldData, _
                                                              convErrorList)
                                WkData = ConvertMethod.IntegerToF32WriteData(WkData, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)

                                If Not String.IsNullOrEmpty(WkData) Then
                                    PAR_SetParameter(paraData.paramInfo(i).paramNo, WkData, _L5AWorkData.SystemData.PARA_VER)
                                    CloneData.ParameterData.paramInfo(i).ParaData = WkData
                                Else
                                    CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                                End If

                            End If

                            ' The double-write pair is written after the parameter itself and
                            ' mirrored into CloneData at HiIndex and LowIndex.
                            If isDoubleWrite = True Then
                                targetStr = ConvertMethod.IntegerToF32WriteData(dwp.HiValue, dwp.HiParamType, dwp.HiDP)

                                PAR_SetParameter(dwp.HiParamNo, targetStr, _L5AWorkData.SystemData.PARA_VER)

                                Dim blockIdx1 As Integer = dwp.HiIndex
                                If Not String.IsNullOrEmpty(targetStr) Then
                                    CloneData.ParameterData.paramInfo(blockIdx1).ParaData = targetStr
                                Else
                                    CloneData.ParameterData.paramInfo(blockIdx1).paraKeyName = String.Empty
                                End If

                                targetStr = ConvertMethod.IntegerToF32WriteData(dwp.LowValue, dwp.LowParamType, dwp.LowDP)

                                PAR_SetParameter(dwp.LowParamNo, targetStr, _L5AWorkData.SystemData.PARA_VER)

                                Dim blockIdx2 As Integer = dwp.LowIndex
                                If Not String.IsNullOrEmpty(targetStr) Then
                                    CloneData.ParameterData.paramInfo(blockIdx2).ParaData = targetStr
                                Else
                                    CloneData.ParameterData.paramInfo(blockIdx2).paraKeyName = String.Empty
                                End If
                            End If

                        Else
                            '値が入っていない場合は何もしない
                            CloneData.ParameterData.paramInfo(i).ParaData = targetStr

                            ' The limit check failed: CloneData keeps the formatted text, and an
                            ' empty result clears the key.
                            If String.IsNullOrEmpty(targetStr) Then
                                CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                            End If
                        End If

                    End If

                Next i
                '//////// 通信設定書き込み対象かどうかを切り替える /////////
                defaultWrFlag = Not defaultWrFlag

            Next cntDMYRecord

            '全てのパラメータを格納し返却する
            paraData = GetParaDataDLL(PARA_VER, False, True)

        Catch ex As Exception
            ' Rethrows the original exception unchanged.
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' UP5x variant of the two-pass write, using SetRDV_Value_UP5, SetValue_UP5x,
    ''' UTAConvTable_UP5X, Change_SpecialValue_UP5x and IsMatch_PYS. It has no Try block, so any
    ''' exception reaches the caller directly. A failure partway leaves whatever PAR_SetParameter
    ''' already wrote, and paraData is not reloaded.
    ''' </summary>
    Private Sub WriteParaDataDLL_UP5x(ByVal PARA_VER As String, ByRef paraData As L5A_DataParameter, ByRef convErrorList As List(Of ConvertMethod.ConvErrorInfo), ByVal CloneData As L5AData, Optional ByVal CancelErrMsg As Boolean = False)


        '　宣言------------------------------------------------------------------------
        For i As Integer = 0 To _L5AWorkData.ParameterData.paramInfo.Length - 1 Step 1 '現在のパラメータを退避
            ' Runs before anything else, so CloneData starts as a copy of the work data even if a
            ' later step throws.
            CloneData.ParameterData.paramInfo(i) = DirectCast(_L5AWorkData.ParameterData.paramInfo(i).Clone, IL5A_PAR.ParameterInfomation)
        Next

#Region "pysタグのdd削除"
        ' The four RCMD checkers, each given every parameter in the scan loop below.
        Dim PYS_List As PYS_Check() = {New PYS_Check(PYS_Check.RCMD_Type.RCMD1), _
                                       New PYS_Check(PYS_Check.RCMD_Type.RCMD2), _
                                       New PYS_Check(PYS_Check.RCMD_Type.RCMD3), _
                                       New PYS_Check(PYS_Check.RCMD_Type.RCMD4)}
#End Region

        'RDVタグと通信設定書き込みのｃｆｇ情報のチェック対象、即時チェック対象(RDV)を決めるクラス
        Dim rdv As RDV_Check = New RDV_Check

        '　＞＞Ver3.40追加
        '　RDVタグの定義--------------------------------------------------------------
        For i As Integer = 0 To paraData.paramInfo.Length - 1

            ' The scan fills the RDV checker and all four RCMD checkers from the complete list
            ' before the first write.
            rdv.SetRDV_Value_UP5(paraData.paramInfo(i).paraKeyName, paraData.paramInfo(i).paramNo, paraData.paramInfo(i).ParaData, _
                             paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint, _L5AWorkData, paraData.paramInfo(i), _
                             UTAConvTable_UP5X, _OldData, convErrorList)

            '　＞＞RCMD 操作パラメータの定義----------------------------------------------
            '　書き込みするﾊﾟﾗﾒｰﾀがRCMD1~4かを判定
            For n As Integer = 0 To PYS_List.Length - 1
                ' IsSkip is passed along so each checker can take it into account when recording
                ' the parameter.
                PYS_List(n).SetValue_UP5x(paraData.paramInfo(i).paraKeyName, paraData.paramInfo(i).paramNo, paraData.paramInfo(i).ParaData, _
                                               paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint, paraData.paramInfo(i).IsSkip, _L5AWorkData, paraData.paramInfo(i), _
                                               UTAConvTable_UP5X, _OldData, convErrorList)
            Next


        Next
        ' ＜＜Ver3.40-------------------------------------------------------------------

        ' ＞＞宣言

        Dim dwpws As DoubleWriteParamList = New DoubleWriteParamList
        Dim dwp As DoubleWriteParamList.doubleWriteParam
        Dim defaultWrFlag As Boolean = False
        Dim hasDoubleWrite As Boolean = False
        Dim paraStr As String
        Dim targetStr As String
        Dim targetConvStr As String

        ''ベースデータを書き込む

        '' ２回通信設定部分にパラメータを書き込む（２回目は、通信設定書き込み用パラメータを用意するため）
        For cntDMYRecord As Integer = 0 To 1

            ' Pass 0 handles parameters with IsCommunicationSettingParameter False and pass 1
            ' those with it True; the progress bar steps twice per parameter overall.
            For i As Integer = 0 To UBound(paraData.paramInfo) Step 1
                ToolStripProgressBarConvert.PerformStep()
                '通信設定書き込みの場合はパスする

                If paraData.paramInfo(i).IsCommunicationSettingParameter = defaultWrFlag Then

                    'データ属性 より文字配列追加 2013/03/31
                    Select Case True

                        Case (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_SELECT) _
                            Or (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_BIT)


                        Case (paraData.paramInfo(i).ParaType = IL5A_Host.TE_PARA_TYPE.type_STRING)

                            ' Spaces pad STRING values to ParaMaxByteLength - 1 characters; longer
                            ' text stays unchanged.
                            paraData.paramInfo(i).ParaData = paraData.paramInfo(i).ParaData.PadRight(paraData.paramInfo(i).ParaMaxByteLength - 1, " "c)

                        Case Else

                            '　＞＞Ver3.40追加
                            '　パラメータの変換処理--------------------------------------------------------------------
                            paraStr = paraData.paramInfo(i).ParaData
                            ' The style bits of ParaAttr are masked inline here to choose the
                            ' conversion.
                            Call ProcessingDivision(paraData.paramInfo(i).ParaAttr And IL5A_Host.PARA_ATBBIT.style, paraStr, paraData.paramInfo(i).ParaData, _L5AWorkData.SystemData.PARA_VER) 'DIVcode


                    End Select
                    '*****************************************************************************************************

                    '　＞＞Ver3.40追加
                    'SPECIFY値（変換考慮）出力関数追加
                    targetStr = ConvertMethod.Change_SpecialValue_UP5x(_L5AWorkData, paraData.paramInfo(i), UTAConvTable_UP5X, _OldData, _
                                                                  New List(Of ConvertMethod.ConvErrorInfo))

                    ' The unformatted value kept here goes to CanDoubleWrite, while the formatted
                    ' targetStr is used by the limit check and the else branch. Errors from this
                    ' conversion are discarded.
                    targetConvStr = targetStr
                    targetStr = ConvertMethod.IntegerToF32WriteData(targetStr, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)
                    '******************************************************************************************************************************


                    '二重書き込み分の考慮を行う
                    '変数の宣言を行う

                    Dim isDoubleWrite As Boolean
                    dwp = New DoubleWriteParamList.doubleWriteParam

                    isDoubleWrite = dwpws.CanDoubleWrite(paraData.paramInfo(i).paraKeyName, _
                                                         paraData.paramInfo(i).paramNo, _
                                                         targetConvStr, _
                                                         paraData.paramInfo(i).ParaType, _
                                                         paraData.paramInfo(i).ParaDecimalPoint, _
                                                         i, _
                                                         dwp)

                    '　書き込み確認機能追加（DLL対応_20121212）
                    If PAR_IsNotLimitPara(paraData.paramInfo(i).paramNo, targetStr, _L5AWorkData.SystemData.PARA_VER) Then

                        '　＞＞Ver3.40追加
                        '　＞＞RCMD1~4をチェック
                        Dim isPMD As Boolean = False
                        ' isPMD marks keys that one of the RCMD checkers handles, so the generic
                        ' write below skips them.
                        For n As Integer = 0 To PYS_List.Length - 1
                            If PYS_List(n).IsPMD_PYS(paraData.paramInfo(i).paraKeyName) Then
                                isPMD = True
                                Exit For
                            End If
                        Next
                        '　＜＜Ver3.40 EDIT END

                        'RDVタグの書き込み
                        Dim WkData As String
                        Dim chkRDV As RDVCheckResult
                        ' WkData, not targetStr, carries every value written in this branch, so
                        ' targetStr is left at the value PAR_IsNotLimitPara checked.
                        chkRDV = rdv.CanWritePID(paraData.paramInfo(i).paraKeyName)

                        If chkRDV = RDVCheckResult.Can_Write_RDV Then

                            ' RDV_No is written before the empty check and so also receives empty
                            ' text.
                            WkData = ConvertMethod.IntegerToF32WriteData(rdv.RDV_Value, rdv.RDV_TYPE, rdv.RDV_DP)
                            PAR_SetParameter(rdv.RDV_No, WkData, _L5AWorkData.SystemData.PARA_VER)

                            If Not String.IsNullOrEmpty(WkData) Then
                                PAR_SetParameter(paraData.paramInfo(i).paramNo, WkData, _L5AWorkData.SystemData.PARA_VER)
                                CloneData.ParameterData.paramInfo(i).ParaData = WkData
                            Else
                                CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                            End If

                        End If

                        ' Runs for Can_Write_RDV as well, so such a parameter gets the RDV value
                        ' and then its own converted value, unless it is a PMD key. The conversion
                        ' errors from this call go to convErrorList.
                        If chkRDV <> RDVCheckResult.Not_Write AndAlso (isPMD = False) Then

                            'RDVかつRCMD1~4ではない場合の書き込み

                            'パラメータの変換処理
                            WkData = ConvertMethod.Change_SpecialValue_UP5x(_L5AWorkData, paraData.paramInfo(i), UTAConvTable_UP5X, _OldData, _
                                                           convErrorList)
                            WkData = ConvertMethod.IntegerToF32WriteData(WkData, paraData.paramInfo(i).ParaType, paraData.paramInfo(i).ParaDecimalPoint)

                            If Not String.IsNullOrEmpty(WkData) Then
                                PAR_SetParameter(paraData.paramInfo(i).paramNo, WkData, _L5AWorkData.SystemData.PARA_VER)
                                CloneData.ParameterData.paramInfo(i).ParaData = WkData
                            Else
                                CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                            End If

                        End If

                        '!//////////////////RCMD比較コード このルーチンで比較してから行う.バージョン依存/////////////////////////
                        For n As Integer = 0 To PYS_List.Length - 1

                            ' Only the first checker whose Item accepts the key writes its PMD
                            ' value; Exit For stops the search there.
                            If PYS_List(n).Item(paraData.paramInfo(i).paraKeyName) Then

                                WkData = ConvertMethod.IntegerToF32WriteData( _
                                                                              PYS_List(n).PMD_Value, _
                                                                              PYS_List(n).PMD_TYPE, _
                                                                              PYS_List(n).PMD_DP)

                                ' The CloneData entry is located with IsMatch_PYS; -1 means no
                                ' entry matches and CloneData stays unchanged.
                                Dim idx As Integer = Array.FindIndex(CloneData.ParameterData.paramInfo, _
                                                                     AddressOf PYS_List(n).IsMatch_PYS)

                                If Not String.IsNullOrEmpty(WkData) Then
                                    PAR_SetParameter(PYS_List(n).PMD_No, WkData, _L5AWorkData.SystemData.PARA_VER)

                                    If idx > -1 Then
                                        CloneData.ParameterData.paramInfo(idx).ParaData = WkData
                                    End If
                                Else
                                    If idx > -1 Then
                                        CloneData.ParameterData.paramInfo(idx).paraKeyName = String.Empty
                                    End If
                                End If

                                Exit For

                            End If
                        Next
                        '!////////////////////////////////////////////////////////////////////////////////////////////////////////////

                        '二重書き込み分の考慮を行う
                        If isDoubleWrite = True Then
                            ' The Hi and Low halves each go to their own parameter number and are
                            ' mirrored into CloneData at HiIndex and LowIndex.
                            WkData = ConvertMethod.IntegerToF32WriteData(dwp.HiValue, dwp.HiParamType, dwp.HiDP)

                            PAR_SetParameter(dwp.HiParamNo, WkData, _L5AWorkData.SystemData.PARA_VER)

                            Dim blockIdx1 As Integer = dwp.HiIndex
                            If Not String.IsNullOrEmpty(WkData) Then
                                CloneData.ParameterData.paramInfo(blockIdx1).ParaData = WkData
                            Else
                                CloneData.ParameterData.paramInfo(blockIdx1).paraKeyName = String.Empty
                            End If

                            WkData = ConvertMethod.IntegerToF32WriteData(dwp.LowValue, dwp.LowParamType, dwp.LowDP)

                            PAR_SetParameter(dwp.LowParamNo, WkData, _L5AWorkData.SystemData.PARA_VER)

                            Dim blockIdx2 As Integer = dwp.LowIndex
                            If Not String.IsNullOrEmpty(WkData) Then
                                CloneData.ParameterData.paramInfo(blockIdx2).ParaData = WkData
                            Else
                                CloneData.ParameterData.paramInfo(blockIdx2).paraKeyName = String.Empty
                            End If


                        End If
                        '       　＜＜Ver3.40--------------------------------------------------------------------------------------------------------

                    Else
                        '値が入っていない場合は何もしない
                        CloneData.ParameterData.paramInfo(i).ParaData = targetStr

                        ' The limit check failed, so nothing is written; an empty formatted value
                        ' clears the key in CloneData.
                        If String.IsNullOrEmpty(targetStr) Then
                            CloneData.ParameterData.paramInfo(i).paraKeyName = String.Empty
                        End If
                    End If

                End If

            Next i

            '//////// 通信設定書き込み対象かどうかを切り替える /////////
            defaultWrFlag = Not defaultWrFlag

        Next cntDMYRecord
        '全てのパラメータを格納し返却する
        paraData = GetParaDataDLL(PARA_VER, False, True)


    End Sub

#End Region

    ''' <summary>
    ''' IsNumeric is judged by the current culture. Text it rejects is returned unchanged; otherwise
    ''' every comma becomes a period, e.g. "1,5" becomes "1.5".
    ''' </summary>
    Public Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String) As String Implements IL5A_Host.ExGlobalNumberToPeriodNumber
        If Not IsNumeric(DataValue) Then
            Return DataValue
        End If

        Return DataValue.Replace(",", ".")
    End Function
    ''' <summary>
    ''' Inverse of ExGlobalNumberToPeriodNumber: every period is replaced by the current culture's
    ''' decimal separator, e.g. "1.5" becomes "1,5" where that separator is a comma. Non-numeric
    ''' text is returned unchanged.
    ''' </summary>
    Public Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String Implements IL5A_Host.ExPeriodNumberToGlobalNumber
        If Not IsNumeric(DataValue) Then
            Return DataValue
        End If
        Return DataValue.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
    End Function


    ''' <summary>
    ''' NeptuneのRegister一覧
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetALLRegister(Optional ByVal DLLVersion As String = "", _
                           Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None _
                               ) As IL5A_Host.NeptuneResource Implements IL5A_Host.GetALLRegister

        ' Returns the register list for a DLL type and version, reading it from the DLL only when
        ' AllNeptData holds no entry for that pair.
        Dim ret As New IL5A_Host.NeptuneResource
        Dim wkDllType As IL5A_Host.DLLType = dllType
        Dim wkParaVer As String = DLLVersion
        ' indexOfNeptData takes both arguments ByRef, so the working copies may come back filled
        ' with _base's default type and latest version. The cache entry is stored under those
        ' resolved values, while PAR_GetResorceInfo still gets the caller's original arguments.
        Dim index As Integer = indexOfNeptData(wkDllType, wkParaVer)

        ' On a miss, resources are read from index 0 upward until PAR_GetResorceInfo returns
        ' False, each text added with "|" as separator. When _base is Nothing, the lookup always
        ' returns -1, so every call reads again and appends another entry.
        If index = -1 Then
            Dim resourceIndex As Integer = 0
            Dim resourceText As String = String.Empty
            While (PAR_GetResorceInfo(0, resourceIndex, resourceText, DLLVersion, dllType))
                ' DBC格納用配列にパラメータを格納する
                ret.Add(resourceText, "|")
                resourceIndex += 1
            End While

            ' The new entry is keyed by the resolved type and version, so a later call with empty
            ' arguments finds it when the defaults resolve to the same pair.
            Dim manData As New ManageNeptune
            manData.dllType = wkDllType
            manData.paraVer = wkParaVer
            manData.neptData = ret
            AllNeptData.Add(manData)
        Else
            ' Hit: returns the list stored by an earlier call without asking the DLL.
            ret = AllNeptData(index).neptData
        End If

        Return ret

    End Function

    ''' <summary>
    ''' dlltype,DLLVersionが該当するリストのindex取得
    ''' </summary>
    ''' <param name="dllType"></param>
    ''' <param name="paraVer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function indexOfNeptData(ByRef dllType As IL5A_Host.DLLType, ByRef paraVer As String) As Integer

        ' Without _base no defaults can be resolved, so every lookup counts as a miss.
        If IsNothing(_base) Then
            Return -1
        End If

        ' DLLType.None is replaced by _base's type; the ByRef parameter passes this back to the
        ' caller.
        If dllType = IL5A_Host.DLLType.None Then
            dllType = _base.GetDLLType(IL5A_Host.DLLType.None)
        End If

        ' An empty or Nothing version is replaced by _base's latest version for the resolved type.
        If String.IsNullOrEmpty(paraVer) Then
            paraVer = _base.GetLatestPARA_VER(dllType)
        End If

        Dim i As Integer
        ' Linear search returning the first entry whose type matches and whose version is
        ' String.Equals, which is ordinal and case-sensitive; -1 if none match.
        For i = 0 To AllNeptData.Count - 1
            Dim nepData As ManageNeptune = AllNeptData(i)
            If nepData.dllType = dllType And _
                AllNeptData(i).paraVer.Equals(paraVer) Then
                Return i
            End If
        Next
        Return -1
    End Function


    ''' <summary>
    ''' Reads DP source records from index 0 until PAR_GetDpSourceInfo returns False, filling
    ''' DPList. It returns a Hashtable whose keys are the distinct source values, each mapped to 0.
    ''' DPList is set to Nothing first, so any array the caller passed in is discarded.
    ''' </summary>
    Public Function GetDPList_HashTable(ByRef DPList() As IL5A_Host.DPList, ByVal DLLVersion As String) As Hashtable Implements IL5A_Host.GetDPList_HashTable
        Dim srcList As New Hashtable

        'ソースリストをハッシュテーブルに登録
        DPList = Nothing
        ' The array is grown by one slot before each read. The slot of the failed read is removed
        ' after the loop: three records leave indices 0 to 2, and no records leave an empty array.
        Dim index As Integer = 0
        Do
            'DPリスト　メモリ確保
            ReDim Preserve DPList(index)

            'DP情報取得（HULFT対応切り分け_20121017）
            If PAR_GetDpSourceInfo(index, DPList(index).PNo, DPList(index).DRegNo, DPList(index).DPType, DPList(index).src, DLLVersion) = False Then
                Exit Do
            End If

            'DPsourceの個数をメモリ作成
            ReDim DPList(index).srcDP(0 To DPList(index).src.Length - 1)

            'ソースタグの追加(重複を加味する)
            For srcIdx As Integer = 0 To DPList(index).src.Length - 1

                ' A source value of 65535 ends this record's source list; values after it are not
                ' added.
                If DPList(index).src(srcIdx).Equals(65535) = True Then
                    '65535があったらやめる
                    Exit For

                Else

                    '重複しているかを確認する
                    If srcList.ContainsKey(DPList(index).src(srcIdx)) = False Then

                        '含まれていない場合、追加する
                        srcList.Add(DPList(index).src(srcIdx), 0)
                    Else
                        ' バグ194の回避策：すでに存在する場合、何もしない
                    End If
                End If

            Next srcIdx
            ' The next record index; the loop ends only when the DLL reports no record at this
            ' index.
            index += 1
        Loop
        'メモリ削除
        ReDim Preserve DPList(index - 1)

        ' Keys are unique across all records, because a value already present is skipped rather
        ' than added again.
        Return srcList

    End Function
    ''' <summary>
    ''' Always asks _base with DLLType.None.
    ''' </summary>
    Public Function GetLatestPARA_VER() As String Implements IL5A_Host.GetLatestPARA_VER
        Return _base.GetLatestPARA_VER(IL5A_Host.DLLType.None)
    End Function

    ''' <summary>
    ''' Forwards to _base; the optional type defaults to DLLType.None.
    ''' </summary>
    Public Overloads Function NPTPAR_LIST(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String() Implements IL5A_Host.NPTPAR_LIST
        Return _base.NPTPAR_LIST(dllType)
    End Function

    ''' <summary>
    ''' Forwards to _base, which fills RegStart and RegEnd for parameter pno and returns its result.
    ''' </summary>
    Public Overloads Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_DRegNo
        Return _base.PAR_DRegNo(pno, RegStart, RegEnd, DLLVersion)
    End Function

End Class
