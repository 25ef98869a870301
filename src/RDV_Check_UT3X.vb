Imports System.Collections.Generic

''' <summary>
''' Holds one RDV entry keyed "PNO_RDV_L1" and decides which of the listed L1 parameters may be
''' written. The first-parameter state lives in the entry, so use a fresh instance for each
''' conversion pass.
''' </summary>
Public Class RDV_Check_UT3X
    ''' <summary>RDV情報</summary>
    Private _rdv1 As RDV
    ''' <summary>
    ''' Stays Nothing until CanWritePID runs, so the read-only properties below throw
    ''' NullReferenceException if read before it.
    ''' </summary>
    Private _targetRDV As RDV
    ''' <summary>RDV判定パラメータ一覧</summary>
    Private _rdv_l1_list As String() = {"PNO_P_L1_P0", "PNO_I_L1_P0", "PNO_D_L1_P0", _
                                        "PNO_OH_L1_P0", "PNO_OL_L1_P0", "PNO_MR_L1_P0", _
                                        "PNO_HYS_L1_P0", "PNO_HYSSUB_L1_P0", _
                                        "PNO_ON_HYS_L1_P0", "PNO_OFF_HYS_L1_P0", _
                                        "PNO_DR_L1_P0", "PNO_DRSUB_L1_P0", _
                                        "PNO_Pc_L1_P0", "PNO_Ic_L1_P0", "PNO_Dc_L1_P0", _
                                        "PNO_OHC_L1_P0", "PNO_OLC_L1_P0", _
                                        "PNO_HYSC_L1_P0", "PNO_DB_L1_P0", _
                                        "PNO_PO_L1_P0", "PNO_POSUB_L1_P0", "PNO_Oc_L1_P0"}

    Public Sub New()
        Initialize()
    End Sub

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


    Private Sub Initialize()
        _rdv1 = New RDV()
        _rdv1.PID_List = _rdv_l1_list
        _rdv1.RDV_KeyName = "PNO_RDV_L1"
        _targetRDV = Nothing
    End Sub
    ''' <summary>
    ''' Returns False while _rdv1.RDV_No is still 0, which means no matching key has been stored
    ''' yet or it was stored with pNo 0. After one match, later calls return True for any key,
    ''' because the stored number stays.
    ''' </summary>
    Public Function SetRDV_Value(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable_UT3x As List(Of ConvertMethod.ConverterInfo_UT3x), ByVal _OldData As MDIParent.OldData, ByVal ConvErrorList As List(Of ConvertMethod.ConvErrorInfo)) As Boolean

        Dim rtn As Boolean = False
        _rdv1.SetRDV_Value(KeyName, pNo, Value, pType, pDP, WorkData, ParaInfo, UTAConvTable_UT3x, _OldData, ConvErrorList)
        If _rdv1.RDV_No.Equals(0) Then      'RDVが呼ばれていない場合
            Return False
        End If


        Return True

    End Function

    ''' <summary>
    ''' Must run before any RDV_* property is read, since it is the only place _targetRDV is
    ''' set.
    ''' </summary>
    Public Function CanWritePID(ByVal KeyName As String) As RDVCheckResult
        Dim ret As RDVCheckResult = _rdv1.CanWritePID(KeyName)
        _targetRDV = Nothing
        _targetRDV = _rdv1
        Return ret
    End Function

    ''' <summary>
    ''' Keeps the value, number, type and decimal places of the single RDV parameter, plus the
    ''' parameter keys it governs.
    ''' </summary>
    Private Class RDV
        Private _rdvKeyName As String = String.Empty
        Private _rdv_Value As String = String.Empty
        Private _rdv_No As Integer = 0
        Private _rdv_Type As IL5A_Host.TE_PARA_TYPE = IL5A_Host.TE_PARA_TYPE.type_F32
        Private _rdv_dp As Integer = 0
        Private _rdv_list As String() = Nothing
        Private _rdv_isFirstPara As Boolean = True

        Public Property RDV_KeyName() As String
            Get
                Return _rdvKeyName
            End Get
            Set(ByVal Value As String)
                _rdvKeyName = Value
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

        ''' <summary>
        ''' Acts only when KeyName equals the configured key and that key appears in the
        ''' conversion table; otherwise no field changes and the result is False. A Nothing
        ''' KeyName throws.
        ''' </summary>
        Public Function SetRDV_Value(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable_UT3x As List(Of ConvertMethod.ConverterInfo_UT3x), ByVal _OldData As MDIParent.OldData, ByVal ConvErrorList As List(Of ConvertMethod.ConvErrorInfo)) As Boolean
            Dim rtn As Boolean = False

            If KeyName.Equals(_rdvKeyName) Then
                Dim i As Integer = UTAConvTable_UT3x.FindIndex(Function(Data As ConvertMethod.ConverterInfo_UT3x) Data.KeyName = KeyName)
                If i <> -1 Then
                    ' CDbl throws InvalidCastException for non-numeric text, so such a value
                    ' stops the call before any field is set.
                    Dim wkD As Double = CDbl(Value)

                    ' A non-empty result from the special-value conversion replaces the raw
                    ' value; an empty or Nothing result keeps Value as given.
                    Dim convertedValue As String = ConvertMethod.Change_SpecialValue_UT3X(WorkData, ParaInfo, UTAConvTable_UT3x, _OldData, ConvErrorList)

                    If String.IsNullOrEmpty(convertedValue) Then
                        _rdv_Value = Value
                    Else
                        _rdv_Value = convertedValue
                    End If

                    _rdv_No = pNo
                    _rdv_Type = pType
                    _rdv_dp = pDP
                    rtn = True
                End If
            End If

            Return rtn
        End Function

        ''' <summary>
        ''' Keys not in the list give none_pid. Among listed keys, only the first one asked
        ''' about can get Can_Write_RDV; later ones get Can_Write. The flag is cleared even when
        ''' Not_Write is returned, and only a new instance resets it.
        ''' </summary>
        Public Function CanWritePID(ByVal KeyName As String) As RDVCheckResult
            Dim ret As RDVCheckResult = RDVCheckResult.none_pid
            If _rdv_list.Contains(KeyName) Then
                '初めてのパラメータ書き込み時だけ
                If _rdv_isFirstPara Then
                    '書かない '有効にしない
                    If _rdv_Value = "0" Then
                        ret = RDVCheckResult.Not_Write
                    Else
                        ret = RDVCheckResult.Can_Write_RDV
                    End If
                    _rdv_isFirstPara = False
                Else
                    '書かない '有効にしない
                    If _rdv_Value = "0" Then
                        ret = RDVCheckResult.Not_Write
                    Else
                        ret = RDVCheckResult.Can_Write
                    End If
                End If
            End If
            Return ret
        End Function
    End Class
End Class
