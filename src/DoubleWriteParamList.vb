' Tracks pairs of upper and lower limit parameters that must be written together, and reports when
' both halves of a pair have arrived. The outer class holds a flat key list in which each even
' position is a high key and the following odd position is its low key. The constructor builds one
' doubleWriteParam per pair. CanDoubleWrite routes each incoming key to its pair, and that pair
' accumulates values across calls until both sides are filled. Callers therefore feed keys one at
' a time and act on the returned pair only once True comes back.
Option Strict On
Option Explicit On

''' <summary>
''' 書込み禁止パラメータリストクラス
''' </summary>
Public Class DoubleWriteParamList

	''' <summary>
	''' Order matters: each pair is high key then low key, and the array length must stay even so
	''' that index \ 2 maps both keys to the same pair.
	''' </summary>
	Private _keyNames As String() = { _
		"PNO_RH_E0", "PNO_RL_E0", _
		"PNO_SH_E0", "PNO_SL_E0", _
		"PNO_RH_E1", "PNO_RL_E1", _
		"PNO_SH_E1", "PNO_SL_E1", _
		"PNO_RH_E2", "PNO_RL_E2", _
		"PNO_SH_E2", "PNO_SL_E2", _
		"PNO_RH_E4", "PNO_RL_E4", _
		"PNO_SH_E4", "PNO_SL_E4", _
		"PNO_PV_RH_L1", "PNO_PV_RL_L1", _
		"PNO_SPH_L1", "PNO_SPL_L1", _
		"PNO_PV_RH_L2", "PNO_PV_RL_L2", _
		"PNO_SPH_L2", "PNO_SPL_L2", _
		"PNO_RET_RH", "PNO_RET_RL", _
		"PNO_OUT1_RET_RH", "PNO_OUT1_RET_RL", _
		"PNO_OUT2_RET_RH", "PNO_OUT2_RET_RL"}

	Private _dblWriteParam As doubleWriteParam()

	Public Sub New()

		' 30 names give 30 \ 2 - 1 = 14, so slots 0 to 14 hold 15 pairs.
		Dim MaxParam As Int32 = _keyNames.Length \ 2 - 1
		ReDim _dblWriteParam(MaxParam)

		Dim loopCont As Int32
		For loopCont = 0 To MaxParam

			' Pair loopCont takes names 2*loopCont (high) and 2*loopCont+1 (low); for loopCont = 1
			' that is PNO_SH_E0 and PNO_SL_E0.
			Dim KeyNames As String() =
											New String() {_keyNames((loopCont * 2)),
																		_keyNames((loopCont * 2) + 1)}

			_dblWriteParam(loopCont) = New doubleWriteParam
			_dblWriteParam(loopCont).KeyNames = KeyNames

		Next loopCont

	End Sub

	''' <summary>
	''' 2点書込み禁止パラメータかの判定
	''' </summary>
	''' <returns>TRUE=２点書込み対象パラメータの上下限値が揃った、FALSE=それ以外</returns>
	Public Function CanDoubleWrite(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal pIndex As Integer, ByRef DoubleWriteParameter As doubleWriteParam) As Boolean

		Dim result As Boolean = False

		' Keys outside the list return False and leave the ByRef argument untouched.
		If _keyNames.Contains(KeyName) = False Then
			Return result
		End If

		' For example, PNO_SL_E0 sits at position 3, and 3 \ 2 = 1 selects the PNO_SH_E0/PNO_SL_E0
		' pair.
		Dim DoubleWriteParamIndex As Integer = Array.IndexOf(_keyNames, KeyName) \ 2

		' The pair keeps what earlier calls stored, so the high and low values may come in
		' separate calls and in either order.
		result = _dblWriteParam(DoubleWriteParamIndex).AddValue(KeyName, pNo, Value, pType, pDP, pIndex)
		If result = True Then
			DoubleWriteParameter = _dblWriteParam(DoubleWriteParamIndex)
		Else
			DoubleWriteParameter = Nothing
		End If

		Return result

	End Function

	''' <summary>
	''' Holds one high/low pair; arrays are indexed by DoubleWriteIndex, with Hi at 0 and Low at 1.
	''' </summary>
	Public Class doubleWriteParam

		Public Enum DoubleWriteIndex
			Hi = 0
			Low = 1
		End Enum

		Private _keyNames As String()
		Private _pNo As Integer()
		Private _pType As IL5A_Host.TE_PARA_TYPE()
		Private _HiValue As String
		Private _LowValue As String
		Private _dp As Integer()
		Private _index As Integer()

		Public Sub New()
			Initialize()
		End Sub

		Public Property KeyNames As String()
			Set(value As String())
				_keyNames = value
			End Set
			Get
				Return _keyNames
			End Get
		End Property

		Public ReadOnly Property HiParamNo As Integer
			Get
				Return _pNo(DoubleWriteIndex.Hi)
			End Get
		End Property

		Public ReadOnly Property LowParamNo As Integer
			Get
				Return _pNo(DoubleWriteIndex.Low)
			End Get
		End Property

		Public ReadOnly Property HiParamType As IL5A_Host.TE_PARA_TYPE
			Get
				Return _pType(DoubleWriteIndex.Hi)
			End Get
		End Property

		Public ReadOnly Property LowParamType As IL5A_Host.TE_PARA_TYPE
			Get
				Return _pType(DoubleWriteIndex.Low)
			End Get
		End Property

		Public Property HiValue As String
			Set(value As String)
				_HiValue = value
			End Set
			Get
				Return _HiValue
			End Get
		End Property

		Public Property LowValue As String
			Set(value As String)
				_LowValue = value
			End Set
			Get
				Return _LowValue
			End Get
		End Property

		Public ReadOnly Property HiDP As Integer
			Get
				Return _dp(DoubleWriteIndex.Hi)
			End Get
		End Property

		Public ReadOnly Property LowDP As Integer
			Get
				Return _dp(DoubleWriteIndex.Low)
			End Get
		End Property

		Public ReadOnly Property HiIndex As Integer
			Get
				Return _index(DoubleWriteIndex.Hi)
			End Get
		End Property

		Public ReadOnly Property LowIndex As Integer
			Get
				Return _index(DoubleWriteIndex.Low)
			End Get
		End Property

		''' <summary>
		''' Every slot starts empty or zero, so a pair reports False until its values are added.
		''' </summary>
		Private Sub Initialize()
			ReDim _keyNames(1)
			_keyNames(0) = String.Empty
			_keyNames(1) = String.Empty
			ReDim _pNo(1)
			_pNo(0) = 0
			_pNo(1) = 0
			ReDim _pType(1)
			_pType(0) = IL5A_Host.TE_PARA_TYPE.type_SELECT
			_pType(1) = IL5A_Host.TE_PARA_TYPE.type_SELECT
			ReDim _dp(1)
			_dp(0) = 0
			_dp(1) = 0
			ReDim _index(1)
			_index(0) = 0
			_index(1) = 0
			_HiValue = String.Empty
			_LowValue = String.Empty
		End Sub

		''' <summary>
		''' A side counts as present only when its value is non-empty.
		''' </summary>
		Public Function CanDoubleWrite() As Boolean
			If String.IsNullOrEmpty(_HiValue) Then
				Return False
			End If
			If String.IsNullOrEmpty(_LowValue) Then
				Return False
			End If
			Return True
		End Function

		''' <summary>
		''' KeyNames must be set beforehand; a key matching neither stored name changes nothing but
		''' still returns the current state. An empty Value clears that side.
		''' </summary>
		Public Function AddValue(ByVal KeyName As String, ByVal pNo As Integer, ByVal Value As String, ByVal pType As IL5A_Host.TE_PARA_TYPE, ByVal pDP As Integer, ByVal pIndex As Integer) As Boolean
			If KeyName.Equals(_keyNames(DoubleWriteIndex.Hi)) Then
				_HiValue = Value
				_pNo(DoubleWriteIndex.Hi) = pNo
				_pType(DoubleWriteIndex.Hi) = pType
				_dp(DoubleWriteIndex.Hi) = pDP
				_index(DoubleWriteIndex.Hi) = pIndex
			End If
			If KeyName.Equals(_keyNames(DoubleWriteIndex.Low)) Then
				_LowValue = Value
				_pNo(DoubleWriteIndex.Low) = pNo
				_pType(DoubleWriteIndex.Low) = pType
				_dp(DoubleWriteIndex.Low) = pDP
				_index(DoubleWriteIndex.Low) = pIndex
			End If

			' Nothing in this class clears stored values, so once a pair is complete, later calls
			' for either key keep returning True.
			Return CanDoubleWrite()

		End Function

	End Class

End Class
