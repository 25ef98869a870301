''' <summary>
''' Thin wrapper over ParameterTableNativeMethods. Every library call goes through FunctionCall, which picks the member
''' by family, version and function name, and turns the integer result into True only when it is 0.
''' </summary>
Public Class Base


#Region "変数宣言"
    ''' <summary>
    ''' Type object of ParameterTableNativeMethods, set once in the constructor; FunctionCall looks
    ''' up every library member through it by name.
    ''' </summary>
    Private _type As System.Type = Nothing               ' タイプ
    ''' <summary>
    ''' Instance created in the constructor; every InvokeMember in FunctionCall targets this object,
    ''' so it exists before any PAR_ or PTN_ call can succeed.
    ''' </summary>
    Private _instance As Object = Nothing                ' インスタンス
    Private _disposedValue As Boolean = False            ' Dispose用。すでに呼ばれている場合は再処理しないように
    ''' <summary>
    ''' Fallback library family used by GetDLLType when neither an explicit argument nor TmpDLLType
    ''' is set.
    ''' </summary>
    Private _defaultDllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    ''' <summary>
    ''' Override family: when not None it takes precedence over DefaultDLLType in GetDLLType, but
    ''' still yields to a family passed explicitly to a method.
    ''' </summary>
    Private _tmpDllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    ''' <summary>
    ''' Prefix put in front of member names by FunctionCall for the UT3xA family; the UT5xA family
    ''' gets no prefix at all.
    ''' </summary>
    Private Const UT3xDLL As String = "UT3_"
    ''' <summary>
    ''' Prefix put in front of member names by FunctionCall for UP5xA and for any family that
    ''' resolves to neither UT5xA nor UT3xA, including None.
    ''' </summary>
    Private Const UP5xDLL As String = "UP5_"
#End Region

