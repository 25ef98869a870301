Partial Public Module ConvertMethod

#Region "GLOBAL Parameter CONVERT INFO"

    ''' <summary>
    ''' Sets the TMRT_DP.
    ''' </summary>
    ''' <param name="ptn">The PTN.</param>
    ''' <param name="segNo">The seg no.</param>
    Public Sub SetTMRT_DP(ByVal ptn As IL5A_STP.PatternData, ByVal segNo As Integer)

        ' The segment-time decimal point needs both the segment's PNO_SEG_TMRT entry and the
        ' pattern's PNO_PV_DP_L1 base parameter.
        Dim pno_seg_tmrt As Integer = GetParaIndexByName(ptn.PROG_SEG(segNo).paramInfo, "PNO_SEG_TMRT")
        Dim pno_pk1 As IL5A_PAR.ParameterInfomation = ptn.BaseParameter.Item("PNO_PV_DP_L1")

        ' When either is missing, the segment's decimal point is left as it was rather than being
        ' reset to 0.
        If pno_seg_tmrt = -1 OrElse IsNothing(pno_pk1) Then Return

        ' The segment's decimal point follows PNO_PV_DP_L1 only when IsSEGT_TMRT holds and the
        ' segment's target differs from the level it starts from. In every other case it is 0.
        Dim dp_tmrt As Integer = -1
        If IsSEGT_TMRT(ptn.BaseParameter) Then
            If IsSEG_LAMP(ptn, segNo) Then
                ' ParaData must convert to Integer here, or CInt throws.
                dp_tmrt = CInt(pno_pk1.ParaData)
            Else
                dp_tmrt = 0
            End If
        Else
            dp_tmrt = 0
        End If

        ptn.PROG_SEG(segNo).paramInfo(pno_seg_tmrt).ParaDecimalPoint = dp_tmrt

    End Sub

    ''' <summary>
    ''' Determines whether [is SEG_ LAMP] [the specified PTN].
    ''' </summary>
    ''' <param name="ptn">The PTN.</param>
    ''' <param name="segNo">The seg no.</param>
    ''' <returns><c>true</c> if [is SEG_ LAMP] [the specified PTN]; otherwise, <c>false</c>.</returns>
    Private Function IsSEG_LAMP(ByVal ptn As IL5A_STP.PatternData, ByVal segNo As Integer) As Boolean
        ' In a Boolean function, Return Nothing returns False. An out-of-range segment or a
        ' missing TSP entry therefore counts the same as equal setpoints, so SetTMRT_DP writes 0.
        ' A negative segNo is not caught here and fails when it is used as an index.
        If ptn.PROG_SEG.Length <= segNo Then Return Nothing

        Dim ssp1, ssp2 As Double
        Dim index As Integer
        ' A segment starts from the previous segment's target setpoint. Segment 0 has no previous
        ' segment, so it starts from the pattern's PNO_PTN_SSP1.
        If segNo <> 0 Then
            index = GetParaIndexByName(ptn.PROG_SEG(segNo - 1).paramInfo, "PNO_SEG_TSP")
            If index = -1 Then Return Nothing

            ' Double.Parse uses the current culture and throws on empty or non-numeric data. Those
            ' cases are not turned into False.
            ssp2 = Double.Parse(ptn.PROG_SEG(segNo - 1).paramInfo(index).ParaData)
        Else
            index = GetParaIndexByName(ptn.PROG_STAT.paramInfo, "PNO_PTN_SSP1")
            If index = -1 Then Return Nothing

            ssp2 = Double.Parse(ptn.PROG_STAT.paramInfo(index).ParaData)
        End If

        index = GetParaIndexByName(ptn.PROG_SEG(segNo).paramInfo, "PNO_SEG_TSP")
        If index = -1 Then Return Nothing

        ssp1 = Double.Parse(ptn.PROG_SEG(segNo).paramInfo(index).ParaData)

        ' This is an exact comparison of parsed Doubles, so "10" and "10.0" count as equal.
        If ssp2 = ssp1 Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region

#Region "Set parameters to host"
    ''' <summary>
    ''' Fills each entry of paraConv in place with attributes read from the host. The first host
    ''' call that fails returns False, and entries already filled keep their new values. An empty
    ''' array returns True.
    ''' </summary>
    Public Function Set_TS_PATTERN_TABLEs(ByVal paraConv() As IL5A_Host.TS_PARAMETER_TABLE, Optional ByVal dllVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal ptnNo As Integer = 1, Optional ByVal segNo As Integer = 1) As Boolean
        Dim area As IL5A_Host.TE_PARA_AREA = IL5A_Host.TE_PARA_AREA.area_none
        Dim i As Integer
        Dim ret As Boolean
        Dim byteLen As Integer
        Dim i_DP As IL5A_Host.TE_PARA_DP = IL5A_Host.TE_PARA_DP.dp_0
        Dim i_Type As Integer = 0
        '=====================================================================
        ' 変数初期化
        '=====================================================================
        Dim No As Integer
        Dim Mark As String = "" '0
        Dim Name As String = "" '1
        Dim Data As String = ""  '2
        Dim Unit As String = "" '3
        Dim sKeyName As String = "" '4
        Dim DCUName As String = "" '5
        Dim upperLimit As Double = 0.0  '6
        Dim lowerLimit As Double = 0.0  '7
        Dim depend As Integer = 0  'dp_
        Dim DataType As Integer = 0
        Dim LevelNo As Integer = 0
        Dim LevelIndex As Integer = 0
        Dim PKeyDataName As Integer = 0
        Dim GMFID As Integer = 0
        Dim ParentDataType As Integer = 0
        Dim DP As Integer
        DP = 0
        Dim Size As Integer = 0
        '---------------------------------------------------------------------
        ' パラメータの属性を取得
        '---------------------------------------------------------------------
        '_name, _cod_nam, _data, _value
        For i = 0 To paraConv.Length - 1
            ' Entries are resolved by KeyName. KeyName is then overwritten at 192 with the key
            ' name the host reports.
            If Not Host.PAR_GetParameterNoByName(paraConv(i).KeyName, No, dllVer, dllType) Then
                Return False
            End If

            ret = Host.PAR_GetArea(No, area, dllVer, dllType)
            If ret = True Then
                ' Pattern and segment parameters are read for the given ptnNo and segNo. All other
                ' parameters are read without a pattern or segment.
                If area = IL5A_Host.TE_PARA_AREA.area_PATTERN _
                    Or area = IL5A_Host.TE_PARA_AREA.area_SEGMENT Then
                    ret = Host.PTN_GetParameterDetails( _
                        No, _
                        Mark, _
                        Name, _
                        Data, _
                        Unit, _
                        sKeyName, _
                        DCUName, _
                        upperLimit, _
                        lowerLimit, _
                        depend, _
                        DataType, _
                        DP, _
                        Size, _
                        LevelNo, _
                        LevelIndex, _
                        PKeyDataName, _
                        GMFID, _
                        ParentDataType, _
                        dllVer, _
                        dllType, _
                        ptnNo, _
                        segNo)
                Else
                    ret = Host.PAR_GetParameterDetails( _
                        No, _
                        Mark, _
                        Name, _
                        Data, _
                        Unit, _
                        sKeyName, _
                        DCUName, _
                        upperLimit, _
                        lowerLimit, _
                        depend, _
                        DataType, _
                        DP, _
                        Size, _
                        LevelNo, _
                        LevelIndex, _
                        PKeyDataName, _
                        GMFID, _
                        ParentDataType, _
                        dllVer, _
                        dllType)
                End If

                If Not ret Then
                    Return False
                End If
            Else
                Return False
            End If

            '---------------------------------------------------------------------
            ' パラメータ属性の取得
            '---------------------------------------------------------------------
            ret = Host.PAR_GetType(No, i_Type, dllVer, dllType)
            If Not ret Then
                Return False
            End If

            ' The decimal point that is stored comes from PAR_GetDp (dpType). The DP returned by
            ' the details call is not copied into the entry.
            ret = Host.PAR_GetDp(No, i_DP, dllVer, dllType)
            If Not ret Then
                Return False
            End If

            ret = Host.PAR_GetSize(No, byteLen, dllVer, dllType)
            If Not ret Then
                Return False
            End If
            paraConv(i).No = No               '0
            paraConv(i).Mark = Mark           '1
            paraConv(i).Name = Name           '2
            paraConv(i).Data = Data
            paraConv(i).Unit = Unit           '4
            paraConv(i).KeyName = sKeyName    '5
            paraConv(i).DCUName = DCUName     '6
            paraConv(i).upper = upperLimit    '7
            paraConv(i).lower = lowerLimit    '8
            paraConv(i).dpType = i_DP          '10
            paraConv(i).DataSize = byteLen

            ' String-type data is stored exactly as the host returned it. Every other type has
            ' surrounding whitespace trimmed.
            If i_Type <> IL5A_Host.TE_PARA_TYPE.type_STRING Then
                paraConv(i).Data = Data.Trim()
            End If

        Next i

        Return True

    End Function


