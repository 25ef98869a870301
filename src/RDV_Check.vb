''' <summary>
''' Decides, for two parameter levels, whether a PID parameter may be written, based on the value
''' recorded for that level's RDV key. Two private RDV instances each own one RDV key (PNO_RDV_L1 or
''' PNO_RDV_L2) and a separate list of PID keys. SetRDV_Value or SetRDV_Value_UP5 is called for
''' incoming parameters, and only the instance whose RDV key matches records the value, number, type
''' and DP. CanWritePID then finds which instance lists a given PID key, remembers it as the target
''' and returns its verdict. The RDV_ properties read that target, so they are valid only after a
''' CanWritePID call that found the key.
''' </summary>
Public Class RDV_Check
    Private _rdv1 As RDV
    Private _rdv2 As RDV
    Private _targetRDV As RDV
    ''' <summary>
    ''' PID keys governed by the PNO_RDV_L1 value. Every entry ends in _L1_P0, so none of them also
    ''' appears in the L2 list and at most one level can claim a key.
    ''' </summary>
    Private _rdv_l1_list As String() = {"PNO_P_L1_P0", _
                                        "PNO_I_L1_P0", _
                                        "PNO_D_L1_P0", _
                                        "PNO_OH_L1_P0", _
                                        "PNO_OL_L1_P0", _
                                        "PNO_MR_L1_P0", _
                                        "PNO_HYS_L1_P0", _
                                        "PNO_HYSSUB_L1_P0", _
                                        "PNO_ON_HYS_L1_P0", _
                                        "PNO_OFF_HYS_L1_P0", _
                                        "PNO_DR_L1_P0", _
                                        "PNO_DRSUB_L1_P0", _
                                        "PNO_Pc_L1_P0", _
                                        "PNO_Ic_L1_P0", _
                                        "PNO_Dc_L1_P0", _
                                        "PNO_OHC_L1_P0", _
                                        "PNO_OLC_L1_P0", _
                                        "PNO_HYSC_L1_P0", _
                                        "PNO_DB_L1_P0", _
                                        "PNO_PO_L1_P0", _
                                        "PNO_POSUB_L1_P0", _
                                        "PNO_Oc_L1_P0"}

    ''' <summary>
    ''' PID keys governed by PNO_RDV_L2. It holds three fewer entries than the L1 list, with no
    ''' HYSSUB, DRSUB or POSUB key.
    ''' </summary>
    Private _rdv_l2_list As String() = {"PNO_P_L2_P0", _
                                        "PNO_I_L2_P0", _
                                        "PNO_D_L2_P0", _
                                        "PNO_OH_L2_P0", _
                                        "PNO_OL_L2_P0", _
                                        "PNO_MR_L2_P0", _
                                        "PNO_HYS_L2_P0", _
                                        "PNO_ON_HYS_L2_P0", _
                                        "PNO_OFF_HYS_L2_P0", _
                                        "PNO_DR_L2_P0", _
                                        "PNO_Pc_L2_P0", _
                                        "PNO_Ic_L2_P0", _
                                        "PNO_Dc_L2_P0", _
                                        "PNO_OHC_L2_P0", _
                                        "PNO_OLC_L2_P0", _
                                        "PNO_HYSC_L2_P0", _
                                        "PNO_DB_L2_P0", _
                                        "PNO_PO_L2_P0", _
                                        "PNO_Oc_L2_P0"}

    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Every RDV_ property dereferences _targetRDV. It is Nothing until CanWritePID finds the key,
    ''' and becomes Nothing again after a call for a key neither level lists.
    ''' </summary>
    Public ReadOnly Property RDV_KeyName() As String
        Get
            Return _targetRDV.RDV_KeyName
        End Get
    End Property

    Public ReadOnly Property RDV_No() As Integer
        Get
            Return _targetRDV.RDV_No
        End Get
    End Property

    Public ReadOnly Property RDV_Value() As String
        Get
            Return _targetRDV.RDV_Value
        End Get
    End Property

    Public ReadOnly Property RDV_TYPE() As IL5A_Host.TE_PARA_TYPE
        Get
            Return _targetRDV.RDV_TYPE
        End Get
    End Property

    Public ReadOnly Property RDV_DP() As Integer
        Get
            Return _targetRDV.RDV_DP
        End Get
    End Property

    ''' <summary>
    ''' Builds fresh RDV instances, so each RDV_Check starts with empty values, zero numbers and the
    ''' first-PID flag set for both levels.
    ''' </summary>
    Private Sub Initialize()
        _rdv1 = New RDV
        _rdv1.PID_List() = _rdv_l1_list
        _rdv1.RDV_KeyName = "PNO_RDV_L1"
        _rdv2 = New RDV
        _rdv2.PID_List() = _rdv_l2_list
        _rdv2.RDV_KeyName = "PNO_RDV_L2"
        _targetRDV = Nothing
    End Sub

    Public Function SetRDV_Value(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer _
                                , ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo), ByVal _OldData As MDIParent.OldData _
                                , ByVal ConvErrorList As List(Of ConvErrorInfo)) As Boolean
        Dim rtn As Boolean = False

        ' Both levels receive every call. Each ignores a KeyName that is not its own RDV key, so
        ' at most one of them changes.
        _rdv1.SetRDV_Value(KeyName, pNo, Value, pType, pDP, WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
        _rdv2.SetRDV_Value(KeyName, pNo, Value, pType, pDP, WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
        ' True only when both levels hold a non-zero parameter number, that is, once both RDV keys
        ' have arrived. For example, PNO_RDV_L1 with pNo 12 returns False while level 2 is still
        ' 0; a later PNO_RDV_L2 with pNo 13 returns True. A pNo of 0 counts as not yet set.
        If (_rdv1.RDV_No.Equals(0) Or _rdv2.RDV_No.Equals(0)) Then
            Return False
        End If


        Return True
    End Function

    Public Function SetRDV_Value_UP5(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer _
                                , ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo_UP5x), ByVal _OldData As MDIParent.OldData _
                                , ByVal ConvErrorList As List(Of ConvErrorInfo)) As Boolean
        Dim rtn As Boolean = False

        ' Same as SetRDV_Value, but with the UP5x conversion table and conversion routine.
        _rdv1.SetRDV_Value_UP5x(KeyName, pNo, Value, pType, pDP, WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
        _rdv2.SetRDV_Value_UP5x(KeyName, pNo, Value, pType, pDP, WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
        If (_rdv1.RDV_No.Equals(0) Or _rdv2.RDV_No.Equals(0)) Then
            Return False
        End If

        Return True
    End Function


    Public Function CanWritePID(ByVal KeyName As String) As RDVCheckResult
        ' Level 1 is asked first, and level 2 only when level 1 does not list the key. _targetRDV
        ' is cleared before the result is known, so a miss on both levels leaves it Nothing and
        ' returns none_pid.
        Dim rtn As RDVCheckResult = _rdv1.CanWritePID(KeyName)
        _targetRDV = Nothing
        If rtn = RDVCheckResult.none_pid Then
            rtn = _rdv2.CanWritePID(KeyName)
            If rtn <> RDVCheckResult.none_pid Then
                _targetRDV = _rdv2
            End If
        Else
            _targetRDV = _rdv1
        End If
        Return rtn
    End Function

    Private Class RDV
        Private _rdvKeyName As String
        ''' <summary>
        ''' Starts empty rather than "0", so a PID checked before the RDV value is recorded is
        ''' treated as writable.
        ''' </summary>
        Private _rdv_Value As String = String.Empty
        Private _rdv_No As Integer
        Private _rdv_Type As IL5A_Host.TE_PARA_TYPE
        Private _rdv_dp As Integer
        Private _rdv_list As String() = Nothing
        ''' <summary>
        ''' Stays set until the first listed PID is checked on this level and is never set back, so
        ''' Can_Write_RDV is returned at most once per RDV instance.
        ''' </summary>
        Private _rdv_isFirstPara As Boolean = True

        Public Sub New()
            _rdvKeyName = String.Empty
            _rdv_No = 0
            ' Type F32 and DP 0 are what RDV_TYPE and RDV_DP report until a value is recorded.
            _rdv_Type = IL5A_Host.TE_PARA_TYPE.type_F32
            _rdv_dp = 0
        End Sub

        Public Property RDV_KeyName() As String
            Get
                Return _rdvKeyName
            End Get
            Set(ByVal value As String)
                _rdvKeyName = value
            End Set
        End Property

        Public ReadOnly Property RDV_Value() As String
            Get
                Return _rdv_Value
            End Get
        End Property

        Public ReadOnly Property RDV_No() As Integer
            Get
                Return _rdv_No
            End Get
        End Property

        Public ReadOnly Property RDV_TYPE() As IL5A_Host.TE_PARA_TYPE
            Get
                Return _rdv_Type
            End Get
        End Property

        Public ReadOnly Property RDV_DP() As Integer
            Get
                Return _rdv_dp
            End Get
        End Property

        Public WriteOnly Property PID_List() As String()
            Set(ByVal value As String())
                _rdv_list = value
            End Set
        End Property

        Public Function SetRDV_Value(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer _
                                   , ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo), ByVal _OldData As MDIParent.OldData _
                                   , ByVal ConvErrorList As List(Of ConvErrorInfo)) As Boolean
            Dim rtn As Boolean = False
            ' Acts only on this level's own RDV key, and only when the conversion table contains
            ' that key. Otherwise nothing changes and False is returned.
            If KeyName.Equals(_rdvKeyName) Then
                Dim idx As Integer = UTAConvTable.FindIndex(Function(Data As ConverterInfo) Data.KeyName = KeyName)
                If idx <> -1 Then
                    ' Converting Value to Double raises an exception for non-numeric or empty text
                    ' before any field is changed.
                    Dim val As Double = Value

                    Dim conv_value As String = Change_SpecialValue(WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
                    ' Unlike PYS_Check, an empty conversion result does not reject the value; the
                    ' raw Value is kept instead.
                    If String.IsNullOrEmpty(conv_value) Then
                        _rdv_Value = Value
                    Else
                        _rdv_Value = conv_value
                    End If
                    _rdv_No = pNo
                    _rdv_Type = pType
                    _rdv_dp = pDP
                    rtn = True
                End If
            End If
            Return rtn
        End Function

        Public Function SetRDV_Value_UP5x(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer _
                           , ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo_UP5x), ByVal _OldData As MDIParent.OldData _
                           , ByVal ConvErrorList As List(Of ConvErrorInfo)) As Boolean
            ' Same checks and fallback as SetRDV_Value, using the UP5x table and
            ' Change_SpecialValue_UP5x.
            Dim rtn As Boolean = False
            If KeyName.Equals(_rdvKeyName) Then
                Dim idx As Integer = UTAConvTable.FindIndex(Function(Data As ConverterInfo_UP5x) Data.KeyName = KeyName)
                If idx <> -1 Then
                    Dim val As Double = Value

                    Dim conv_value As String = Change_SpecialValue_UP5x(WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
                    If String.IsNullOrEmpty(conv_value) Then
                        _rdv_Value = Value
                    Else
                        _rdv_Value = conv_value
                    End If
                    _rdv_No = pNo
                    _rdv_Type = pType
                    _rdv_dp = pDP
                    rtn = True
                End If
            End If
            Return rtn
        End Function

        Public Function CanWritePID(ByVal KeyName As String) As RDVCheckResult
            Dim rtn As RDVCheckResult = RDVCheckResult.none_pid

            ' A key missing from this level's list yields none_pid and leaves the first-PID flag
            ' alone. _rdv_list must have been set through PID_List first.
            If _rdv_list.Contains(KeyName) Then
                ' The first listed PID gives Can_Write_RDV whenever the RDV value is anything but
                ' the exact string "0". The flag is cleared even when the result is Not_Write. For
                ' example, with value 5, PNO_P_L1_P0 and then PNO_I_L1_P0 give Can_Write_RDV and
                ' then Can_Write; with value 0 both give Not_Write. The comparison is textual, so
                ' "0.0" counts as writable.
                If _rdv_isFirstPara Then
                    If _rdv_Value = "0" Then
                        rtn = RDVCheckResult.Not_Write
                    Else
                        rtn = RDVCheckResult.Can_Write_RDV
                    End If
                    _rdv_isFirstPara = False
                Else
                    If _rdv_Value = "0" Then
                        rtn = RDVCheckResult.Not_Write
                    Else
                        rtn = RDVCheckResult.Can_Write
                    End If
                End If
            End If

            Return rtn
        End Function
    End Class
End Class
