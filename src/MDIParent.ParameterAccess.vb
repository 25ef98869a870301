' Provides the parameter-access half of the host interface on the main window. Most members
' forward directly to the `_base` object. Values read back through the PAR/PTN getters are passed
' through `ZeroCorrespondence` before the caller sees them, and values written or limit-checked
' are passed through `ExGlobalNumberToPeriodNumber` first. The two `*GetALLSelectionNamesByName`
' functions chain name-to-number lookup, type check, detail read and per-index lookups to build
' selection lists. `ProcessingDivision` turns a displayed value into the value to write according
' to a special-value mode, and `Set_TS_PARAMETER_TABLEs` fills whole parameter tables by calling
' these lookups for each entry.
Imports jp.co.welbetor.ia.eng.UTATools
Imports DLLType = jp.co.welbetor.[is].UTAConv.IL5A_Host.DLLType, TE_PARA_AREA = jp.co.welbetor.[is].UTAConv.IL5A_Host.TE_PARA_AREA, TE_PARA_DP = jp.co.welbetor.[is].UTAConv.IL5A_Host.TE_PARA_DP, TS_PARAMETER_TABLE = jp.co.welbetor.[is].UTAConv.IL5A_Host.TS_PARAMETER_TABLE, NeptuneResource = jp.co.welbetor.[is].UTAConv.IL5A_Host.NeptuneResource, SelectionItem = jp.co.welbetor.[is].UTAConv.IL5A_Host.SelectionItem

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

    ''' <summary>
    ''' Builds the option list of a named parameter in four steps: name to number, a type check, a
    ''' details read for the bounds, then one lookup per index from the lower bound up to the upper
    ''' bound inclusive. It returns False when the name, type or details lookup fails or the type is
    ''' outside 0 and 9, and True otherwise, even if no index produced an entry.
    ''' </summary>
    Public Function PAR_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items As SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False) As Boolean Implements IL5A_Host.PAR_GetALLSelectionNamesByName
        Dim pno As Integer = 0
        ' Each text buffer starts as 128 spaces and is passed ByRef into the details call, which
        ' fills it.
        Dim pSign As String = Space(128)
        Dim pName_strWork As String = Space(128)
        Dim pData As String = Space(128)
        Dim pUnit As String = Space(128)
        Dim pKeyName As String = Space(128)
        Dim pDCUName As String = Space(128)

        Dim pUpper As Double = 0
        Dim pLower As Double = 0
        Dim pType As Integer
        Dim Flg_dbf As Integer = 0
        Dim Flg_Mnt As Integer = 0
        Dim Flg_Profile As Integer = 0
        Dim CanWriteDreg As Integer = 0
        Dim Flg_UpDate As Integer = 0
        Dim Flg_Para As Integer = 0
        Dim Flg_LadLD As Integer = 0
        Dim Flg_LadST As Integer = 0
        Dim Attr As Integer = 0
        '定義ファイルから取得した項目配列数
        Dim ItemsLength As Integer = 0
        'パラメータ取得成否パラメータ
        Dim ParameterFlg As Boolean
        Dim dispselection As String
        Dim selectionItem As String
        Dim i As Integer
        Dim SelectionMaxValueIndex As Integer = 0

        Dim Low As Integer = 0

        ' Clearing first means every False return leaves Items as Nothing, not a caller's earlier
        ' array. A True return with no matching indexes also leaves it Nothing.
        Items = Nothing
        If PAR_GetParameterNoByName(pName, pno, DLLVersion) Then

            ParameterFlg = PAR_GetType(pno, pType, DLLVersion)
            If ParameterFlg = False Then
                Return False
            End If

            ' Only types 0 and 9 get past this point. Inside the loop only type_SELECT and
            ' type_BIT add entries, so an accepted type matching neither returns True with Items
            ' still Nothing.
            If (pType <> 0) And (pType <> 9) Then
                Return False
            End If

            If PAR_GetParameterDetails(pno, pSign, pName_strWork, pData, pUnit, pKeyName, pDCUName, pUpper, pLower _
                                        , Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, Attr, DLLVersion) = False Then
                Return False
            End If

            ' The bounds come back as Double and CInt rounds them. For example, lower 0 and upper
            ' 3 give indexes 0, 1, 2 and 3, so at most four entries.
            SelectionMaxValueIndex = CInt(pUpper)
            Low = CInt(pLower)

            selectionItem = String.Empty
            dispselection = String.Empty

            ' In no-limit mode the lower bound is replaced by the LowSelection of the register
            ' item whose KeyName equals the key name returned by the details call. If no item
            ' matches, Low keeps the CInt of pLower.
            If (IsNoLimit = True) Then
                ' The register set is fetched once and kept in `_nept`. Later calls reuse it even
                ' when they pass a different DLLVersion.
                If (_nept Is Nothing) Then
                    _nept = Me.GetALLRegister(DLLVersion, DLLType.None)
                End If

                For cnt As Integer = 0 To UBound(_nept.Items)
                    ' Equals is an exact, case-sensitive comparison against pKeyName as the
                    ' details call filled it.
                    If _nept.Items(cnt).KeyName.Equals(pKeyName) Then
                        Low = _nept.Items(cnt).LowSelection
                        Exit For
                    End If
                Next
            End If

            ' If Low is above the upper bound the loop body never runs and the function still
            ' returns True.
            For i = Low To SelectionMaxValueIndex
                If pType = IL5A_Host.TE_PARA_TYPE.type_SELECT Then
                    If PAR_GetSelectionName(pno, i, selectionItem, dispselection, DLLVersion, IsNoLimit) Then
                        ' The fiducial call's result is not checked, so dispflag stays 0 if that
                        ' call does not set it. The value is then handed to `GetDispSelection`
                        ' with the index.
                        Dim dispflag As Integer = 0

                        ' 選択項目通番の値を取得
                        PAR_GetSelectionFiducial(pno, dispflag, DLLVersion)

                        ' The array grows by one slot per accepted index, and ItemsLength is both
                        ' the count and the next free slot. Value keeps the real index, so
                        ' positions and values can differ: if index 1 fails, Items(1).Value is 2.
                        ReDim Preserve Items(ItemsLength)

                        ' 選択項目値をセット
                        Items(ItemsLength).Item = selectionItem
                        ' 選択項目通番をセット
                        Items(ItemsLength).Value = i

                        ' 表示する選択項目
                        Items(ItemsLength).DispItem = GetDispSelection(dispselection, i, dispflag)

                        ItemsLength = ItemsLength + 1
                    End If
                ElseIf pType = IL5A_Host.TE_PARA_TYPE.type_BIT Then
                    ' For bit-type parameters, Item is the index itself as text and DispItem is
                    ' the formatted text from `PAR_GetDispSelection`.
                    If PAR_GetDispSelection(pno, i, Low, dispselection, DLLVersion) Then
                        ReDim Preserve Items(ItemsLength)
                        Items(ItemsLength).Item = i.ToString
                        Items(ItemsLength).Value = i
                        Items(ItemsLength).DispItem = dispselection

                        ItemsLength = ItemsLength + 1
                    End If
                End If
            Next i

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Gets the raw display text for the parameter from `_base` and formats it for one index
    ''' through `GetDispSelection` with flag 0. Success of the base call alone is not enough to
    ''' return True.
    ''' </summary>
    Public Function PAR_GetDispSelection(ByVal pno As Integer, ByVal Index As Integer, ByVal Low As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDispSelection
        Dim args As String = String.Empty
        Dim ret As Boolean

        ret = False

        If _base.PAR_GetDispSelection(pno, dispselection, DLLVersion) Then
            ' A null or empty text from the base counts as failure, and dispselection keeps that
            ' empty value.
            If String.IsNullOrEmpty(dispselection) Then
                Return False
            End If
            dispselection = GetDispSelection(dispselection, Index, 0)
            ret = True
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The base call returns the area as an Integer, which is cast to the enum. dataArea is
    ''' assigned even when the base call reports failure.
    ''' </summary>
    Public Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As TE_PARA_AREA, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetArea
        Dim tmp As Integer
        Dim err As Boolean = _base.PAR_GetArea(pno, tmp, DLLVersion, dllType)
        ' If the base leaves tmp untouched, the caller gets the enum member whose value is 0.
        dataArea = CType(tmp, TE_PARA_AREA)
        Return err
    End Function

    Public Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetDp
        ' Forwarded unchanged. The DP type comes straight back in the caller's enum variable.
        Return _base.PAR_GetDp(pno, dpType, DLLVersion, dllType)
    End Function
    Public Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDPReal
        Return _base.PAR_GetDPReal(pno, pDP, DLLVersion)
    End Function

    ''' <summary>
    ''' Forwards the DP type and source array unchanged and returns the base result.
    ''' </summary>
    Public Function PAR_GetDpRealWithSource(ByVal dpType As TE_PARA_DP, ByVal src() As Integer, ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDpRealWithSource
        Return _base.PAR_GetDpRealWithSource(dpType, src, dp, DLLVersion)
    End Function
    Public Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As TE_PARA_DP, ByRef src() As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDpSourceInfo
        Return _base.PAR_GetDpSourceInfo(dpIndex, pno, DRegNo, dpType, src, DLLVersion)
    End Function

    Public Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetIRelayNo
        Return _base.PAR_GetIRelayNo(pno, IRelayNo, DLLVersion)
    End Function

    ''' <summary>
    ''' Pattern-side menu lookup, forwarded unchanged to `_base`.
    ''' </summary>
    Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PTN_GetMenuInfoByIndex
        Return _base.PTN_GetMenuInfoByIndex(sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
    End Function

    Public Function PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetMenuInfoByIndex
        Return _base.PAR_GetMenuInfoByIndex(sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
    End Function

    Public Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetMenuInfoByName
        Return _base.PAR_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
    End Function

    ''' <summary>
    ''' Forwards the screen position and gets back the parameter index, name and attribute. The
    ''' Boolean flag is first turned into the integer form the base call takes.
    ''' </summary>
    Public Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean Implements IL5A_Host.PAR_GetParaInfoByScreen

        Dim cancelskipcheck As Integer = 0  'default 0:check

        ' True maps to 1 and False stays 0.
        If cancel_skipcheck = True Then
            cancelskipcheck = 1
        End If

        Return _base.PAR_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, displayLevel, screenParaIndex, paramIndex, paramName, Attribute, DLLVersion, cancelskipcheck)
    End Function

    ''' <summary>
    ''' Reads the value as text from `_base` by number. Only a successful read is post-processed by
    ''' `ZeroCorrespondence`, so on failure pData is whatever the base left in it.
    ''' </summary>
    Public Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, _
                            Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameter
        'UTAから数値を取得
        If _base.PAR_GetParameter(pno, pData, DLLVersion, dllType) = False Then
            Return False
        End If
        pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)

        Return True
    End Function

    ''' <summary>
    ''' Key-name overload. The name is resolved to a number with the same DLLVersion and dllType,
    ''' then the read and post-processing match the number overload.
    ''' </summary>
    Public Function PAR_GetParameter(ByVal pKeyName As String, ByRef pData As String, _
                            Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameter
        Dim pno As Integer = 0
        If PAR_GetParameterNoByName(pKeyName, pno, DLLVersion, dllType) = False Then
            Return False
        End If

        If _base.PAR_GetParameter(pno, pData, DLLVersion, dllType) = False Then
            Return False
        End If
        pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)
        Return True
    End Function

    ''' <summary>
    ''' Every output comes straight from the base call except pData, which alone is passed through
    ''' `ZeroCorrespondence` after a successful read.
    ''' </summary>
    Public Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, _
                ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, _
                ByRef pUpper As Double, ByRef pLower As Double, _
                ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, _
                ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, _
                ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, _
                Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterDetails
        If _base.PAR_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, _
                                        pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, _
                                        Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType) = False Then
            Return False
        End If
        pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)
        Return True

    End Function

    ''' <summary>
    ''' Plain forward. Callers in this file use the number it writes into pno for every later
    ''' lookup.
    ''' </summary>
    Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, _
                            Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterNoByName
        Return _base.PAR_GetParameterNoByName(pName, pno, DLLVersion, dllType)
    End Function

    Public Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, _
                                            Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetResorceInfo
        Return _base.PAR_GetResorceInfo(ResorceType, resIndex, ResorceValue, DLLVersion, dllType)

    End Function

    ''' <summary>
    ''' Plain forward. Its result feeds the flag argument of `GetDispSelection` when selection lists
    ''' are built.
    ''' </summary>
    Public Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, _
                       Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetSelectionFiducial
        Return _base.PAR_GetSelectionFiducial(pno, selectionfiducial, DLLVersion, dllType)
    End Function

    ''' <summary>
    ''' The no-limit flag picks which base lookup runs. The no-limit variant is always called with
    ''' DLLType.None.
    ''' </summary>
    Public Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False) As Boolean Implements IL5A_Host.PAR_GetSelectionName
        Dim ret As Boolean = False

        If IsNoLimit = False Then
            ret = _base.PAR_GetSelectionName(pno, sno, Item, dispselection, DLLVersion)
        Else
            ret = _base.PAR_GetSelectionName_NoLimit(pno, sno, Item, dispselection, DLLVersion, DLLType.None)
        End If

        Return ret
    End Function

    Public Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, _
                Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetSize
        Return _base.PAR_GetSize(pno, paraSize, DLLVersion, dllType)
    End Function

    Public Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, _
                Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean Implements IL5A_Host.PAR_GetType
        Return _base.PAR_GetType(pno, paraType, DLLVersion, dllType)
    End Function

    ''' <summary>
    ''' The caller's text goes through `ExGlobalNumberToPeriodNumber` before the limit check, the
    ''' same preparation `PAR_SetParameter` applies before a write.
    ''' </summary>
    Public Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, _
                Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_IsNotLimitPara
        Dim tempData As String = ExGlobalNumberToPeriodNumber(pData)
        Return _base.PAR_IsNotLimitPara(pno, tempData, DLLVersion)
    End Function

    ''' <summary>
    ''' Forwards the attribute and display level unchanged and returns the base verdict.
    ''' </summary>
    Public Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal Attribute As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_IsNotSkipPara
        Return _base.PAR_IsNotSkipPara(pno, Attribute, displayLevel, DLLVersion)
    End Function

    ''' <summary>
    ''' Forwarded unchanged. The other calls here take the same DLLVersion text.
    ''' </summary>
    Public Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_SetInitializeDLL
        Return _base.PAR_SetInitializeDLL(DLLVersion)
    End Function

    ''' <summary>
    ''' The value is prepared with `ExGlobalNumberToPeriodNumber` before it reaches the base write.
    ''' </summary>
    Public Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, _
                Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_SetParameter
        Dim tempData As String = ExGlobalNumberToPeriodNumber(pData)
        Return _base.PAR_SetParameter(pno, tempData, DLLVersion)
    End Function

    ''' <summary>
    ''' Pattern and segment variant of the details read. Both numbers default to 1, and only pData
    ''' is post-processed by `ZeroCorrespondence` after success.
    ''' </summary>
    Public Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, _
                    ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, _
                    ByRef pUpper As Double, ByRef pLower As Double, _
                    ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, _
                    ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, _
                    ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, _
                    Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetParameterDetails

        If _base.PTN_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, _
                                        pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, _
                                        Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType, a_ptnno, a_segno) = False Then
            Return False
        End If
        pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)
        Return True
    End Function

    ''' <summary>
    ''' Forwards DP lookup with pattern and segment, which default to 1 like the other PTN calls.
    ''' </summary>
    Public Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, _
                        Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetDPReal

        Return _base.PTN_GetDPReal(pno, pDP, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    ''' <summary>
    ''' The value is prepared like `PAR_SetParameter`. a_inc, pattern and segment are passed through
    ''' untouched.
    ''' </summary>
    Public Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_SetParameter
        Dim tempData As String = ExGlobalNumberToPeriodNumber(pData)
        Return _base.PTN_SetParameter(pno, tempData, DLLVersion, a_inc, a_ptnno, a_segno)
    End Function

    ''' <summary>
    ''' Forwards the unit lookup for one pattern and segment.
    ''' </summary>
    Public Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetUnitReal
        Return _base.PTN_GetUnitReal(pno, pUnit, DLLVersion, a_ptnno, a_segno)
    End Function

    ''' <summary>
    ''' Pattern and segment read. A successful value is post-processed like `PAR_GetParameter`, and
    ''' on failure pData is left as the base set it.
    ''' </summary>
    Public Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, _
                        Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetParameter
        'UTAから数値を取得
        If _base.PTN_GetParameter(pno, pData, DLLVersion, dllType, a_ptnno, a_segno) = False Then
            Return False
        End If
        pData = ZeroCorrespondence(pno, pData, DLLVersion, dllType)

        Return True
    End Function

    ''' <summary>
    ''' Same flow as `PAR_GetALLSelectionNamesByName`, but it carries dllType and pattern/segment
    ''' into the number, type, details and selection-name calls. The bit-type branch still goes
    ''' through `PAR_GetDispSelection` without them.
    ''' </summary>
    Public Function PTN_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items As SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetALLSelectionNamesByName
        Dim pno As Integer = 0
        Dim pSign As String = Space(128)
        Dim pName_strWork As String = Space(128)
        Dim pData As String = Space(128)
        Dim pUnit As String = Space(128)
        Dim pKeyName As String = Space(128)
        Dim pDCUName As String = Space(128)

        Dim pUpper As Double = 0
        Dim pLower As Double = 0
        Dim pType As Integer
        Dim Flg_dbf As Integer = 0
        Dim Flg_Mnt As Integer = 0
        Dim Flg_Profile As Integer = 0
        Dim CanWriteDreg As Integer = 0
        Dim Flg_UpDate As Integer = 0
        Dim Flg_Para As Integer = 0
        Dim Flg_LadLD As Integer = 0
        Dim Flg_LadST As Integer = 0
        Dim Attr As Integer = 0
        '定義ファイルから取得した項目配列数
        Dim ItemsLength As Integer = 0
        'パラメータ取得成否パラメータ
        Dim ParameterFlg As Boolean
        Dim dispselection As String
        Dim selectionItem As String
        Dim i As Integer
        Dim SelectionMaxValueIndex As Integer = 0

        Dim Low As Integer = 0

        ' Cleared first, so failure returns and empty ranges both leave Items as Nothing.
        Items = Nothing

        If PAR_GetParameterNoByName(pName, pno, DLLVersion, dllType) Then
            ParameterFlg = PAR_GetType(pno, pType, DLLVersion, dllType)
            If ParameterFlg = False Then
                Return False
            End If
            ' Same type gate as the PAR variant: only 0 and 9 continue.
            If (pType <> 0) And (pType <> 9) Then
                Return False
            End If
            If PTN_GetParameterDetails(pno, pSign, pName_strWork, pData, pUnit, pKeyName, pDCUName, pUpper, pLower _
                , Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_dbf, Flg_Mnt, Flg_Profile, CanWriteDreg _
                                       , Attr, DLLVersion, dllType, a_ptnno, a_segno) = False Then
                Return False
            End If

            ' The bounds come from the pattern/segment details, and the loop below runs inclusive
            ' from Low up to this value.
            SelectionMaxValueIndex = CInt(pUpper)
            Low = CInt(pLower)

            selectionItem = String.Empty
            dispselection = String.Empty

            ' Unlike the PAR variant, the register set is fetched fresh on every no-limit call
            ' using the given dllType, and `_nept` is not touched.
            If (IsNoLimit = True) Then
                Dim tResource As NeptuneResource
                tResource = GetALLRegister(DLLVersion, dllType)

                For cnt As Integer = 0 To UBound(tResource.Items)
                    If tResource.Items(cnt).KeyName.Equals(pKeyName) Then
                        Low = tResource.Items(cnt).LowSelection
                        Exit For
                    End If
                Next
            End If

            For i = Low To SelectionMaxValueIndex
                If pType = IL5A_Host.TE_PARA_TYPE.type_SELECT Then
                    ' The pattern and segment numbers are passed through, but
                    ' `PTN_GetSelectionName` ignores them in no-limit mode.
                    If PTN_GetSelectionName(pno, i, selectionItem, dispselection, DLLVersion, IsNoLimit, dllType, a_ptnno, a_segno) Then
                        Dim dispflag As Integer = 0

                        ' 選択項目通番の値を取得
                        PAR_GetSelectionFiducial(pno, dispflag, DLLVersion, dllType)

                        ' Grows by one per accepted index, and Value records the index itself, as
                        ' in the PAR variant.
                        ReDim Preserve Items(ItemsLength)

                        ' 選択項目値をセット
                        Items(ItemsLength).Item = selectionItem
                        ' 選択項目通番をセット
                        Items(ItemsLength).Value = i

                        ' 表示する選択項目
                        Items(ItemsLength).DispItem = GetDispSelection(dispselection, i, dispflag)

                        ItemsLength = ItemsLength + 1
                    End If
                ElseIf pType = IL5A_Host.TE_PARA_TYPE.type_BIT Then
                    ' The bit branch uses the PAR display lookup, so dllType, pattern and segment
                    ' play no part in the display text.
                    If PAR_GetDispSelection(pno, i, Low, dispselection, DLLVersion) Then
                        ReDim Preserve Items(ItemsLength)
                        Items(ItemsLength).Item = i.ToString
                        Items(ItemsLength).Value = i
                        Items(ItemsLength).DispItem = dispselection

                        ItemsLength = ItemsLength + 1
                    End If
                End If
            Next i

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' In no-limit mode the shared no-limit base lookup is used with the given dllType. Otherwise
    ''' the pattern-specific lookup receives pattern and segment.
    ''' </summary>
    Public Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetSelectionName
        Dim ret As Boolean = False

        If IsNoLimit = True Then
            ret = _base.PAR_GetSelectionName_NoLimit(pno, sno, Item, dispselection, DLLVersion, dllType)
        Else
            ret = _base.PTN_GetSelectionName(pno, sno, Item, dispselection, DLLVersion, dllType, a_ptnno, a_segno)
        End If

        Return ret

    End Function

    ''' <summary>
    ''' The text goes through `ExGlobalNumberToPeriodNumber` before the pattern limit check.
    ''' </summary>
    Public Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_IsNotLimitPara
        Dim tempData As String = ExGlobalNumberToPeriodNumber(pData)
        Return _base.PTN_IsNotLimitPara(pno, tempData, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    ''' <summary>
    ''' Returns the limits for one pattern and segment straight from the base.
    ''' </summary>
    Public Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetLimitValue
        Return _base.PTN_GetLimitValue(pno, pUpper, pLower, DLLVersion, dllType, a_ptnno, a_segno)
    End Function


    ''' <summary>
    ''' Derives writeData (the value sent to the DLL) from dispValue (the screen text) and may
    ''' rewrite dispValue. Modes 1, 2, 13, 14 and 19 map zero to a token, 3 handles hexadecimal, 4
    ''' and 12 to 14 handle times, and 18 handles SD. Any other nonzero mode, and mode 0, keep only
    ''' the first normalization. errorFlg is only ever set to True, never cleared, so the caller
    ''' must reset it.
    ''' </summary>
    Public Sub ProcessingDivision(ByVal specialValue As Integer, ByRef dispValue As String, _
                                            ByRef writeData As String, ByVal DLLVersion As String, _
                                            Optional ByRef errorFlg As Boolean = False, Optional ByRef hexFlg As Boolean = False) Implements IL5A_Host.ProcessingDivision
        '表示用データの変換
        If dispValue.IndexOf(",") > 0 Then
            ' The comma test runs on the untrimmed text and needs a comma past position 0. For
            ' example, "1,5" becomes "1.5".
            writeData = Trim(dispValue).Replace(",", ".")
        Else
            writeData = Trim(dispValue)
        End If

        If (specialValue <> 0) Then
            ' X and stringPRO_TMU receive the PNO_PROG_TMU number and value in modes 12 to 14, and
            ' the lookups' results are not checked. That value, read with Integer.Parse, selects
            ' the time base, so any value other than 2 means base 60.
            Dim X As Integer = -1
            Dim stringPRO_TMU As String = "0"

            If (specialValue = 1) Then
                ZeroDataChange(IL5A_Host.ZeroValue.OFF, dispValue, writeData)
            ElseIf (specialValue = 2) Then
                ZeroDataChange(IL5A_Host.ZeroValue.AUTO, dispValue, writeData)
            ElseIf (specialValue = 3) Then
                'CompileParaの16進表示から来るコード
                If hexFlg = True Or Not IsNumeric(dispValue) Then
                    '16進で来た時に
                    Try
                        ' Hex text is converted to its decimal value, so "1F" gives writeData
                        ' "31". On an exception errorFlg is set and writeData keeps the trimmed
                        ' text from the top.
                        writeData = Convert.ToInt32(dispValue, 16)
                    Catch ex As Exception
                        errorFlg = True
                    End Try
                Else
                    ' DispValue <> 16進で来た時に
                    'CompileParaのsetParaFromFile(メモリエリア)から来るコード
                    writeData = dispValue
                    ' Decimal input becomes two-digit hex for display, with writeData keeping the
                    ' decimal text. For example, "10" displays as "A", then is padded to "0A".
                    dispValue = Hex(dispValue)
                    If (dispValue.Length < 2) Then
                        dispValue = "0" + dispValue
                    End If
                End If
            ElseIf (specialValue = 4) Then   'モード=4

                ' Mode 4 passes 0 as the unit, so the time base is always 60.
                TimeFormatChange(0, dispValue, writeData, errorFlg)
            ElseIf (specialValue = 12) Then    'モード＝12 'CompileParaの時間表示から来るコード
                'PNO_PROG_TMUのkeyNameを取得
                PAR_GetParameterNoByName("PNO_PROG_TMU", X, DLLVersion)
                'PNO_PROG_TMUの値を表示
                PAR_GetParameter(X, stringPRO_TMU, DLLVersion)
                'stringPRO_TMUが00：00表記かどうか判断する
                TimeFormatChange(Integer.Parse(stringPRO_TMU), dispValue, writeData, errorFlg)
            ElseIf (specialValue = 13) Then   'OFFと00：00表記 モード13
                'OFFが押された場合 その場で終了する 
                ZeroDataChange(IL5A_Host.ZeroValue.OFF, dispValue, writeData)
                ' After the zero mapping, a display of "OFF" means the input was zero or the
                ' token. writeData then already holds the zero form, so time conversion is
                ' skipped.
                If dispValue.Equals("OFF") Then
                    Exit Sub
                End If
                'PNO_PROG_TMUのkeyNameを取得
                PAR_GetParameterNoByName("PNO_PROG_TMU", X, DLLVersion)
                'PNO_PROG_TMUの値を表示
                PAR_GetParameter(X, stringPRO_TMU, DLLVersion)
                'stringPRO_TMUが00：00表記かどうか判断する
                TimeFormatChange(Integer.Parse(stringPRO_TMU), dispValue, writeData, errorFlg)
            ElseIf (specialValue = 14) Then
                'DispValue はディスプレイへの数値　writeDataがDLLへの数値
                ZeroDataChange(IL5A_Host.ZeroValue.HYPHEN, dispValue, writeData)
                ' Same early exit as mode 13, but with the hyphen token.
                If dispValue.Equals("-") Then
                    Exit Sub
                End If
                'PNO_PROG_TMUのkeyNameを取得
                PAR_GetParameterNoByName("PNO_PROG_TMU", X, DLLVersion)
                'PNO_PROG_TMUの値を表示
                PAR_GetParameter(X, stringPRO_TMU, DLLVersion)
                'stringPRO_TMUが00：00表記かどうか判断する
                TimeFormatChange(Integer.Parse(stringPRO_TMU), dispValue, writeData, errorFlg)
            ElseIf (specialValue = 18) Then
                'IO_NO.PHH138　FVR
                '表示データの変換
                If dispValue.IndexOf(",") > 0 Then
                    dispValue = Trim(dispValue).Replace(",", ".")
                End If
                ' "-5.1" and "SD" are the same setting. Either one writes "-5.1" and displays
                ' "SD".
                If ((Trim(dispValue)).Equals("-5.1") Or (Trim(dispValue)).Equals("SD")) Then
                    writeData = "-5.1"
                    dispValue = "SD"
                Else
                    ' Other values keep the period form in writeData, while the display switches
                    ' to the current culture's separator, e.g. "2.5" becomes "2,5" where the
                    ' separator is a comma.
                    dispValue = dispValue.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                End If
            ElseIf (specialValue = 19) Then
                ' Mode 19 maps zero to the "R" token using the same rules as OFF and AUTO.
                ZeroDataChange(IL5A_Host.ZeroValue.R, dispValue, writeData)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 変換前のdispValueは 2:00 120 (min) の時間形式
    ''' 変換後のdispValueは 2:00 時間形式
    ''' 変換前のwriteDataは データ上 120 の分形式
    ''' 変換後のwriteDataは データ上 120 の分形式
    ''' </summary>
    Private Sub TimeFormatChange(ByVal progTmu As Integer, ByRef dispValue As String, ByRef writeData As String, ByRef errorFlg As Boolean)
        ' The base is 60 unless progTmu is 2, in which case it is 24. Input is either a whole
        ' count, or whole units and a remainder joined by a period.
        Dim tTmu As Integer = 60
        Dim tHour As Integer
        Dim tMin As Integer

        ' Input is accepted only when it is numeric, not negative, and has no period at its first
        ' or last position. Anything else, including a parse exception, sets errorFlg and empties
        ' writeData while leaving dispValue as typed.
        Try
            'PRO_TMU が 2(hour形式)である場合
            If (progTmu = 2) Then
                tTmu = 24
            End If
            If (Not IsNumeric(dispValue)) Then
                errorFlg = True
                writeData = String.Empty
            Else
                'コピー分岐
                'I/Fファイルへの書き込み
                If (Double.Parse(dispValue) >= 0 And InStr(dispValue, ".") <> 1 And InStr(dispValue, ".") <> dispValue.Length) Then

                    '書き込み(120 min 2:00　の表記を 120(min)に変換)
                    If (InStr(dispValue, ".") = 0) Then
                        ' A whole count is written as parsed and displayed as quotient period
                        ' remainder. For example, "120" in base 60 writes "120" and shows "2.00",
                        ' and "50" in base 24 shows "2.02".
                        writeData = Integer.Parse(dispValue).ToString
                        ' ディスプレイへの表示（表記を　2:00 に変換)
                        dispValue = Fix(Integer.Parse(dispValue) / tTmu).ToString & "." & (Integer.Parse(dispValue) Mod tTmu).ToString("00")
                    Else
                        ' InStr and Mid are 1-based: for "1.75", the period is at 2, so tHour is
                        ' "1" and tMin is "75".
                        tHour = Integer.Parse(Mid(dispValue, 1, InStr(dispValue, ".") - 1))
                        tMin = (Integer.Parse(Mid(dispValue, InStr(dispValue, ".") + 1)))

                        ' The part after the period is read as a plain integer, so "1.5" means 5,
                        ' not 50, and gives writeData "65" and display "1.05". An overflowing
                        ' remainder carries: "1.75" gives 2 and 15, writeData "135", display
                        ' "2.15".
                        If (Fix(tMin / tTmu) >= 1) Then
                            tHour = tHour + Integer.Parse(Fix(tMin / tTmu).ToString)
                            tMin = Integer.Parse(tMin.ToString) Mod tTmu
                        End If
                        'DLLへの書き込みは、そのまま書き込む
                        writeData = ((tHour * tTmu) + tMin).ToString
                        'ディスプレイへの表示は、00:00にコンバートする
                        dispValue = tHour.ToString & "." & tMin.ToString("00")
                    End If

                Else
                    errorFlg = True
                    writeData = String.Empty
                End If
            End If
        Catch ex As Exception
            errorFlg = True
            writeData = String.Empty
        End Try

    End Sub

    ''' <summary>
    ''' Maps a zero value to the display token of the given mode, and the token back to "0" for
    ''' writing. A mode outside the four known ones leaves the token empty.
    ''' </summary>
    Private Sub ZeroDataChange(ByVal changeMode As Integer, ByRef dispValue As String, ByRef writeData As String)
        Dim dispzero As String = ""

        If (changeMode = IL5A_Host.ZeroValue.OFF) Then
            dispzero = "OFF"
        ElseIf (changeMode = IL5A_Host.ZeroValue.AUTO) Then
            dispzero = "AUTO"
        ElseIf (changeMode = IL5A_Host.ZeroValue.HYPHEN) Then
            dispzero = "-"
        ElseIf (changeMode = IL5A_Host.ZeroValue.R) Then
            dispzero = "R"
        End If

        ' An exact "0" writes "0" and displays the token.
        If (dispValue.Equals("0")) Then
            writeData = dispValue
            dispValue = dispzero            '写入数据
        ElseIf (dispValue.Equals(dispzero)) Then
            writeData = "0"
        Else
            Try
                ' Other zero spellings such as "00" change only the display, and writeData keeps
                ' what the caller set. Non-numeric text empties writeData and leaves dispValue as
                ' is.
                If (Double.Parse(dispValue).Equals(0)) Then '0の場合OFFにする
                    dispValue = dispzero
                End If
            Catch ex As Exception
                writeData = String.Empty
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Refreshes every table entry in order by resolving its KeyName to No, then filling text,
    ''' bounds, type, selection list, data, DP type and size. The lookup results are not checked,
    ''' and the working variables live outside the loop, so an entry whose lookup does not fill them
    ''' gets the previous entry's values.
    ''' </summary>
    Public Sub Set_TS_PARAMETER_TABLEs(ByRef _Parameter As TS_PARAMETER_TABLE(), _
                ByVal DLLVersion As String, ByVal IsNoLimit As Boolean) Implements IL5A_Host.Set_TS_PARAMETER_TABLEs
        'パラメータ情報取得時に毎回設定するもの

        Dim ret As Boolean
        Dim cnt As Integer

        Dim Sign As String = ""
        Dim Name As String = ""
        Dim Data As String = ""
        Dim Unit As String = ""
        Dim Keyname As String = ""
        Dim DCUName As String = ""
        Dim upper As Double
        Dim lower As Double

        Dim Flg_dbf As Integer
        Dim Flg_Mnt As Integer
        Dim Flg_Profile As Integer
        Dim CanWriteDreg As Integer
        Dim Flg_UpDate As Integer
        Dim Flg_Para As Integer
        Dim Flg_LadLD As Integer
        Dim Flg_LadST As Integer
        Dim Attr As Integer

        Dim ptype As Integer
        ' dp persists across entries, but it is stored only when `PAR_GetDp` succeeds. Otherwise
        ' the entry's existing dpType stays.
        Dim dp As TE_PARA_DP = TE_PARA_DP.dp_0

        For cnt = 0 To _Parameter.Length - 1
            ' パラメータ番号を取得
            ret = PAR_GetParameterNoByName(_Parameter(cnt).KeyName, _Parameter(cnt).No, DLLVersion)
            ret = PAR_GetParameterDetails(_Parameter(cnt).No, Sign, Name, Data, Unit, _
                                            Keyname, DCUName, upper, lower, Flg_UpDate, _
                                            Flg_Para, Flg_LadLD, Flg_LadST, Flg_dbf, _
                                            Flg_Mnt, Flg_Profile, CanWriteDreg, Attr, DLLVersion)
            _Parameter(cnt).Name = Name
            _Parameter(cnt).Mark = Sign
            _Parameter(cnt).Unit = Unit
            _Parameter(cnt).DCUName = DCUName
            _Parameter(cnt).upper = upper
            _Parameter(cnt).lower = lower

            ret = PAR_GetType(_Parameter(cnt).No, ptype, DLLVersion)
            _Parameter(cnt).ParaType = ptype
            ' The count is reset for every entry, so types other than 0 and 9 end with 0.
            _Parameter(cnt).SelectionItemCount = 0
            If (ptype = 0 Or ptype = 9) Then
                ' SelectionItems is overwritten with the built list. It is Nothing when no index
                ' produced an entry or the build failed.
                PAR_GetALLSelectionNamesByName(_Parameter(cnt).KeyName, _Parameter(cnt).SelectionItems, DLLVersion, IsNoLimit)

                'Selectionのアイテムが無いパラメータ(5A規約書 選択項目番号一覧表参照)
                If Not IsNothing(_Parameter(cnt).SelectionItems) Then
                    _Parameter(cnt).SelectionItemCount = _Parameter(cnt).SelectionItems.Length
                Else
                    _Parameter(cnt).SelectionItemCount = 0
                End If
            End If
            _Parameter(cnt).Data = Data
            ' String-type data keeps its padding, while every other type is trimmed.
            If ptype <> IL5A_Host.TE_PARA_TYPE.type_STRING Then
                _Parameter(cnt).Data = Data.Trim
            End If

            If PAR_GetDp(_Parameter(cnt).No, dp, DLLVersion) = True Then
                _Parameter(cnt).dpType = dp
            End If

            ' The size is stored only when the lookup succeeds, so a failed lookup leaves the
            ' entry's earlier DataSize.
            Dim tSize As Integer = 0
            If PAR_GetSize(_Parameter(cnt).No, tSize, DLLVersion) = True Then
                _Parameter(cnt).DataSize = tSize
            End If
        Next cnt
    End Sub
End Class