#End Region

#Region "SUB ROUTINE"

    ''' <summary>
    ''' Class ConvErrorInfo
    ''' </summary>
    Public Structure ConvErrorInfo
        ''' <summary>
        ''' The key name
        ''' </summary>
        Public KeyName As String
        ''' <summary>
        ''' The before data
        ''' </summary>
        Public BeforeData As String
        ''' <summary>
        ''' The after data
        ''' </summary>
        Public AfterData As String
        ''' <summary>
        ''' The type of the error
        ''' </summary>
        Public ErrorType As ConvErrorType
        ''' <summary>
        ''' Initializes a new instance of the <see cref="ConvErrorInfo" /> class.
        ''' </summary>
        ''' <param name="x_KeyName">Name of the x_ key.</param>
        ''' <param name="x_BeforeData">The x_ before data.</param>
        ''' <param name="x_AfterData">The x_ after data.</param>
        ''' <param name="x_ErrorType">Type of the x_ error.</param>
        Public Sub New(ByVal x_KeyName As String, ByVal x_BeforeData As String, ByVal x_AfterData As String, ByVal x_ErrorType As ConvErrorType)
            KeyName = x_KeyName
            BeforeData = x_BeforeData
            AfterData = x_AfterData
            ErrorType = x_ErrorType
        End Sub
    End Structure

    ''' <summary>
    ''' Convert Error Info For Ptn
    ''' </summary>
    Public Structure ConvErrorInfo_PTN
        ''' <summary>
        ''' The pattern number
        ''' </summary>
        Public PatternNo As Integer
        ''' <summary>
        ''' The segment number
        ''' </summary>
        Public SegmentNo As Integer
        ''' <summary>
        ''' The key name
        ''' </summary>
        Public KeyName As String
        ''' <summary>
        ''' The before data
        ''' </summary>
        Public BeforeData As String
        ''' <summary>
        ''' The after data
        ''' </summary>
        Public AfterData As String
        ''' <summary>
        ''' The type of the error
        ''' </summary>
        Public ErrorType As ConvErrorType

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ConvErrorInfo_PTN" /> class.
        ''' </summary>
        ''' <param name="x_PatternNo">The x_ pattern no.</param>
        ''' <param name="x_SegmentNo">The x_ segment no.</param>
        ''' <param name="x_KeyName">Name of the x_ key.</param>
        ''' <param name="x_BeforeData">The x_ before data.</param>
        ''' <param name="x_AfterData">The x_ after data.</param>
        ''' <param name="x_ErrorType">Type of the x_ error.</param>
        Public Sub New(ByVal x_PatternNo As Integer, ByVal x_SegmentNo As Integer, ByVal x_KeyName As String, ByVal x_BeforeData As String, ByVal x_AfterData As String, ByVal x_ErrorType As ConvErrorType)
            PatternNo = x_PatternNo
            SegmentNo = x_SegmentNo
            KeyName = x_KeyName
            BeforeData = x_BeforeData
            AfterData = x_AfterData
            ErrorType = x_ErrorType
        End Sub
    End Structure

    ''' <summary>
    ''' Conversion error type
    ''' </summary>
    Public Enum ConvErrorType As Integer
        ''' <summary>
        ''' These codes have explicit values, so existing numbers stay fixed when codes are added.
        ''' </summary>
        ValueConv = 0
        NameConv = 1
        LimitOver = 2
        BeforeDataError = 3
        DataChange = 4
        NoValue = 5
    End Enum

    ''' <summary>
    ''' Control_Type
    ''' </summary>
    Public Enum Control_Type As Integer
        ''' <summary>
        ''' Later members take implicit values: ItiHirei = 1, KanetuReikyaku = 2, Normal_LPS24V = 3,
        ''' IhiHirei_LPS24V = 4. Inserting a member shifts every value after it.
        ''' </summary>
        Normal = 0          'NORMAL
        ItiHirei            '位置比例（DR-4）
        KanetuReikyaku      '加熱冷却
        Normal_LPS24V         '采伯黷
        IhiHirei_LPS24V      '位置比例（DR-6）
    End Enum

    ''' <summary>
    ''' Special convert type
    ''' </summary>
    Public Enum SpecialConvert As Integer
        NoChange = 0
        ''' <summary>
        ''' NoConvert is 99, well apart from the low conversion numbers.
        ''' </summary>
        NoConvert = 99
    End Enum

#End Region

#Region "For Func_PRM_DREG"

    ''' <summary>
    ''' lData indexes of the CALEFF registers of groups 1 and 3.
    ''' </summary>
    Public Enum GRegNo
        G01_CALEFF_number = 493
        G03_CALEFF_number = 693
    End Enum

    ''' <summary>
    ''' Convertor Table for Parameter K
    ''' </summary>
    Public Structure DConverterInfo
        ''' <summary>
        ''' The DREG
        ''' </summary>
        Public DREG As Integer
        ''' <summary>
        ''' The Mark
        ''' </summary>
        Public Mark As String
        ''' <summary>
        ''' The DREG convert type
        ''' </summary>
        Public DConvNum As Integer
        ''' <summary>
        ''' The KeyName
        ''' </summary>
        Public KeyName As String

        ''' <summary>
        ''' True for the conversion-table row of the old register DREG.
        ''' </summary>
        Public Function IsReferedFromUTAConvTable(ByVal info As ConverterInfo) As Boolean
            Return info.DRegNo = Me.DREG
        End Function

        Public Function FindD(ByVal info As ConverterInfo_UT3x) As Boolean
            Return info.DRegNo = Me.DREG
        End Function
    End Structure


    Public Structure DConverterInfo_UP5x
        Public DREG As Integer
        Public Mark As String
        Public UP550_ConvType As Integer
        Public UP550_Mark As String
        Public UP550E_ConvType As Integer
        Public UP550E_Mark As String
    End Structure

    'Select Items Converter Info Struct
    Public Structure IConverterInfo
        Public IRELAY As Integer
        Public Mark As String
        Public IConvNum As Integer
        Public KeyName As String
    End Structure

    ''' <summary>
    ''' These are column positions in the select-item conversion table.
    ''' </summary>
    Public Enum ConvTableColsI As Integer
        IRELAY = 0
        MARK = 1
        IConvNum = 2
        KEYNAME = 3
    End Enum

    ''' <summary>
    ''' Constants for DREG convert table colums 
    ''' </summary>
    Public Enum ConvTableColsD As Integer
        ''' <summary>
        ''' These are column positions in the DREG conversion table.
        ''' </summary>
        DREG = 0                        'DREG
        Mark = 1                   'DREG Mark
        DConvNum = 2                    'DREG Convert type
        KeyName = 3                 'DREG KEYNAME
    End Enum

    ''' <summary>
    ''' In the table, the UP550E columns come before the UP550 columns. That is the reverse of the
    ''' field order in DConverterInfo_UP5x.
    ''' </summary>
    Public Enum ConvTableColsD_UP5x As Integer
        KeyName = 0
        DRegNo = 1
        UP550E_ConvType = 2
        UP550E_Mark = 3
        UP550_ConvType = 4
        UP550_Mark = 5
    End Enum


#End Region

#Region "For Func_CalcPrmIndex"

    ''' <summary>
    ''' Class ConverterInfo
    ''' </summary>
    Public Structure ConverterInfo
        ''' <summary>
        ''' The key name
        ''' </summary>
        Public KeyName As String
        ''' <summary>
        ''' The D reg no
        ''' </summary>
        Public DRegNo As Integer

        ''' <summary>
        ''' The UT550_ conv type
        ''' </summary>
        Public UT550_ConvType As Integer
        ''' <summary>
        ''' The UT550_ mark
        ''' </summary>
        Public UT550_Mark As String

        ''' <summary>
        ''' The UT550E_ conv type
        ''' </summary>
        Public UT550E_ConvType As Integer
        ''' <summary>
        ''' The UT550E_ mark
        ''' </summary>
        Public UT550E_Mark As String

        ''' <summary>
        ''' The UT551E_ conv type
        ''' </summary>
        Public UT551E_ConvType As Integer
        ''' <summary>
        ''' The UT551E_ mark
        ''' </summary>
        Public UT551E_Mark As String

        ''' <summary>
        ''' The UT520_ conv type
        ''' </summary>
        Public UT520_ConvType As Integer
        ''' <summary>
        ''' The UT520_ mark
        ''' </summary>
        Public UT520_Mark As String

        ''' <summary>
        ''' The UT520E_ conv type
        ''' </summary>
        Public UT520E_ConvType As Integer
        ''' <summary>
        ''' The UT520E_ mark
        ''' </summary>
        Public UT520E_Mark As String
        ''' <summary>
        ''' The UT450E_ conv type
        ''' </summary>
        Public UT450E_ConvType As Integer
        ''' <summary>
        ''' The UT450E_ mark
        ''' </summary>
        Public UT450E_Mark As String

        ''' <summary>
        ''' The UT420E_ conv type
        ''' </summary>
        Public UT420E_ConvType As Integer
        ''' <summary>
        ''' The UT420E_ mark
        ''' </summary>
        Public UT420E_Mark As String

        ''' <summary>
        ''' Gets the type of the conv.
        ''' </summary>
        ''' <param name="model">The model.</param>
        ''' <returns>System.Int32.</returns>
        Public Function GetConvTypeByModel(ByVal model As Integer) As Integer
            ' The models are tested in this order and the first match wins. A model that matches
            ' no check returns 0.
            Dim ret As Integer = 0
            If CheckUT550_Old(model) Then
                ret = UT550_ConvType
            ElseIf CheckUT550_Enhance(model) Then
                ret = UT550E_ConvType
            ElseIf CheckUT551_Enhance(model) Then
                ret = UT551E_ConvType
            ElseIf CheckUT520_Old(model) Then
                ret = UT520_ConvType
            ElseIf CheckUT520_Enhance(model) Then
                ret = UT520E_ConvType
            ElseIf CheckUT450_Enhance(model) Then
                ret = UT450E_ConvType
            ElseIf CheckUT420_Enhance(model) Then
                ret = UT420E_ConvType
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Gets the symbol by model.
        ''' </summary>
        ''' <param name="model">The model.</param>
        ''' <returns>System.String.</returns>
        Public Function GetParaSignByModel(ByVal model As Integer) As String
            ' A model that matches no check returns String.Empty.
            Dim ret As String = String.Empty
            If CheckUT550_Old(model) Then
                ret = UT550_Mark
            ElseIf CheckUT550_Enhance(model) Then
                ret = UT550E_Mark
            ElseIf CheckUT551_Enhance(model) Then
                ret = UT551E_Mark
            ElseIf CheckUT520_Old(model) Then
                ret = UT520_Mark
            ElseIf CheckUT520_Enhance(model) Then
                ret = UT520E_Mark
            ElseIf CheckUT450_Enhance(model) Then
                ret = UT450E_Mark
            ElseIf CheckUT420_Enhance(model) Then
                ret = UT420E_Mark
            End If
            Return ret
        End Function

    End Structure

    Public Structure ConverterInfo_UT3x
        Public KeyName As String
        Public DRegNo As Integer

        Public UT350_ConvType As Integer
        Public UT350_Mark As String

        Public UT350E_ConvType As Integer
        Public UT350E_Mark As String

        Public UT351E_ConvType As Integer
        Public UT351E_Mark As String

        Public UT320_ConvType As Integer
        Public UT320_Mark As String

        Public UT320E_ConvType As Integer
        Public UT320E_Mark As String

        Public UT321E_ConvType As Integer
        Public UT321E_Mark As String

        Public Function GetConvTypeByModel_UT3(ByVal model As Integer) As Integer
            ' The first matching model check wins, and no match returns 0.
            Dim ret As Integer = 0
            If CheckUT350(model) Then
                ret = UT350_ConvType
            ElseIf CheckUT350_Enhance(model) Then
                ret = UT350E_ConvType
            ElseIf CheckUT351(model) Then
                ret = UT351E_ConvType
            ElseIf CheckUT320(model) Then
                ret = UT320_ConvType
            ElseIf CheckUT320_Enhance(model) Then
                ret = UT320E_ConvType
            ElseIf CheckUT321(model) Then
                ret = UT321E_ConvType
            End If
            Return ret
        End Function

        Public Function GetParaSignByModel_UT3(ByVal model As Integer) As String
            ' No match returns String.Empty.
            Dim ret As String = String.Empty
            If CheckUT350(model) Then
                ret = UT350_Mark
            ElseIf CheckUT350_Enhance(model) Then
                ret = UT350E_Mark
            ElseIf CheckUT351(model) Then
                ret = UT351E_Mark
            ElseIf CheckUT320(model) Then
                ret = UT320_Mark
            ElseIf CheckUT320_Enhance(model) Then
                ret = UT320E_Mark
            ElseIf CheckUT321(model) Then
                ret = UT321E_Mark
            End If
            Return ret
        End Function

    End Structure

    Public Structure ConverterInfo_UP5x
        Public KeyName As String
        Public DRegNo As Integer

        Public UP550_ConvType As Integer
        Public UP550_Mark As String

        Public UP550E_ConvType As Integer
        Public UP550E_Mark As String

        Public Function GetConvTypeByModel(ByVal model As Integer) As Integer
            ' No match returns 0.
            Dim ret As Integer = 0
            If CheckUP550(model) Then
                ret = UP550_ConvType
            ElseIf CheckUP550_Enhance(model) Then
                ret = UP550E_ConvType
            End If
            Return ret
        End Function

        Public Function GetParaSignByModel(ByVal model As Integer) As String
            ' No match returns String.Empty.
            Dim ret As String = String.Empty
            If CheckUP550(model) Then
                ret = UP550_Mark
            ElseIf CheckUP550_Enhance(model) Then
                ret = UP550E_Mark
            End If
            Return ret
        End Function

    End Structure

    Public Structure ConverterInfo_PTN
        Public KeyName As String
        Public DRegNo As Integer

        Public UP550_ConvType As Integer
        Public UP550_Mark As String

        ''' <summary>
        ''' The pattern table has a single conversion column, so UP550 and its enhanced model both
        ''' use UP550_ConvType. Any other model gets 0.
        ''' </summary>
        Public Function GetConvTypeByModel(ByVal model As Integer) As Integer
            Dim ret As Integer = 0
            If CheckUP550(model) Then
                ret = UP550_ConvType
            ElseIf CheckUP550_Enhance(model) Then
                ret = UP550_ConvType
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Both UP550 models share UP550_Mark. Any other model gets String.Empty.
        ''' </summary>
        Public Function GetParaSignByModel(ByVal model As Integer) As String
            Dim ret As String = String.Empty
            If CheckUP550(model) Then
                ret = UP550_Mark
            ElseIf CheckUP550_Enhance(model) Then
                ret = UP550_Mark
            End If
            Return ret
        End Function

    End Structure

    ''' <summary>
    ''' Convert table columns
    ''' </summary>
    Public Enum ConvTableCols As Integer
        ''' <summary>
        ''' These are column positions in the UT5/UT4 conversion table. The pair order here matches
        ''' the field order of ConverterInfo.
        ''' </summary>
        KeyName = 0
        DRegNo = 1
        UT550_ConvType = 2
        UT550_Mark = 3
        UT550E_ConvType = 4
        UT550E_Mark = 5
        UT551E_ConvType = 6
        UT551E_Mark = 7
        UT520_ConvType = 8
        UT520_Mark = 9
        UT520E_ConvType = 10
        UT520E_Mark = 11
        UT450E_ConvType = 12
        UT450E_Mark = 13
        UT420E_ConvType = 14
        UT420E_Mark = 15
    End Enum

    ''' <summary>
    ''' The table lists UT320 first, but ConverterInfo_UT3 declares UT350 first. Map columns by
    ''' these names, not by field order.
    ''' </summary>
    Public Enum ConvTableCols_UT3 As Integer
        KeyName = 0
        DRegNo = 1
        UT320_ConvType = 2
        UT320_Mark = 3
        UT320E_ConvType = 4
        UT320E_Mark = 5
        UT321E_ConvType = 6
        UT321E_Mark = 7
        UT350_ConvType = 8
        UT350_Mark = 9
        UT350E_ConvType = 10
        UT350E_Mark = 11
        UT351E_ConvType = 12
        UT351E_Mark = 13
    End Enum

    ''' <summary>
    ''' The table has the UP550E columns before the UP550 columns, the reverse of the field order in
    ''' ConverterInfo_UP5x.
    ''' </summary>
    Public Enum ConvTableCols_UP5 As Integer
        KeyName = 0
        DRegNo = 1
        UP550E_ConvType = 2
        UP550E_Mark = 3
        UP550_ConvType = 4
        UP550_Mark = 5
    End Enum

    ''' <summary>
    ''' The pattern table holds only the UP550 pair.
    ''' </summary>
    Public Enum ConvTableCols_PTN As Integer
        KeyName = 0
        DRegNo = 1
        UP550_ConvType = 2
        UP550_Mark = 3
    End Enum

#End Region

#Region "For PTN CNV"

    ''' <summary>
    ''' Segment time
    ''' </summary>
    Private Structure SegTimeEvent
        ''' <summary>
        ''' On Time
        ''' </summary>
        Public Enum SegTimeType As Integer
            ''' <summary>
            ''' MaxSegTimeType is not a time type. It counts the members before it and sizes
            ''' SegTime.
            ''' </summary>
            OnTime
            OffTime
            MaxSegTimeType
        End Enum

        ''' <summary>
        ''' Segment time value
        ''' </summary>
        Friend SegTime() As Integer

        Friend Sub Initialize()
            ' The upper bound MaxSegTimeType - 1 = 1 gives two slots, OnTime and OffTime. SegTime
            ' is Nothing until this runs.
            ReDim SegTime(SegTimeType.MaxSegTimeType - 1)
            ' -1 marks a time that has not been set.
            SegTime(SegTimeType.OnTime) = -1
            SegTime(SegTimeType.OffTime) = -1
        End Sub
    End Structure

    ''' <summary>
    ''' Segment time information
    ''' </summary>
    Private Structure SegTimeEventList

        ''' <summary>
        ''' Max segment time count
        ''' </summary>
        Friend Const EventMaxCount As Integer = 16

        ''' <summary>
        ''' Segment time value array
        ''' </summary>
        Friend TimeEvent() As SegTimeEvent


        Friend Sub Initialize()
            ' The upper bound 15 gives 16 events. Each element starts with SegTime = Nothing, so
            ' every element must be initialized.
            ReDim TimeEvent(EventMaxCount - 1)

            For loopIndex As Integer = 0 To EventMaxCount - 1
                ' Calling Initialize on the array element changes it in place. Calling it on a
                ' copy, such as a For Each variable, would leave the array element uninitialized.
                TimeEvent(loopIndex).Initialize()
            Next
        End Sub
    End Structure

#End Region


End Module