#Region "プロパティー"
    ''' <summary>
    ''' DLLの種類
    ''' </summary>
    Public Property DefaultDLLType() As IL5A_Host.DLLType
        Get
            Return _defaultDllType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            _defaultDllType = value
        End Set
    End Property

    ''' <summary>
    ''' DLLの種類
    ''' </summary>
    Public Property TmpDLLType() As IL5A_Host.DLLType
        Get
            Return _tmpDllType
        End Get
        Set(ByVal value As IL5A_Host.DLLType)
            ' Setting TmpDLLType back to None lets DefaultDLLType apply again in GetDLLType.
            _tmpDllType = value
        End Set
    End Property

    ''' <summary>
    ''' 最新バージョン取得
    ''' </summary>
    Public ReadOnly Property GetMAX_NPTPAR_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String
        Get
            ' The family is resolved through GetDLLType first, so an omitted argument follows
            ' TmpDLLType, then DefaultDLLType.
            If GetDLLType(dllType) = IL5A_Host.DLLType.UT5xA Then
                Return ParameterTableNativeMethods.MAX_NPTPAR_VER_UT5x
            End If
            If GetDLLType(dllType) = IL5A_Host.DLLType.UT3xA Then
                Return ParameterTableNativeMethods.MAX_NPTPAR_VER_UT3x
            End If
            ' Reached for UP5xA and also when everything resolves to None, so the UP5x version is
            ' the fallback here.
            Return ParameterTableNativeMethods.MAX_NPTPAR_VER_UP5x
        End Get
    End Property
#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' An exception while creating the instance propagates out of New, since nothing here catches
    ''' it.
    ''' </summary>
    Public Sub New()
        _type = GetType(ParameterTableNativeMethods)
        ' Requires ParameterTableNativeMethods to have a public parameterless constructor. Every later call is an
        ' instance call on this object.
        _instance = _type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)
    End Sub
#End Region

#Region "Functions"
#Region "Public Functions"

    ''' <summary>
    ''' DLLの種類取得
    ''' </summary>
    ''' <returns></returns>
    Public Function GetDLLType(Optional ByVal x_dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_Host.DLLType
        ' Precedence is explicit argument, then TmpDLLType, then DefaultDLLType. Example: argument
        ' None, TmpDLLType UT3xA and DefaultDLLType UP5xA give UT3xA; argument UT5xA gives UT5xA
        ' whatever the fields hold.
        Dim returnDllType As IL5A_Host.DLLType = x_dllType
        If returnDllType = IL5A_Host.DLLType.None Then
            If _tmpDllType = IL5A_Host.DLLType.None Then
                returnDllType = _defaultDllType
            Else
                returnDllType = _tmpDllType
            End If
        End If

        ' Can still return None when all three sources are None; FunctionCall and
        ' GetMAX_NPTPAR_VER then take their UP5x branches, while NPTPAR_LIST takes its UT5x list.
        Return returnDllType
    End Function

    ''' <summary>
    ''' バージョン判定
    ''' </summary>
    Private Function JudgeVersion(ByVal version As String, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String
        ' Turns a caller-supplied version, or the newest version when none is given, into the
        ' dot-free token that FunctionCall puts into member names.
        Dim verstring As String = String.Empty

        ' Null and empty both select the newest version for the resolved family, which is what
        ' every wrapper's DLLVersion default of "" leads to.
        If String.IsNullOrEmpty(version) Then
            ' 最新版に設定
            verstring = Me.GetMAX_NPTPAR_VER(dllType)
        Else
            ' バージョン番号の設定
            verstring = version
        End If

        ' ドットを除去
        verstring = verstring.Replace(".", String.Empty)

        ' Example: "1.2" becomes "12"; a version with no dots comes back unchanged.
        Return verstring
    End Function

    ''' <summary>
    ''' Cuts a fixed-size output buffer at its first NUL character. Example: "AB" &amp; Chr(0) &amp;
    ''' "   " gives "AB"; a buffer starting with NUL gives ""; a buffer with no NUL comes back
    ''' whole, including any trailing pad spaces.
    ''' </summary>
    Private Function GetStringData(ByVal OldStringData As String) As String

        ' NULL文字を削除する
        Dim pos As Integer = OldStringData.IndexOf(Chr(0))
        ' pos > 0 keeps the characters before the NUL; pos = 0 is handled on its own so the result
        ' is an explicit empty string.
        If pos > 0 Then
            Return OldStringData.Substring(0, pos)
        ElseIf pos = 0 Then
            Return ""
        End If
        ' IndexOf returned -1: no terminator was written, so the text is returned as it stands.
        Return OldStringData

    End Function

    ''' <summary>
    ''' type.invokeを使用したDllアクセス
    ''' </summary>
    ''' <param name="functionName"></param>
    ''' <param name="DLLVersion"></param>
    ''' <param name="param"></param>
    ''' <returns></returns>
    Private Function FunctionCall(ByVal functionName As String, ByVal DLLVersion As String, ByRef param() As Object, Optional ByVal useDLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Integer

        ' Stays the member's own return value only if the invocation succeeds; the failure path
        ' below sets it to 1.
        Dim funcReturn As Integer
        ' 関数アクセス名称生成
        Dim UsedDLLType As IL5A_Host.DLLType = GetDLLType(useDLLType)

        ' The member name is prefix, version token and functionName joined. Example with
        ' DLLVersion "1.2" and functionName "_PAR_GetSize": UT5xA gives "12_PAR_GetSize", UT3xA
        ' gives "UT3_12_PAR_GetSize", and UP5xA or None gives "UP5_12_PAR_GetSize".
        Dim accessName As String
        If UsedDLLType = IL5A_Host.DLLType.UT5xA Then
            accessName = JudgeVersion(DLLVersion, UsedDLLType) & functionName
        ElseIf UsedDLLType = IL5A_Host.DLLType.UT3xA Then
            accessName = UT3xDLL & JudgeVersion(DLLVersion, UsedDLLType) & functionName
        Else
            accessName = UP5xDLL & JudgeVersion(DLLVersion, UsedDLLType) & functionName
        End If

        ' InvokeMember writes ByRef results of the target method back into the param array, which
        ' is how each wrapper reads its outputs from arg afterwards, so array length and slot
        ' order must match the member's parameters. Any exception here, such as no member with the
        ' built name, an argument mismatch, an error inside the member or a return value CInt
        ' cannot convert, is reported as 1.
        Try
            ' 関数の呼び出し
            funcReturn = CInt(_type.InvokeMember(accessName, Reflection.BindingFlags.InvokeMethod, Nothing, _instance, param))
        Catch ex As Exception
            ' エラーの場合は関数の戻り値を1とする
            funcReturn = 1
        End Try

        ' Most wrappers turn this into success only when it is 0; PTN_GetParameterDetails
        ' additionally treats the value 1 on its own to skip copying outputs.
        Return funcReturn
    End Function

    ''' <summary>
    ''' Same text as GetMAX_NPTPAR_VER, with its dots still present; only JudgeVersion on the
    ''' FunctionCall path removes them.
    ''' </summary>
    Public Function GetLatestPARA_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String
        ' 最新バージョンを返す
        Return Me.GetMAX_NPTPAR_VER(dllType)
    End Function

    ''' <summary>
    ''' Picks the static list for the resolved family; when the family resolves to None the Case
    ''' Else branch returns the UT5x list.
    ''' </summary>
    Public Function NPTPAR_LIST(Optional ByVal x_dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String()
        Select Case Me.GetDLLType(x_dllType)
            Case IL5A_Host.DLLType.UT5xA
                Return ParameterTableNativeMethods.NPTPAR_LIST_UT5x
            Case IL5A_Host.DLLType.UT3xA
                Return ParameterTableNativeMethods.NPTPAR_LIST_UT3x
            Case IL5A_Host.DLLType.UP5xA
                Return ParameterTableNativeMethods.NPTPAR_LIST_UP5x
            Case Else
                Return ParameterTableNativeMethods.NPTPAR_LIST_UT5x
        End Select
    End Function

    ''' <summary>
    ''' パラメータ種類取得
    ''' </summary>
    ''' <param name="pno">[in]パラメータ番号</param>
    ''' <param name="dataArea">[out]パラメータ種類
    ''' 	DI_AREA	0
    ''' 	MV_AREA	1
    ''' 	SV_AREA	2
    ''' 	PID_AREA	3
    ''' 	PULSE_AREA	4
    ''' 	MVLIMIT_AREA	5
    ''' 	AUX_AREA	6
    ''' 	SVLIMIT_PID_AREA	7
    ''' 	SVLIMIT_PULSE_AREA	8
    ''' 	PIDCH_VEL_AREA	9
    ''' 	POSCNT_VEL_AREA	10
    ''' 	RERR　AREA	11
    ''' 	RATE_AREA	12
    ''' </param>
    ''' <param name="DLLVersion">DLL version</param>
    ''' <returns></returns>
    Public Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        ' Slot 0 is the input number; slot 1 carries dataArea in and receives the area out.
        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = dataArea

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetArea", DLLVersion, arg, dllType)
        ' Read back even when the call failed; then it holds whatever the array held, which is the
        ' caller's original value if the invocation threw.
        dataArea = CInt(arg(1))

        ' Area 11 makes the method report failure even when the library returned 0, while dataArea
        ' still carries 11 back to the caller.
        If dataArea = 11 Then
            Return False
        End If

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' パラメータのリアル値DPを読む。
    ''' </summary>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="pDP">パラメータのリアル値DP</param>
    ''' <param name="DLLVersion">DLL version</param>
    ''' <returns>処理結果</returns>
    Public Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        ' pDP goes in slot 1 and is read back from it; no family argument is taken, so the family
        ' comes from TmpDLLType or DefaultDLLType.
        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = pDP

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetDPReal", DLLVersion, arg)
        pDP = CInt(arg(1))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' menuName is sent as a 128-space buffer for the library to fill and then cut at its first
    ''' NUL; the four integer outputs are copied back from slots 3 to 6.
    ''' </summary>
    Public Function PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        menuName = Space(128)
        Dim arg As Object() = New Object(6) {}
        arg(0) = sheetNo
        arg(1) = menuIndex
        arg(2) = menuName
        arg(3) = paramNum
        arg(4) = groupNum
        arg(5) = paramNo
        arg(6) = dispAtr

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetMenuInfoByIndex", DLLVersion, arg)
        ' All outputs are copied back regardless of funcReturn, so after a failure they hold what
        ' the array held.
        menuName = GetStringData(CType(arg(2), String))
        paramNum = CType(arg(3), Integer)
        groupNum = CType(arg(4), Integer)
        paramNo = CType(arg(5), Integer)
        dispAtr = CType(arg(6), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Lookup by name: menuName is input only in slot 0, and sheetNo, menuIndex and the other
    ''' outputs come back from slots 1 to 6.
    ''' </summary>
    Public Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        Dim arg As Object() = New Object(6) {}
        arg(0) = menuName
        arg(1) = sheetNo
        arg(2) = menuIndex
        arg(3) = paramNum
        arg(4) = groupNum
        arg(5) = paramNo
        arg(6) = dispAtr

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetMenuInfoByName", DLLVersion, arg)
        sheetNo = CType(arg(1), Integer)
        menuIndex = CType(arg(2), Integer)
        paramNum = CType(arg(3), Integer)
        groupNum = CType(arg(4), Integer)
        paramNo = CType(arg(5), Integer)
        dispAtr = CType(arg(6), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Nine arguments in a fixed order; DispLevel is passed as its Integer value, and
    ''' cancel_skipcheck, defaulting to 0, is passed through untouched.
    ''' </summary>
    Public Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean

        Dim level As Integer = CType(DispLevel, Integer)
        ' 128-character buffer the library writes the parameter name into; slot 6 is read back
        ' through GetStringData.
        paramName = Space(128)
        Dim arg As Object() = New Object(8) {}
        arg(0) = sheetNo
        arg(1) = menuIndex
        arg(2) = groupNum
        arg(3) = level
        arg(4) = screenParaIndex
        arg(5) = paramIndex
        arg(6) = paramName
        arg(7) = attrbute
        arg(8) = cancel_skipcheck

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetParaInfoByScreen", DLLVersion, arg)
        ' Only slots 5, 6 and 7 are outputs; the first five slots are inputs and are not read
        ' back.
        paramIndex = CType(arg(5), Integer)
        paramName = GetStringData(CType(arg(6), String))

        attrbute = CType(arg(7), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' pData starts as a 128-space buffer and comes back cut at its first NUL; an explicit family
    ''' here overrides the stored ones for this call only.
    ''' </summary>
    Public Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        pData = Space(128)
        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = pData

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetParameter", DLLVersion, arg, dllType)

        pData = GetStringData(CType(arg(1), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Eighteen arguments: slot 0 is the input number, slots 1 to 6 are 128-space string buffers, 7
    ''' and 8 are Doubles, 9 to 16 are integer flags, and 17 is attribute text later parsed as hex.
    ''' </summary>
    Public Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        pSign = Space(128)
        pName = Space(128)
        pData = Space(128)
        pUnit = Space(128)
        pKeyName = Space(128)
        pDCUName = Space(128)
        ' Local buffer for the attribute text; the caller receives it only as the parsed integer
        ' pAttr.
        Dim strPAttr As String = Space(128)

        ' New Object(17) has 18 slots, indices 0 to 17, one per parameter of the library member.
        Dim arg As Object() = New Object(17) {}
        arg(0) = pno
        arg(1) = pSign
        arg(2) = pName
        arg(3) = pData
        arg(4) = pUnit
        arg(5) = pKeyName
        arg(6) = pDCUName
        arg(7) = pUpper
        arg(8) = pLower
        arg(9) = Flg_UpDate
        arg(10) = Flg_Para
        arg(11) = Flg_LadLD
        arg(12) = Flg_LadST
        arg(13) = Flg_Dbg
        arg(14) = Flg_Mnt
        arg(15) = Flg_Profile
        arg(16) = CanWriteDreg
        arg(17) = strPAttr

        Dim funcReturn As Integer = FunctionCall("_PAR_GetParameterDetails", DLLVersion, arg, dllType)

        ' Each string slot is cut at its first NUL; slots 7 to 16 are unboxed into the caller's
        ' Double and Integer outputs.
        pSign = GetStringData(CType(arg(1), String))
        pName = GetStringData(CType(arg(2), String))
        pData = GetStringData(CType(arg(3), String))
        pUnit = GetStringData(CType(arg(4), String))
        pKeyName = GetStringData(CType(arg(5), String))
        pDCUName = GetStringData(CType(arg(6), String))

        pUpper = CType(arg(7), Double)
        pLower = CType(arg(8), Double)

        Flg_UpDate = CType(arg(9), Integer)
        Flg_Para = CType(arg(10), Integer)
        Flg_LadLD = CType(arg(11), Integer)
        Flg_LadST = CType(arg(12), Integer)
        Flg_Dbg = CType(arg(13), Integer)
        Flg_Mnt = CType(arg(14), Integer)
        Flg_Profile = CType(arg(15), Integer)
        CanWriteDreg = CType(arg(16), Integer)

        ' Trim removes pad spaces left when no NUL was written, so a buffer of only spaces becomes
        ' empty and pAttr stays 0.
        strPAttr = GetStringData(CType(arg(17), String)).Trim()
        pAttr = 0
        If (Not String.IsNullOrEmpty(strPAttr)) Then
            ' Example: "0x1A" becomes "1A" and parses base 16 to 26. Text that is not valid hex
            ' makes Convert.ToInt32 throw here, outside FunctionCall's Try.
            Dim hex As String = strPAttr.Replace("0x", String.Empty)
            pAttr = Convert.ToInt32(hex, 16)
        End If

        ' The string, limit and flag outputs above are copied even when funcReturn is nonzero.
        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Reverse lookup by name: pName is input, and pno is filled from slot 1.
    ''' </summary>
    Public Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pName
        arg(1) = pno

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetParameterNoByName", DLLVersion, arg, dllType)
        pno = CType(arg(1), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Buffers are 128 characters for the item name and 2048 for the display selection; no family
    ''' argument, so the family comes from the stored fields.
    ''' </summary>
    Public Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean

        sItem = Space(128)
        dispselection = Space(2048)

        Dim arg As Object() = New Object(3) {}
        arg(0) = pno
        arg(1) = sno
        arg(2) = sItem
        arg(3) = dispselection

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetSelectionName", DLLVersion, arg)
        sItem = GetStringData(CType(arg(2), String))
        dispselection = GetStringData(CType(arg(3), String))

        Return (funcReturn = 0)
    End Function

    Public Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = paraSize

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetSize", DLLVersion, arg, dllType)
        paraSize = CInt(arg(1))

        ' A size of 0 is reported as failure regardless of funcReturn, and the caller still
        ' receives the 0 in paraSize.
        If paraSize = 0 Then
            Return False
        End If

        Return (funcReturn = 0)
    End Function

    Public Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = paraType

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetType", DLLVersion, arg, dllType)
        paraType = CInt(arg(1))

        ' A type equal to type_DREG is reported as failure even on a 0 return, with paraType still
        ' set to it.
        If paraType = IL5A_Host.TE_PARA_TYPE.type_DREG Then
            Return False
        End If

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Both arguments are inputs; the result is True only when the library member returns 0, and
    ''' nothing is read back.
    ''' </summary>
    Public Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = pData

        Dim funcReturn As Integer = FunctionCall("_PAR_IsNotLimitPara", DLLVersion, arg)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Three inputs and no outputs; True only on a 0 return.
    ''' </summary>
    Public Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        Dim arg As Object() = New Object(2) {}
        arg(0) = pno
        arg(1) = pAtb
        arg(2) = displayLevel

        Dim funcReturn As Integer = FunctionCall("_PAR_IsNotSkipPara", DLLVersion, arg)

        Return (funcReturn = 0)
    End Function

    Public Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "") As Boolean

        ' Empty argument array for a member taking no parameters; its name still gets the family
        ' prefix and version token.
        Dim arg As Object() = New Object() {}
        Dim funcReturn As Integer = FunctionCall("_PAR_SetInitializeDLL", DLLVersion, arg)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Write call: nothing is read back, and no family argument is taken, so the target follows
    ''' TmpDLLType or DefaultDLLType.
    ''' </summary>
    Public Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = pData

        Dim funcReturn As Integer = FunctionCall("_PAR_SetParameter", DLLVersion, arg)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Dレジスタ読込開始番号、終了番号を読み込み
    ''' </summary>
    ''' <param name="pno">[in]パラメータ番号</param>
    ''' <param name="RegStart">[out]生成対象外データ</param>
    ''' <param name="RegEnd">[out]生成対象外データ</param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        ' The member called is "_PAR_GetDRegNo", not the wrapper's own name; slots 1 and 2 return
        ' the start and end numbers.
        Dim arg As Object() = New Object(2) {}
        arg(0) = pno
        arg(1) = RegStart
        arg(2) = RegEnd

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetDRegNo", DLLVersion, arg)
        RegStart = CInt(arg(1))
        RegEnd = CInt(arg(2))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' データファイル用小数点位置を推定する
    ''' </summary>
    ''' <param name="pno">[in]パラメータ番号</param>
    ''' <param name="dpType">
    '''     DP_NA	0
    '''     DP_ONES	1
    '''     DP_TENS	2
    '''     DP_HUNDREDS	3
    '''     DP_THOUSANDS	4
    '''     DP_TEN_THOUSANDS	5
    '''     DP_HEX_NA	6
    '''     DP_OCT_NA	7
    '''     DP_BIN_NA	8
    '''     DP_HMS_SEC	9
    '''     DP_HMS_MIN	10
    '''     SOURCE	11
    ''' </param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        ' The enum travels as its Integer value and is cast back to TE_PARA_DP after the call;
        ' CType does not check that the returned number is a defined member.
        arg(1) = CType(dpType, Integer)

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetDp", DLLVersion, arg, dllType)
        dpType = CType(arg(1), IL5A_Host.TE_PARA_DP)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' [PAR_GetDP]の結果が[11（Source）]の場合、Sourceの詳細情報を取得する
    ''' </summary>
    ''' <param name="dpIndex">[in]取得するDp Soureのインデックス</param>
    ''' <param name="pno">[out][つまみ]取得したパラメータ番号を返す</param>
    ''' <param name="DRegNo">[out]レジスタ番号を返す</param>
    ''' <param name="dpType">[out]参照先と等価なデータを持つパラメータの小数点位置[11: source]</param>
    ''' <param name="src">[out]Sourceに指定されたパラメータ番号[1～10]</param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByRef src() As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        ' ReDim replaces whatever array the caller passed with ten zeroed elements, so the
        ' caller's array length and contents never matter.
        ReDim src(9)

        ' Fourteen slots: 0 is the input index, 1 to 3 are the scalar outputs, and 4 to 13 hold
        ' one src element each.
        Dim arg As Object() = New Object(13) {}
        arg(0) = dpIndex
        arg(1) = pno
        arg(2) = DRegNo
        arg(3) = CType(dpType, Integer)
        arg(4) = src(0)
        arg(5) = src(1)
        arg(6) = src(2)
        arg(7) = src(3)
        arg(8) = src(4)
        arg(9) = src(5)
        arg(10) = src(6)
        arg(11) = src(7)
        arg(12) = src(8)
        arg(13) = src(9)

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetDpSourceInfo", DLLVersion, arg)
        pno = CType(arg(1), Integer)
        DRegNo = CType(arg(2), Integer)
        dpType = CType(arg(3), IL5A_Host.TE_PARA_DP)
        ' src has exactly ten elements after the ReDim, so i + 4 runs from 4 to 13, ending at the
        ' last array slot.
        For i As Integer = 0 To src.Length - 1
            src(i) = CType(arg(i + 4), Integer)
        Next

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Resorceに設定されてる情報を取得
    ''' </summary>
    ''' <param name="ResorceType">[in未使用]探し対象のResorce[0:version]</param>
    ''' <param name="resIndex">[in]取得するResorceインデックス</param>
    ''' <param name="ResorceValue">[out]resIndexに該当するResorceの値。探し対象バージョンの解析を行っていない場合、NULLを返す</param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
        ' 2048-character buffer for the resource text; if the library writes no NUL, GetStringData
        ' returns it with its pad spaces.
        ResorceValue = Space(2048)
        Dim arg As Object() = New Object(2) {}
        arg(0) = ResorceType
        arg(1) = resIndex
        arg(2) = ResorceValue

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetResorceInfo", DLLVersion, arg, dllType)
        ResorceValue = GetStringData(CType(arg(2), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Irelayの戻り値は[0..163]だが、本関数を通過後は[1..164]となる
    ''' </summary>
    ''' <param name="pno">[in]パラメータ番号</param>
    ''' <param name="IRelayNo">[out]Irelay番号</param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = IRelayNo

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetIRelayNo", DLLVersion, arg)
        IRelayNo = CType(arg(1), Integer)
        ' Applied even when funcReturn is nonzero, so on a failed call the caller receives arg(1)
        ' plus one.
        IRelayNo = IRelayNo + 1

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' パラメータ値に対応したパラメータ名称を返します。
    ''' </summary>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="sno">パラメータ値</param>
    ''' <param name="sItem">パラメータ名称</param>
    ''' <param name="dispselection">表示セレクション</param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
        ' Same buffers and slot layout as PAR_GetSelectionName, but it calls
        ' "_PAR_GetSelectionName_NoLimit" and accepts an explicit family.
        sItem = Space(128)
        dispselection = Space(2048)

        Dim arg As Object() = New Object(3) {}
        arg(0) = pno
        arg(1) = sno
        arg(2) = sItem
        arg(3) = dispselection

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetSelectionName_NoLimit", DLLVersion, arg, dllType)
        sItem = GetStringData(CType(arg(2), String))
        dispselection = GetStringData(CType(arg(3), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' The library receives both the numeric locale ID and its three-letter ISO language name.
    ''' </summary>
    Public Function PAR_SetLanguageID(ByVal langID As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        ' LangID->Lang3に変換する
        Dim ci As New System.Globalization.CultureInfo(langID)
        ' Example: 1041 gives "jpn" and 1033 gives "eng". An ID that CultureInfo does not support
        ' throws before FunctionCall is reached, and nothing here catches it.
        Dim lang3 As String = ci.ThreeLetterISOLanguageName

        Dim arg As Object() = New Object(1) {}
        arg(0) = langID
        arg(1) = lang3

        Dim funcReturn As Integer = FunctionCall("_PAR_SetLanguageID", DLLVersion, arg, dllType)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Source指定のリアル値DPを読む。
    ''' </summary>
    ''' <param name="dpType">小数点位置</param>
    ''' <param name="src">Sourceに指定されたパラメータ番号</param>
    ''' <param name="dp">リアル値DP</param>
    ''' <param name="DLLVersion">DLL version</param>
    ''' <returns>処理結果</returns>
    Public Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src() As Integer, ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        ' Twelve slots: 0 is the DP type as an Integer, 1 to 10 are src(0) to src(9), and 11
        ' carries dp in and out.
        Dim arg As Object() = New Object(11) {}
        arg(0) = (CType(dpType, Integer))
        ' src needs at least ten elements; a shorter array throws IndexOutOfRangeException here,
        ' and elements past index 9 are ignored.
        arg(1) = src(0)
        arg(2) = src(1)
        arg(3) = src(2)
        arg(4) = src(3)
        arg(5) = src(4)
        arg(6) = src(5)
        arg(7) = src(6)
        arg(8) = src(7)
        arg(9) = src(8)
        arg(10) = src(9)
        arg(11) = dp

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetDpRealWithSource", DLLVersion, arg)
        dp = CType(arg(11), Integer)

        Return (funcReturn = 0)
    End Function

    Public Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean
        ' The buffer is 1024 characters here, against 2048 for display selections in
        ' PAR_GetSelectionName.
        dispselection = Space(1024)

        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = dispselection

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetDispSelection", DLLVersion, arg)
        dispselection = GetStringData(CType(arg(1), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Single integer output in slot 1; an explicit family is honoured.
    ''' </summary>
    Public Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pno
        arg(1) = selectionfiducial

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetSelectionFiducial", DLLVersion, arg, dllType)
        selectionfiducial = CType(arg(1), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Reverse lookup by sign text instead of by name; pno is filled from slot 1.
    ''' </summary>
    Public Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

        Dim arg As Object() = New Object(1) {}
        arg(0) = pSign
        arg(1) = pno

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PAR_GetParameterNoBySign", DLLVersion, arg, dllType)
        pno = CType(arg(1), Integer)

        Return (funcReturn = 0)
    End Function

#Region "Pattern"
    ''' <summary>
    ''' Pattern counterpart of PAR_GetMenuInfoByIndex, with the same buffer size and slot order and
    ''' no pattern or segment arguments.
    ''' </summary>
    Public Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        menuName = Space(128)
        Dim arg As Object() = New Object(6) {}
        arg(0) = sheetNo
        arg(1) = menuIndex
        arg(2) = menuName
        arg(3) = paramNum
        arg(4) = groupNum
        arg(5) = paramNo
        arg(6) = dispAtr

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetMenuInfoByIndex", DLLVersion, arg)
        menuName = GetStringData(CType(arg(2), String))
        paramNum = CType(arg(3), Integer)
        groupNum = CType(arg(4), Integer)
        paramNo = CType(arg(5), Integer)
        dispAtr = CType(arg(6), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' menuName is declared ByRef but is only read into slot 0 and never written back.
    ''' </summary>
    Public Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean

        Dim arg As Object() = New Object(6) {}
        arg(0) = menuName
        arg(1) = sheetNo
        arg(2) = menuIndex
        arg(3) = paramNum
        arg(4) = groupNum
        arg(5) = paramNo
        arg(6) = dispAtr

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetMenuInfoByName", DLLVersion, arg)
        sheetNo = CType(arg(1), Integer)
        menuIndex = CType(arg(2), Integer)
        paramNum = CType(arg(3), Integer)
        groupNum = CType(arg(4), Integer)
        paramNo = CType(arg(5), Integer)
        dispAtr = CType(arg(6), Integer)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Same nine-slot layout as PAR_GetParaInfoByScreen, calling the pattern member; no family
    ''' argument is taken.
    ''' </summary>
    Public Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean

        Dim level As Integer = CType(DispLevel, Integer)
        paramName = Space(128)
        Dim arg As Object() = New Object(8) {}
        arg(0) = sheetNo
        arg(1) = menuIndex
        arg(2) = groupNum
        arg(3) = level
        arg(4) = screenParaIndex
        arg(5) = paramIndex
        arg(6) = paramName
        arg(7) = attrbute
        arg(8) = cancel_skipcheck

        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetParaInfoByScreen", DLLVersion, arg)
        paramIndex = CType(arg(5), Integer)
        paramName = GetStringData(CType(arg(6), String))

        attrbute = CType(arg(7), Integer)

        Return (funcReturn = 0)
    End Function


    ''' <summary>
    ''' Extends the PAR_GetParameterDetails layout with the pattern and segment numbers in slots 18
    ''' and 19, both defaulting to 1.
    ''' </summary>
    Public Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        pSign = Space(128)
        pName = Space(128)
        pData = Space(128)
        pUnit = Space(128)
        pKeyName = Space(128)
        pDCUName = Space(128)
        Dim strPAttr As String = Space(128)

        ' Twenty slots, indices 0 to 19.
        Dim arg As Object() = New Object(19) {}
        arg(0) = pno
        arg(1) = pSign
        arg(2) = pName
        arg(3) = pData
        arg(4) = pUnit
        arg(5) = pKeyName
        arg(6) = pDCUName
        arg(7) = pUpper
        arg(8) = pLower
        arg(9) = Flg_UpDate
        arg(10) = Flg_Para
        arg(11) = Flg_LadLD
        arg(12) = Flg_LadST
        arg(13) = Flg_Dbg
        arg(14) = Flg_Mnt
        arg(15) = Flg_Profile
        arg(16) = CanWriteDreg
        arg(17) = strPAttr
        arg(18) = a_ptnno
        arg(19) = a_segno

        ' Checked after the buffers are reset, so an out-of-range pattern or segment returns False
        ' with the string outputs left as 128 spaces and no library call made.
        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない

        Dim funcReturn As Integer = FunctionCall("_PTN_GetParameterDetails", DLLVersion, arg, dllType)

        ' A result of exactly 1, which also covers any exception caught in FunctionCall, returns
        ' False without copying outputs back; other nonzero results still copy them below.
        If funcReturn = 1 Then Return (funcReturn = 0)

        pSign = GetStringData(CType(arg(1), String))
        pName = GetStringData(CType(arg(2), String))
        pData = GetStringData(CType(arg(3), String))
        pUnit = GetStringData(CType(arg(4), String))
        pKeyName = GetStringData(CType(arg(5), String))
        pDCUName = GetStringData(CType(arg(6), String))

        pUpper = CType(arg(7), Double)
        pLower = CType(arg(8), Double)

        Flg_UpDate = CType(arg(9), Integer)
        Flg_Para = CType(arg(10), Integer)
        Flg_LadLD = CType(arg(11), Integer)
        Flg_LadST = CType(arg(12), Integer)
        Flg_Dbg = CType(arg(13), Integer)
        Flg_Mnt = CType(arg(14), Integer)
        Flg_Profile = CType(arg(15), Integer)
        CanWriteDreg = CType(arg(16), Integer)

        strPAttr = GetStringData(CType(arg(17), String))
        pAttr = 0
        If (Not String.IsNullOrEmpty(strPAttr)) Then
            Dim hex As String = strPAttr.Replace("0x", String.Empty)
            ' Example: "0x0100" becomes "0100" and parses to 256; an empty text after NUL cutting
            ' leaves pAttr at 0.
            pAttr = Convert.ToInt32(hex, 16)
        End If

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Four slots: the input number, pDP in and out, then the pattern and segment numbers.
    ''' </summary>
    Public Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        Dim arg As Object() = New Object(3) {}
        arg(0) = pno
        arg(1) = pDP
        arg(2) = a_ptnno
        arg(3) = a_segno

        ' Out-of-range numbers return False before the call, leaving pDP as the caller passed it.
        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetDPReal", DLLVersion, arg, dllType)
        pDP = CType(arg(1), Integer)

        Return (funcReturn = 0)
    End Function
    ''' <summary>
    ''' Set Parameter Data for target Pattern/Segment
    ''' </summary>
    ''' <param name="pno">Parameter No</param>
    ''' <param name="pData">Parameter Data</param>
    ''' <returns>Successfully or Failed</returns>
    Public Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
        ' a_inc, defaulting to 0, is passed through in slot 2 ahead of pattern and segment; no
        ' family argument is taken.
        Dim arg As Object() = New Object(4) {}
        arg(0) = pno
        arg(1) = pData
        arg(2) = a_inc
        arg(3) = a_ptnno
        arg(4) = a_segno

        ' Rejected numbers return False and no value is written to the library.
        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        Dim funcReturn As Integer = FunctionCall("_PTN_SetParameter", DLLVersion, arg)
        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Get Real Unit of specified parameter
    ''' </summary>
    ''' <param name="pno"></param>
    ''' <param name="pUnit"></param>
    ''' <returns></returns>
    Public Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        pUnit = Space(128)
        Dim arg As Object() = New Object(3) {}
        arg(0) = pno
        arg(1) = pUnit
        arg(2) = a_ptnno
        arg(3) = a_segno

        ' On rejection pUnit is returned as the 128-space buffer, not as an empty string.
        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetUnitReal", DLLVersion, arg)
        pUnit = GetStringData(CType(arg(1), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' pData is reset to a 128-space buffer, then filled from slot 1 only when the numbers pass
    ''' ptncheck.
    ''' </summary>
    Public Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        pData = Space(128)
        Dim arg As Object() = New Object(3) {}
        arg(0) = pno
        arg(1) = pData
        arg(2) = a_ptnno
        arg(3) = a_segno

        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetParameter", DLLVersion, arg, dllType)

        pData = GetStringData(CType(arg(1), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Six slots: the PAR_GetSelectionName inputs and buffers, then the pattern and segment
    ''' numbers.
    ''' </summary>
    Public Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        sItem = Space(128)
        dispselection = Space(2048)

        Dim arg As Object() = New Object(5) {}
        arg(0) = pno
        arg(1) = sno
        arg(2) = sItem
        arg(3) = dispselection
        arg(4) = a_ptnno
        arg(5) = a_segno

        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetSelectionName", DLLVersion, arg, dllType)
        sItem = GetStringData(CType(arg(2), String))
        dispselection = GetStringData(CType(arg(3), String))

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' Inputs only; False either when the numbers are out of range or when the library returns
    ''' nonzero.
    ''' </summary>
    Public Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        Dim arg As Object() = New Object(3) {}
        arg(0) = pno
        arg(1) = pData
        arg(2) = a_ptnno
        arg(3) = a_segno

        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        Dim funcReturn As Integer = FunctionCall("_PTN_IsNotLimitPara", DLLVersion, arg, dllType)

        Return (funcReturn = 0)
    End Function

    ''' <summary>
    ''' pUpper and pLower go in as Doubles in slots 1 and 2 and are read back from them.
    ''' </summary>
    Public Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean

        Dim arg As Object() = New Object(4) {}
        arg(0) = pno
        arg(1) = pUpper
        arg(2) = pLower
        arg(3) = a_ptnno
        arg(4) = a_segno

        ' An out-of-range pattern or segment returns False with pUpper and pLower unchanged.
        If Not ptncheck(a_ptnno, a_segno) Then Return False   'ptnno segnoの範囲外ならなにもしない
        ' 関数の呼び出し 
        Dim funcReturn As Integer = FunctionCall("_PTN_GetLimitValue", DLLVersion, arg, dllType)

        pUpper = CType(arg(1), Double)
        pLower = CType(arg(2), Double)

        Return (funcReturn = 0)
    End Function
#End Region

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Range gate for pattern calls: pattern 1 to 30 and segment 1 to 99, both inclusive. Example:
    ''' (30, 99) passes, while (0, 5) and (1, 100) fail.
    ''' </summary>
    Private Function ptncheck(ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        Dim strresult As Boolean = True

        If (a_ptnno < 1 Or a_ptnno > 30) Then
            strresult = False
        End If

        ' Each failing check only clears the flag, so a bad pattern, a bad segment or both give
        ' the same False.
        If (a_segno < 1 Or a_segno > 99) Then
            strresult = False
        End If

        Return strresult

    End Function

#End Region
#End Region

End Class
