''' <summary>
''' Holds one group's check parameters, keyed by names built from templates in which lowercase n
''' becomes the group number and m a sequence index, and exposes the entry for that group's PMD key.
''' The constructor fills a Hashtable with the selection key, the PMD key and eleven A and eleven B
''' keys. SetValue or SetValue_UP5x store a converted value only into an entry whose key is both in
''' that table and in the given conversion table. Reading the default Item property with the
''' selection key points the PMD_ properties at the PMD entry, so Item must be read that way before
''' any PMD_ property is used.
''' </summary>
Public Class PYS_Check
    ''' <summary>
    ''' Replace swaps only lowercase n and m, so the uppercase N of PNO and the other capitals are
    ''' left as they are.
    ''' </summary>
    Private Const PYS_SEL As String = "PNO_PYSn_SEL"
    Private Const A_PYS As String = "PNO_Am_PYSn"
    Private Const B_PYS As String = "PNO_Bm_PYSn"
    Private Const PMD_PYS As String = "PNO_PMD_PYSn"
    Private _pysHash As Hashtable
    Private _pys_sel_keyname As String
    Private _pmd_pys_keyname As String
    ''' <summary>
    ''' Stays Nothing until Item is read with the selection key, and the PMD_ properties dereference
    ''' it without a check.
    ''' </summary>
    Private _pmdParameter As CheckParameter

    ''' <summary>
    ''' RCMD group numbers; the value is the n of the PYS keys.
    ''' </summary>
    Public Enum RCMD_Type
        RCMD1 = 1
        RCMD2 = 2
        RCMD3 = 3
        RCMD4 = 4
    End Enum

    Public Sub New(ByVal Group As Integer)
        Dim m As Integer = 0
        _pysHash = New Hashtable
        Dim pysData As New CheckParameter
        ' For Group 2 the selection key becomes PNO_PYS2_SEL, and below the PMD key becomes
        ' PNO_PMD_PYS2.
        pysData.KeyName = PYS_SEL.Replace("n", Group.ToString)
        _pys_sel_keyname = pysData.KeyName
        _pysHash.Add(pysData.KeyName, pysData)

        Dim pmdData As New CheckParameter
        pmdData.KeyName = PMD_PYS.Replace("n", Group.ToString)
        _pmd_pys_keyname = pmdData.KeyName
        _pysHash.Add(pmdData.KeyName, pmdData)

        ' Eleven A and eleven B keys give 24 entries in all. For Group 2 and m 3 the A key is
        ' PNO_A3_PYS2, because n is replaced first and then m. Hashtable.Add throws on a duplicate
        ' key, and these names are all distinct within one group.
        For m = 1 To 11
            Dim pData As New CheckParameter
            pData.KeyName = A_PYS.Replace("n", Group.ToString).Replace("m", m.ToString)
            _pysHash.Add(pData.KeyName, pData)
            Dim pData2 As New CheckParameter
            pData2.KeyName = B_PYS.Replace("n", Group.ToString).Replace("m", m.ToString)
            _pysHash.Add(pData2.KeyName, pData2)
        Next m
        _pmdParameter = Nothing
    End Sub

    Default Public ReadOnly Property Item(ByVal KeyName As String) As Boolean
        Get
            ' Only the exact, case-sensitive selection key yields True. Any other name returns
            ' False and leaves _pmdParameter as it was.
            Dim rtn As Boolean = KeyName.Equals(_pys_sel_keyname)
            If rtn Then
                _pmdParameter = _pysHash.Item(_pmd_pys_keyname)
            End If
            Return rtn
        End Get
    End Property

    Public ReadOnly Property PMD_KeyName() As String
        Get
            Return _pmdParameter.KeyName
        End Get
    End Property
    Public ReadOnly Property PMD_No() As Integer
        Get
            Return _pmdParameter.ParamNo
        End Get
    End Property
    Public ReadOnly Property PMD_Value() As String
        Get
            Return _pmdParameter.Value
        End Get
    End Property
    Public ReadOnly Property PMD_TYPE() As IL5A_Host.TE_PARA_TYPE
        Get
            Return _pmdParameter.Para_Type
        End Get
    End Property
    Public ReadOnly Property PMD_DP() As Integer
        Get
            Return _pmdParameter.DP
        End Get
    End Property
    Public ReadOnly Property PMD_IsSkip() As Boolean
        Get
            Return _pmdParameter.IsSkip
        End Get
    End Property
    ''' <summary>
    ''' True for the parameter entry of this group's PMD key.
    ''' </summary>
    Public Function IsMatch(ByVal p As IL5A_PAR.ParameterInfomation) As Boolean
        ' A Nothing p gives False instead of an exception.
        Return p IsNot Nothing AndAlso _pmd_pys_keyname.Equals(p.paraKeyName)
    End Function

    Public Function IsMatch_PYS(ByVal p As IL5A_PAR.ParameterInfomation) As Boolean
        Return IsMatch(p)
    End Function

    Public ReadOnly Property IsPMD_PYS(ByVal KeyName As String) As Boolean
        Get
            ' The comparison is case-sensitive, and unlike IsMatch a Nothing KeyName raises an
            ' exception instead of returning False.
            Return KeyName.Equals(_pmd_pys_keyname)
        End Get
    End Property

    Public Function SetValue(ByVal KeyName As String, ByVal ParamNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal IsSkip As Boolean _
            , ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo), ByVal _OldData As MDIParent.OldData, ByVal ConvErrorList As List(Of ConvErrorInfo)) As Boolean
        Dim rtn As Boolean = False
        ' A value is stored only when KeyName is one of this group's keys and also appears in
        ' UTAConvTable. Otherwise the entry is untouched and False is returned.
        If _pysHash.Contains(KeyName) Then
            Dim idx As Integer = UTAConvTable.FindIndex(Function(Data As ConverterInfo) Data.KeyName = KeyName)
            If idx <> -1 Then
                Dim param As CheckParameter = _pysHash.Item(KeyName)
                ' The stored text comes from Change_SpecialValue, not from the Value argument. An
                ' empty or Nothing result ends the function with its default False and leaves the
                ' entry unchanged.
                Dim Data As String = Change_SpecialValue(WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
                If String.IsNullOrEmpty(Data) Then Exit Function
                param.Value = Data
                param.ParamNo = ParamNo
                param.Para_Type = pType
                param.DP = pDP
                param.IsSkip = IsSkip
                rtn = True
            End If
        End If
        Return rtn
    End Function

    Public Function SetValue_UP5x(ByVal KeyName As String, ByVal ParamNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal IsSkip As Boolean _
            , ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo_UP5x), ByVal _OldData As MDIParent.OldData, ByVal ConvErrorList As List(Of ConvErrorInfo)) As Boolean
        ' Same flow as SetValue, but with the UP5x conversion table and Change_SpecialValue_UP5x.
        Dim rtn As Boolean = False
        If _pysHash.Contains(KeyName) Then
            Dim idx As Integer = UTAConvTable.FindIndex(Function(Data As ConverterInfo_UP5x) Data.KeyName = KeyName)
            If idx <> -1 Then
                Dim param As CheckParameter = _pysHash.Item(KeyName)
                Dim Data As String = Change_SpecialValue_UP5x(WorkData, ParaInfo, UTAConvTable, _OldData, ConvErrorList)
                If String.IsNullOrEmpty(Data) Then Exit Function
                param.Value = Data
                param.ParamNo = ParamNo
                param.Para_Type = pType
                param.DP = pDP
                param.IsSkip = IsSkip
                rtn = True
            End If
        End If
        Return rtn
    End Function
End Class
