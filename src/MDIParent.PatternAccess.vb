' Gives this MDI form the pattern and parameter side of IL5A_Host by wrapping the PAR_ and PTN_
' calls, some of them through _base. Reading runs from GetParaDataDLLByStep: it takes the menus
' from GetAllMenuInfoByPTN and the used patterns from GetPTN_USE, then builds each pattern in
' GetParaDataDLLBySteoOne from its segment counts and STP_Base. Writing runs the other way:
' CommitPattrnDataToDLL takes _L5ATempData.StepData through WritePtnDataDLL and
' WritePtnDataDLLByParaInfo, which convert each value and write it. Pattern files are read with
' GreenPattern, and old-format files are first converted to the enhanced layout; either path also
' fills _OldData.
Imports Microsoft.Win32
Imports jp.co.welbetor.[is].UTAConv.ConvertMethod


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IL5A_Host

#Region "データ定義"

    ''' <summary>
    ''' Chooses the reader in ReadPatternFile_PTN: EnhanceFile reads the file directly, and any
    ''' other value takes the old-format path with conversion.
    ''' </summary>
    Public Enum ConvertFile_Type As Integer
        OldFile
        EnhanceFile
    End Enum

    ''' <summary>
    ''' The members take values 0 to 5 in the order they are declared.
    ''' </summary>
    Private Enum ConvFileCols As Integer
        No
        BeforeParaSign
        BeforeData
        AfterParaSign
        AfterData
        ErrorType
    End Enum

    ''' <summary>
    ''' FM情報の列情報
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum DREGMAPINFO As Integer
        ''' <summary>
        ''' StartRegister is 0, and each member after it goes up by one, ending with RegisterType at
        ''' 7.
        ''' </summary>
        StartRegister
        EndRegister
        ExistTree
        Group1
        Group2
        Group3
        DataType
        RegisterType
    End Enum

    ''' <summary>
    ''' Groups a DLL type, a parameter version string and a NeptuneResource from IL5A_Host into one
    ''' record.
    ''' </summary>
    Private Structure ManageNeptune
        Public dllType As IL5A_Host.DLLType
        Public paraVer As String
        Public neptData As IL5A_Host.NeptuneResource
    End Structure

    ''' <summary>
    ''' ReadPatternFile_PTN fills _OldData, which has this type: lData comes from the enhanced file
    ''' data, and lSystem and lOption come from its model info, or are 0 for old-format files.
    ''' </summary>
    Public Structure OldData
        Public lData() As Integer
        Public lSystem As Integer
        Public lOption As Integer
    End Structure

    Public Enum mscodeIndexDTL As Integer
        ''' <summary>
        ''' The same name gives a different index in the two mscode enums. SYS_PWR is 9 here but 11
        ''' in mscodeIndexSTD, so use the enum that matches the data layout. This one has 19
        ''' members, numbered 0 to 18.
        ''' </summary>
        SYS_MSTYPE
        SYS_MODEL
        SYS_TYPE1
        SYS_TYPE2
        SYS_TYPE3
        SYS_GUIDE
        SYS_FIXED
        SYS_OUTPUT1
        SYS_OUTPUT2
        SYS_PWR
        SYS_TREAT
        SYS_HBA
        SYS_RET
        SYS_E1
        SYS_E2
        SYS_E3
        SYS_E4
        SYS_PROG
        SYS_TOKU
    End Enum

    Public Enum mscodeIndexSTD As Integer
        ''' <summary>
        ''' This enum has 16 members, numbered 0 to 15. SYS_FIXED1 to SYS_FIXED3, SYS_RSPDI and
        ''' SYS_LPS take the places that SYS_FIXED and the output entries hold in mscodeIndexDTL.
        ''' </summary>
        SYS_MSTYPE
        SYS_MODEL
        SYS_TYPE1
        SYS_TYPE2
        SYS_TYPE3
        SYS_GUIDE
        SYS_FIXED1
        SYS_FIXED2
        SYS_FIXED3
        SYS_RSPDI
        SYS_LPS
        SYS_PWR
        SYS_TREAT
        SYS_HBA
        SYS_PROG
        SYS_TOKU
    End Enum

    Public Enum paramIndex As Integer
        ''' <summary>
        ''' The indexes run from 0 for MCU_VER to 10 for SYS_HVER, in the order declared.
        ''' </summary>
        MCU_VER
        DCU_VER
        ECU_VER_E1
        ECU_VER_E2
        ECU_VER_E3
        ECU_VER_E4
        PARA_VER
        CTLMD
        SMP
        LADDER_SELECT
        SYS_HVER
    End Enum

#End Region

#Region "IL5A_HostI/F実装"

#Region " PTN IL5A_HostI/F"

    ''' <remarks>
    ''' IL5A_Host.GetAllParaInfoByScreen() の実現。
    ''' </remarks>
    Public Function GetAllParaInfoByScreenByPTN(ByVal menuName As String, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional cancel_skipcheck As Boolean = False) As jp.co.welbetor.[is].UTAConv.IL5A_PAR.ParameterInfomation() Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.GetAllParaInfoByScreenByPTN
        ' Builds the list with a growing array instead of a List. Slot 0 is made before any
        ' parameter is found, so an empty result shows up as param(0) still being Nothing.
        Dim j As Integer
        Dim lKmenu As Integer

        Dim nCount As Integer
        Dim param As IL5A_PAR.ParameterInfomation()
        Dim iMenunum As Integer
        Dim iParanum As Integer

        Dim iDispAtr As Integer
        Dim iDispTitle As Integer

        ' メニュー数取得
        ReDim param(0)
        lKmenu = -1

        nCount = 0

        '対象メニューのパラメータ数を取得
        Dim iGroupnum As Integer = 1
        ' Looks up the menu by name. This fills the sheet, menu index and group count that the
        ' loop below passes back to PTN_GetParaInfoByScreen; iGroupnum keeps 1 if the lookup does
        ' not set it.
        PTN_GetMenuInfoByName(menuName, iDispTitle, lKmenu, iParanum, iGroupnum, iMenunum, iDispAtr, DLLVersion)


        '対象メニューのパラメータ情報取得

        Dim lScode As Integer
        Dim sShortName As String
        Dim lParaAttribte As Integer

        sShortName = ""

        Dim lScreenParaIndex As Integer = 1   ' 画面内のパラメータINDEX(Screen内での画面表示順)

        ' Groups are numbered from 1. In each group the screen index starts at 1 and rises until
        ' PTN_GetParaInfoByScreen returns False.
        For j = 1 To iGroupnum
            While (PTN_GetParaInfoByScreen(iDispTitle, lKmenu, j, CType(DisplayLevel, Integer), lScreenParaIndex, _
                                    lScode, sShortName, lParaAttribte, DLLVersion, cancel_skipcheck))
                ' A parameter the tool does not display still moves the screen index on, so the
                ' next call asks for the next position and does not ask for the same one again.
                If Not IsDisplayToolParameter(lParaAttribte) Then
                    lScreenParaIndex += 1
                    Continue While
                End If
                ReDim Preserve param(nCount)
                ' Only the key name and attribute are stored. Unlike GetAllParaInfoByScreen,
                ' paramNo is not filled in here.
                param(nCount) = New IL5A_PAR.ParameterInfomation
                param(nCount).paraKeyName = sShortName
                param(nCount).ParaAttr = lParaAttribte
                lScreenParaIndex += 1
                nCount += 1
            End While
            lScreenParaIndex = 1   ' 画面内のパラメータINDEX(Screen内での画面表示順)
        Next j

        ' If no parameter passed the display check, the caller gets Nothing rather than an array
        ' with one Nothing entry.
        If IsNothing(param(0)) Then
            Return Nothing
        End If

        Return param
    End Function

    ''' <remarks>
    ''' IL5A_Host.GetAllMenuInfoByPTN() の実現。
    ''' </remarks>
    Public Function GetAllMenuInfoByPTN(ByVal sheetNo As Integer, Optional ByVal DLLVersion As String = "") As IL5A_PAR.MenuParameter() Implements IL5A_Host.GetAllMenuInfoByPTN
        Dim menuList As New List(Of IL5A_PAR.MenuParameter)
        Dim menuName As String = String.Empty
        Dim paramNum As Integer
        Dim groupNum As Integer
        Dim paramNo As Integer
        Dim dispAtr As Integer

        ' Menus are numbered from 0 and enumerated until the library rejects the index.
        While PTN_GetMenuInfoByIndex(sheetNo, menuList.Count, menuName, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
            ' MenuIndex is read before Add, so it equals the index that was passed to
            ' PTN_GetMenuInfoByIndex. For example, the third menu found gets MenuIndex 2.
            menuList.Add(New IL5A_PAR.MenuParameter With {.MenuIndex = menuList.Count, .MenuName = menuName, .ParaNum = paramNum, _
                                                          .GroupNum = groupNum, .paramNo = paramNo, .MenuAttrib = dispAtr})
        End While
        Return menuList.ToArray()
    End Function

#End Region

#Region " PAR IL5A_HostI/F"

    ''' <remarks>
    ''' IL5A_Host.GetAllMenuInfo() の実現。
    ''' </remarks>
    Public Function GetAllMenuInfo(ByVal sheetNo As Integer, Optional ByVal DLLVersion As String = "") As IL5A_PAR.MenuParameter() Implements IL5A_Host.GetAllMenuInfo
        Dim menuList As New List(Of IL5A_PAR.MenuParameter)
        Dim menuName As String = String.Empty
        Dim paramNum As Integer
        Dim groupNum As Integer
        Dim paramNo As Integer
        Dim dispAtr As Integer

        ' Menus are numbered from 0 and enumerated until the library rejects the index.
        While PAR_GetMenuInfoByIndex(sheetNo, menuList.Count, menuName, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
            ' Same enumeration as GetAllMenuInfoByPTN, but through the PAR_ library. MenuIndex
            ' equals the index that was asked for.
            menuList.Add(New IL5A_PAR.MenuParameter With {.MenuIndex = menuList.Count, .MenuName = menuName, .ParaNum = paramNum, _
                                                          .GroupNum = groupNum, .paramNo = paramNo, .MenuAttrib = dispAtr})
        End While
        Return menuList.ToArray()
    End Function

    ''' <remarks>
    ''' IL5A_Host.GetAllParaInfoByScreen() の実現。
    ''' </remarks>
    Public Function GetAllParaInfoByScreen(ByVal menuName As String, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As IL5A_PAR.ParameterInfomation() Implements IL5A_Host.GetAllParaInfoByScreen
        Dim param As New List(Of IL5A_PAR.ParameterInfomation)
        Dim iDispTitle As Integer
        Dim lKmenu As Integer = -1
        Dim iParanum As Integer
        Dim iGroupnum As Integer = 1
        Dim iMenunum As Integer
        Dim iDispAtr As Integer
        Dim lScode As Integer
        Dim sShortName As String = ""
        Dim lParaAttribte As Integer

        ' Fills the sheet, menu index and group count that the loop passes to
        ' PAR_GetParaInfoByScreen; iGroupnum stays 1 if the lookup leaves it unset.
        PAR_GetMenuInfoByName(menuName, iDispTitle, lKmenu, iParanum, iGroupnum, iMenunum, iDispAtr, DLLVersion)

        For j As Integer = 1 To iGroupnum
            ' The index is declared inside the loop, so it starts again at 1 for each group.
            Dim lScreenParaIndex As Integer = 1   ' 画面内のパラメータINDEX(Screen内での画面表示順)
            While (PAR_GetParaInfoByScreen(iDispTitle, lKmenu, j, CType(DisplayLevel, Integer), lScreenParaIndex, _
                                    lScode, sShortName, lParaAttribte, DLLVersion, cancel_skipcheck))
                ' The index moves on before the display check, so a skipped parameter does not
                ' stall the loop.
                lScreenParaIndex += 1
                If Not IsDisplayToolParameter(lParaAttribte) Then
                    Continue While
                End If
                param.Add(New IL5A_PAR.ParameterInfomation With {.paraKeyName = sShortName, .ParaAttr = lParaAttribte, .paramNo = lScode})
            End While
        Next j

        ' An empty result is returned as Nothing, not as an empty array; callers such as
        ' GetParaDataDLL test for Nothing.
        If param.Count = 0 Then
            Return Nothing
        End If
        Return param.ToArray()
    End Function

    ''' <remarks>
    ''' IL5A_Host.GetParaDataDLL() の実現。全メニューのパラメータを読み込む。
    ''' </remarks>
    Public Function GetParaDataDLL(Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False, Optional ByVal isIntoLadderDp As Boolean = True) As IL5A_PAR.L5A_DataParameter Implements IL5A_Host.GetParaDataDLL
        ' Collects every parameter of every sheet-1 menu at Professional level into a single flat
        ' array. Menus with no displayable parameters are skipped.
        Dim ret As New IL5A_PAR.L5A_DataParameter
        Dim paraList As New List(Of IL5A_PAR.ParameterInfomation)
        Dim tmpUPPER As Double
        Dim tmpLOWER As Double

        For Each menu As IL5A_PAR.MenuParameter In GetAllMenuInfo(1, DLLVersion)
            Dim param As IL5A_PAR.ParameterInfomation() = GetAllParaInfoByScreen(menu.MenuName, IL5A_Host.LEVL_PARAMETER.Professional, DLLVersion, cancel_skipcheck)
            If param Is Nothing Then
                Continue For
            End If
            For Each para As IL5A_PAR.ParameterInfomation In param
                With para
                    ' The parameter number is looked up again by key name, and every detail call
                    ' after it is keyed by that number. The order matters: .paramNo must be set
                    ' first.
                    PAR_GetParameterNoByName(.paraKeyName, .paramNo, DLLVersion)
                    PAR_GetType(.paramNo, .ParaType, DLLVersion)
                    ' Upper and lower limits come back in temporaries and are copied into the
                    ' object after the call. The zero arguments are fixed inputs to
                    ' PAR_GetParameterDetails.
                    PAR_GetParameterDetails(.paramNo, .ParaMark, .ParaDispName, .ParaData, .ParaUnit, "", .ParaDCUName, _
                                            tmpUPPER, tmpLOWER, 0, 0, 0, 0, 0, 0, 0, 0, .ParaAttr, DLLVersion)
                    .ParaUpper = tmpUPPER
                    .ParaLower = tmpLOWER
                    ' Type 8 data keeps its spaces; every other type is trimmed.
                    If .ParaType <> IL5A_Host.TE_PARA_TYPE.type_STRING Then
                        .ParaData = Trim(.ParaData)
                    End If
                    PAR_GetDPReal(.paramNo, .ParaDecimalPoint, DLLVersion)
                    PAR_GetSize(.paramNo, .ParaMaxByteLength, DLLVersion)
                    ' Selection names are fetched only for select and bit types. ParaSelectNum is
                    ' set only when the call succeeds and returns an array; otherwise it keeps its
                    ' default.
                    If .ParaType = IL5A_Host.TE_PARA_TYPE.type_SELECT Or .ParaType = IL5A_Host.TE_PARA_TYPE.type_BIT Then
                        If PAR_GetALLSelectionNamesByName(.paraKeyName, .ParaSelectItems, DLLVersion) AndAlso .ParaSelectItems IsNot Nothing Then
                            .ParaSelectNum = .ParaSelectItems.Length
                        End If
                    End If
                    ' Every parameter read here is marked as a normal (non-communication)
                    ' parameter that is not skipped. WritePtnDataDLLByParaInfo filters on this
                    ' flag.
                    .IsCommunicationSettingParameter = False
                    .IsSkip = False
                End With
                paraList.Add(para)
            Next
        Next

        ret.paramInfo = paraList.ToArray()
        Return ret
    End Function

#End Region

#Region " IXmlSerializable"

    ''' <summary>
    ''' GetSchema returning Nothing is the usual form for an IXmlSerializable implementation.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
    End Sub

#End Region

#Region " PTN IL5A_HostI/F"

    ''' <remarks>
    ''' IL5A_Host.PTN_GetMenuInfoByName() の実現。
    ''' </remarks>
    Public Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.PTN_GetMenuInfoByName
        ' Passes the call straight to _base; the ByRef arguments come back with the menu's sheet,
        ' index, counts and attribute.
        Return _base.PTN_GetMenuInfoByName(menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr, DLLVersion)
    End Function

    ''' <remarks>
    ''' IL5A_Host.PTN_GetParaInfoByScreen の実現。
    ''' </remarks>
    Public Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, _
                            ByVal groupNum As Integer, ByVal DispLevel As Integer, _
                            ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, _
                            ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional cancel_skipcheck As Boolean = False) As Boolean Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.PTN_GetParaInfoByScreen
        Dim nowCancel As Integer = 0
        ' _base takes the skip-check flag as an integer, so True is passed as 1 and False as 0.
        If cancel_skipcheck Then nowCancel = 1
        Return _base.PTN_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, DispLevel, screenParaIndex, paramIndex, paramName, attrbute, DLLVersion, nowCancel)
    End Function

    ''' <summary>
    ''' 設定データをDLLに書き込む
    ''' </summary>
    ''' <param name="PARA_VER"></param>
    ''' <param name="paraData"></param>
    ''' <param name="CancelErrMsg"></param>
    ''' <remarks></remarks>
    Private Sub WritePtnDataDLL(ByVal PARA_VER As String, ByRef paraData As IL5A_STP.L5A_DataStep, Optional ByVal CancelErrMsg As Boolean = False)
        ' Any exception stops the remaining patterns from being written and reaches the caller.
        Try
            Dim MinMaxOverwriteCheck As New DoubleWriteParamList
            ' Each non-Nothing pattern is written in order: its name first, then PROG_STAT as
            ' segment 1, then each PROG_SEG(i) as segment i + 1. These numbers mirror the ones
            ' GetParaDataDLLBySteoOne uses when reading.
            Dim PtnNo, i As Integer

            ' パラメータデータを取得する
            For idx As Integer = 0 To UBound(paraData.PatternDatas)
                ' GetParaDataDLLBySteoOne can return Nothing for a pattern, so such entries are
                ' passed over.
                If paraData.PatternDatas(idx) Is Nothing Then
                    Continue For
                End If

                PtnNo = 0
                ' Writes go to the pattern's own PTN_No, not to its position in PatternDatas,
                ' because the array holds only the patterns that are in use.
                Dim ptnNo_Temp As Integer = paraData.PatternDatas(idx).PTN_No

                ' パターン名
                PAR_GetParameterNoByName("PNO_PTN_PNAME", PtnNo, PARA_VER, IL5A_Host.DLLType.None)
                ' The pattern name is written against segment 1, with the parameter number looked
                ' up by the key PNO_PTN_PNAME.
                PTN_SetParameter(PtnNo, paraData.PatternDatas(idx).PTN_PNAME, PARA_VER, 0, ptnNo_Temp, 1)

                ' パターンデータ
                If paraData.PatternDatas(idx).PROG_STAT.paramInfo IsNot Nothing Then
                    WritePtnDataDLLByParaInfo(paraData.PatternDatas(idx).PROG_STAT.paramInfo, False, ptnNo_Temp, 1, PARA_VER)
                End If

                For i = 0 To UBound(paraData.PatternDatas(idx).PROG_SEG)
                    If paraData.PatternDatas(idx).PROG_SEG(i).paramInfo IsNot Nothing Then
                        WritePtnDataDLLByParaInfo(paraData.PatternDatas(idx).PROG_SEG(i).paramInfo, False, ptnNo_Temp, i + 1, PARA_VER)
                    End If
                Next i
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub WritePtnDataDLLByParaInfo(ByRef paraInfo As IL5A_PAR.ParameterInfomation(), ByVal IsCommunicationSettingParameter As Boolean, ByVal iPtnNo As Integer, ByVal iSegNo As Integer, ByVal paraVer As String)
        Dim MinMaxOverwriteCheck As New DoubleWriteParamList
        Dim nDoubleWrite As Boolean
        Dim paraDataInt As String = ""

        Dim para As IL5A_PAR.ParameterInfomation
        Dim dwp As DoubleWriteParamList.doubleWriteParam

        For i As Integer = 0 To UBound(paraInfo)
            ' Only entries whose communication-setting flag matches the argument are written.
            ' WritePtnDataDLL passes False, so it writes the normal parameters.
            If paraInfo(i).IsCommunicationSettingParameter = IsCommunicationSettingParameter Then
                para = paraInfo(i)

                ' 次のパラメータタイプのパラメータは書き込み前のデータ処理を行わない
                '  IL5A_PAR.TE_PARA_TYPE_NUMBER = 0
                '  IL5A_PAR.TE_PARA_TYPE_BLOCK_NO = 9
                '  IL5A_PAR.TE_PARA_TYPE_ABB_INFOMATION = 8
                If para.ParaType = IL5A_Host.TE_PARA_TYPE.type_SELECT Or _
                    para.ParaType = IL5A_Host.TE_PARA_TYPE.type_BIT Then
                ElseIf para.ParaType = IL5A_Host.TE_PARA_TYPE.type_STRING Then
                    ' データの長さが足りない場合には空白で埋める。足りている場合にはそのまま、多ければPtnDataStruct_STPの変更が必要
                    para.ParaData = para.ParaData.PadRight(para.ParaMaxByteLength - 1, " "c)
                Else
                    '入力データ処理で表示器と異なる処理が必要なデータの処理
                    ' VOL1の入力は１０で割ることによりVol.単位に変換を行う
                    Dim beforeData As String
                    beforeData = para.ParaData
                    ' Masking with PARA_ATBBIT.style (&HF8) clears the low three attribute bits before the
                    ' attribute is passed on.
                    Me.ProcessingDivision(para.ParaAttr And IL5A_Host.PARA_ATBBIT.style, beforeData, para.ParaData, paraVer, False, False)
                End If

                ' The value is converted to the DLL's F32 write form using its type and decimal
                ' point, before the limit check.
                paraDataInt = ConvertMethod.IntegerToF32WriteData(para.ParaData, para.ParaType, para.ParaDecimalPoint)
                dwp = New DoubleWriteParamList.doubleWriteParam
                nDoubleWrite = MinMaxOverwriteCheck.CanDoubleWrite(para.paraKeyName, para.paramNo, _
                                                                para.ParaData, para.ParaType, para.ParaDecimalPoint, _
                                                                0, dwp)
                ' The value is written only when PTN_IsNotLimitPara accepts the converted data for
                ' this pattern and segment. Otherwise it is left out without a message.
                If PTN_IsNotLimitPara(para.paramNo, paraDataInt, paraVer, IL5A_Host.DLLType.None, iPtnNo, iSegNo) Then
                    ' 設定範囲チェック
                    paraDataInt = ConvertMethod.IntegerToF32WriteData(para.ParaData, para.ParaType, para.ParaDecimalPoint)
                    ' The write targets the pattern and segment given by iPtnNo and iSegNo.
                    PTN_SetParameter(para.paramNo, paraDataInt, paraVer, 0, iPtnNo, iSegNo)
                End If
                para = Nothing
            End If
        Next
    End Sub

    ''' <remarks>
    ''' IL5A_Host.GetParaDataByStep() の実現。
    ''' </remarks>
    Public Function GetParaDataDLLByStep(ByVal WithBaseParameter As Boolean, ByVal DLLVersion As String, ByVal cancel_skipcheck As Boolean, ByVal PatternNum As List(Of Integer)) As IL5A_STP.L5A_DataStep Implements IL5A_Host.GetParaDataDLLByStep
        Dim L5ADtStep As New IL5A_STP.L5A_DataStep
        Dim lCnt As Integer = 0
        Dim MenuTitle As String = String.Empty
        Dim MenuData As IL5A_PAR.MenuParameter()
        Dim ptncnt As Integer

        Dim PTN_USE() As Boolean

        ' メニュー情報取得
        MenuData = GetAllMenuInfoByPTN(1, DLLVersion)  '使用するシートの情報すべて取得

        Dim PatternNo As String
        Dim CarrentPattern As Integer

        Try
            ' With no list, the used-pattern flags come from the device. With a list, only the max
            ' pattern count is taken from GetPTN_USE, and the flags are set from the 1-based
            ' numbers in the list.
            If PatternNum Is Nothing Then
                ' 数字の入った配列PTN_USE_CNTを参照してBoolen型の配列を返して
                ' 使用パターンのboolen型配列　PTN_USE() を作成する
                PTN_USE = GetPTN_USE(DLLVersion)
            Else
                ' 最大パターン数を取得する
                Dim tmpPtn As Integer
                GetPTN_USE(DLLVersion, tmpPtn)
                ' 指定されたパターンだけを取得
                ReDim Preserve PTN_USE(tmpPtn - 1)

                For i As Integer = 0 To PatternNum.Count - 1
                    PTN_USE(PatternNum(i) - 1) = True
                Next

                ' The requested pattern numbers are copied into the result so a caller can match
                ' its entries to them.
                L5ADtStep.PatternNum.Clear()
                For i As Integer = 0 To PatternNum.Count - 1
                    L5ADtStep.PatternNum.Add(PatternNum(i))
                Next
            End If

            ' ptncnt counts only the patterns in use, so PatternDatas stays compact while
            ' CarrentPattern keeps the real 1-based number.
            ptncnt = -1
            ' 使用パターン数分処理を行う
            For idx As Integer = 0 To PTN_USE.Length - 1
                If Not PTN_USE(idx) Then
                    Continue For
                End If

                ptncnt = ptncnt + 1

                '配列可変（型）
                ReDim Preserve L5ADtStep.PatternDatas(ptncnt)
                ' 配列のポインタだと推測　配列数を大きくすると値が異動してしまう
                L5ADtStep.PatternDatas(ptncnt) = New IL5A_STP.PatternData

                ' パターン毎の処理
                CarrentPattern = idx + 1

                PatternNo = ""
                ' This replaces the object created just above. The entry can become Nothing if the
                ' pattern reports a negative segment count.
                L5ADtStep.PatternDatas(ptncnt) = GetParaDataDLLBySteoOne(CarrentPattern, MenuData, DLLVersion, cancel_skipcheck)
            Next

        Catch ex As Exception

        End Try

        ' Any exception inside the Try ends the loop, and the step data built up to that point is
        ' returned.
        Return L5ADtStep

    End Function

    ''' <summary>
    ''' DLL　PTN情報を取得
    ''' </summary>
    ''' <param name="ptnNo"></param>
    ''' <param name="menuData"></param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetParaDataDLLBySteoOne(ByVal ptnNo As Integer, ByVal menuData As IL5A_PAR.MenuParameter(), ByVal DLLVersion As String, ByVal SkipCheck As Boolean) As IL5A_STP.PatternData Implements IL5A_Host.GetParaDataDLLBySteoOne
        Dim ParaData As New IL5A_STP.PatternData
        Dim baseObj As New STP_Base()
        ' STP_Base calls back into this form through Host to read base and per-screen pattern
        ' parameters.
        baseObj.Host = Me

        ParaData.LocaleID = _L5AWorkData.SystemData.LCID
        ParaData.BaseParameter = baseObj.GetPTNBaseParameter(DLLVersion, IL5A_Host.DLLType.None)

        Dim pnameParamNo As Integer
        Dim strName As String = Nothing
        Dim strPatternName As String = "PNO_PTN_PNAME"

        ' パターン名
        pnameParamNo = 0
        ' The pattern name is read from segment 1 of this pattern, which matches where
        ' WritePtnDataDLL writes it.
        PAR_GetParameterNoByName(strPatternName, pnameParamNo, DLLVersion, IL5A_Host.DLLType.None)
        PTN_GetParameter(pnameParamNo, strName, DLLVersion, IL5A_Host.DLLType.None, ptnNo, 1)
        ParaData.PTN_PNAME = strName

        ' パターンナンバー
        ParaData.PTN_No = ptnNo

        ' パターン
        ParaData.PROG_STAT.paramInfo = baseObj.GetDispMenuPTNParameter(menuData(0).MenuName, ptnNo, 1, DLLVersion, SkipCheck)

        ' セグメント
        Dim useSegment As Integer
        Dim maxSegment As Integer
        Dim segFlg As Integer

        useSegment = GetPTN_USE_SEG(DLLVersion, ptnNo)
        maxSegment = GetPTN_MAX_SEG(DLLVersion, ptnNo, IL5A_Host.DLLType.None)

        ' A negative segment count makes the whole pattern Nothing, and callers skip Nothing
        ' entries.
        If useSegment < 0 Then
            Return Nothing
        End If

        ' PROG_SEG gets useSegment + 1 entries, or useSegment entries when the count reaches the
        ' maximum. For example, with use 3 and max 10 the bounds are 0 to 3, so segments 1 to 4
        ' are read. With use 10 and max 10 the bounds are 0 to 9, so segments 1 to 10 are read.
        segFlg = 0
        If useSegment >= maxSegment Then
            segFlg = 1
        End If

        ReDim Preserve ParaData.PROG_SEG(useSegment - segFlg)
        For i As Integer = 0 To (useSegment - segFlg)
            ParaData.PROG_SEG(i) = New IL5A_STP.DataSEG()
            ' Each segment is read from the second menu, and entry i maps to segment number i + 1.
            ParaData.PROG_SEG(i).paramInfo = baseObj.GetDispMenuPTNParameter(menuData(1).MenuName, ptnNo, i + 1, DLLVersion, SkipCheck)
        Next i

        ParaData.PTN_No = ptnNo

        Me.Refresh()
        Return ParaData
    End Function

    ''' <remarks>
    ''' IL5A_Host.GetPTN_USE() の実現。
    ''' </remarks>
    Public Function GetPTN_USE(ByVal DLLVersion As String, Optional ByRef maxPattern As Integer = 0, Optional ByRef patternCount As Integer = 0) As Boolean() Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.GetPTN_USE

        ' Returns one flag per pattern, up to PNO_PRG_PTN_MAX. Through the ByRef arguments it also
        ' gives the max pattern count and the number of patterns in use.
        Dim scode As Integer = 0
        Dim sRepdata As String = String.Empty
        Dim lData As Integer
        Dim i As Integer
        Dim j As Integer
        Dim use As Integer

        patternCount = 0

        '最大パターン数取得
        PAR_GetParameterNoByName("PNO_PRG_PTN_MAX", scode, DLLVersion, IL5A_Host.DLLType.None)
        PAR_GetParameter(scode, sRepdata, DLLVersion, IL5A_Host.DLLType.None)
        ' Integer.Parse throws if the DLL returns text that is not a number, and that exception
        ' goes to the caller.
        maxPattern = Integer.Parse(sRepdata)

        Dim bReturn(maxPattern - 1) As Boolean

        'PTN_USE取得
        PAR_GetParameterNoByName("PNO_PTN_USE1", scode, DLLVersion, IL5A_Host.DLLType.None)
        PAR_GetParameter(scode, sRepdata, DLLVersion, IL5A_Host.DLLType.None)
        lData = Integer.Parse(sRepdata)

        'ビット解析
        i = 0

        ' j starts at its default of 0. Bit j of PNO_PTN_USE1 is the flag for pattern j + 1.
        ' Example: max 4 and a value of 5 (binary 0101) give {True, False, True, False} with
        ' patternCount 2.
        While (j <= 15)
            use = (lData >> j) And &H1
            If use = 1 Then
                patternCount += 1
            End If

            bReturn(i) = (use = 1)
            i = i + 1

            If i >= maxPattern Then
                Exit While
            End If

            j = j + 1
        End While

        ' When there are more patterns than the first word covers, the flags continue from bit 0
        ' of PNO_PTN_USE2, which gives up to 14 more patterns.
        If i < maxPattern Then
            PAR_GetParameterNoByName("PNO_PTN_USE2", scode, DLLVersion, IL5A_Host.DLLType.None)
            PAR_GetParameter(scode, sRepdata, DLLVersion, IL5A_Host.DLLType.None)
            lData = Integer.Parse(sRepdata)

            'ビット解析
            For j = 0 To 13

                use = (lData >> j) And &H1
                If use = 1 Then
                    patternCount += 1
                End If
                bReturn(i) = (use = 1)
                i = i + 1
            Next
        End If

        Return bReturn

    End Function

    ''' <remarks>
    ''' IL5A_Host.GetPTN_USE_SEG() の実現。
    ''' </remarks>
    Public Function GetPTN_USE_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer) As Integer Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.GetPTN_USE_SEG
        Dim scode As Integer = 0
        Dim sRepdata As String = String.Empty

        ' The pattern number is written to PNO_PTN_ENT_USE_SEG_D before the used-segment count is
        ' read for that pattern. Keep this write ahead of the read.
        PAR_GetParameterNoByName("PNO_PTN_ENT_USE_SEG_D", scode, DLLVersion, IL5A_Host.DLLType.None)
        PAR_SetParameter(scode, PatternNo.ToString, DLLVersion)

        PAR_GetParameterNoByName("PNO_PTN_USE_SEG_D", scode, DLLVersion, IL5A_Host.DLLType.None)

        PTN_GetParameter(scode, sRepdata, DLLVersion, IL5A_Host.DLLType.None, PatternNo, 1)

        ' The count read for the pattern's segment 1 is parsed as an integer; text that is not a
        ' number throws to the caller.
        Return Integer.Parse(sRepdata)
    End Function

    ''' <remarks>
    ''' IL5A_Host.GetPTN_MAX_SEG() の実現。
    ''' </remarks>
    Public Function GetPTN_MAX_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer, Optional ByVal DllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Integer Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.GetPTN_MAX_SEG
        Dim scode As Integer = 0
        Dim sRepdata As String = String.Empty

        PAR_GetParameterNoByName("PNO_PRG_1PTN_SEG_MAX", scode, DLLVersion, IL5A_Host.DLLType.None)
        ' The maximum is read for segment 1 of the pattern and trimmed before parsing, because
        ' padded text would make Integer.Parse fail.
        PTN_GetParameter(scode, sRepdata, DLLVersion, DllType, PatternNo, 1)

        Return Integer.Parse(Trim(sRepdata))
    End Function

    ''' <remarks>
    ''' IL5A_Host.CommitPattrnDataToDLL() の実現。
    ''' </remarks>
    Public Sub CommitPattrnDataToDLL() Implements jp.co.welbetor.[is].UTAConv.IL5A_Host.CommitPattrnDataToDLL
        ' データ転送実行されたらDLLへコミットする

        ' DLL書込み（メモリ）
        Dim blnNewData As Boolean = False
        ' The scan looks for any pattern that has PROG_STAT or segment parameter data. The DLL is
        ' written only when at least one exists, using the parameter version kept with the
        ' temporary data.
        For i As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas)
            If _L5ATempData.StepData.PatternDatas(i).PROG_STAT.paramInfo IsNot Nothing Then
                blnNewData = True
                Exit For
            End If

            For j As Integer = 0 To UBound(_L5ATempData.StepData.PatternDatas(i).PROG_SEG)
                If _L5ATempData.StepData.PatternDatas(i).PROG_SEG(j).paramInfo IsNot Nothing Then
                    blnNewData = True
                    Exit For
                End If
            Next
        Next
        If blnNewData Then
            WritePtnDataDLL(_L5ATempData.SystemData.PARA_VER, _L5ATempData.StepData, True)
        End If
    End Sub

#End Region

#End Region

#Region " GreenPattern読み込み "

    ''' <summary>
    ''' Returns False when the file cannot be read, and in that case leaves _OldData unchanged. On
    ''' success ptnEnhance holds enhanced-layout data whichever format the file used.
    ''' </summary>
    Private Function ReadPatternFile_PTN(ByRef ptnEnhance As GreenPattern.typeEnhancePatternFile, ByVal fileType As ConvertFile_Type, ByVal filePath As String) As Boolean

        Dim StepDataPartner As New GreenPattern
        Dim blnReadStep As Boolean

        If fileType = ConvertFile_Type.EnhanceFile Then
            blnReadStep = StepDataPartner.ReadEnhancePatternFile(filePath, ptnEnhance)

            If blnReadStep Then
                '成功した場合は旧形式ファイルのoldファイルも入れる
                _OldData.lData = ptnEnhance.lData
                _OldData.lSystem = ptnEnhance.uModelInfo.lSystem
                _OldData.lOption = ptnEnhance.uModelInfo.lOption

            Else
                '失敗
                Return False
            End If
        Else
            ' Old-format files are read into a pattern record, a segment array and file
            ' information, then converted to the enhanced layout.
            Dim PtnFileOldUT3X As New GreenPatternNormal
            Dim p_normal As GreenPatternNormal.typeNormalPatternFile             '' 旧データ
            Dim s_normal As GreenPatternNormal.typeSegment()                     '' ｾｸﾞﾒﾝﾄ
            Dim ptnFileInfoOldUT3X As GreenPatternNormal.typeFileInformation

            '旧データコンバート準備
            p_normal = New GreenPatternNormal.typeNormalPatternFile
            s_normal = New GreenPatternNormal.typeSegment() {}
            ptnFileInfoOldUT3X = New GreenPatternNormal.typeFileInformation

            blnReadStep = PtnFileOldUT3X.ReadNormalFile(filePath, p_normal, s_normal, ptnFileInfoOldUT3X)

            If blnReadStep Then
                '旧形式をエンハンス形式に変換
                ConvertOldToEnhance_PTN(ptnEnhance, p_normal, s_normal, ptnFileInfoOldUT3X)
                _OldData.lData = ptnEnhance.lData
                ' Old-format files carry no model info, so lSystem and lOption are set to 0.
                _OldData.lSystem = 0
                _OldData.lOption = 0
            Else
                '失敗
                Return False
            End If
        End If

        Return True

    End Function

    Private Sub ConvertOldToEnhance_PTN(ByRef _patternEnhanceFile As GreenPattern.typeEnhancePatternFile, ByVal normalPtnFile As GreenPatternNormal.typeNormalPatternFile, ByVal normalSegData As GreenPatternNormal.typeSegment(), ByVal normalFileInfoData As GreenPatternNormal.typeFileInformation)
        Dim i As Integer

        '初期化
        _patternEnhanceFile.Initialize()

        'ファイル情報の旧データをエンハンス形式に変換
        ConvertOldToEnhanceFileInfo_PTN(_patternEnhanceFile, normalFileInfoData)

        'STEPデータをエンハンス形式に変換
        ConvertOldToEnhancePtnData_PTN(_patternEnhanceFile, normalPtnFile)

        'SEGデータをエンハンス形式に変換
        For i = 0 To normalSegData.Length - 1
            ' Segments are cast one to one by index, so old segment i becomes uPattern(i).
            _patternEnhanceFile.uPattern(i) = CType(normalSegData(i), GreenPattern.typeSegment)
        Next
    End Sub

    Private Sub ConvertOldToEnhanceFileInfo_PTN(ByRef _patternEnhanceFile As GreenPattern.typeEnhancePatternFile, ByVal normalFileInfoData As GreenPatternNormal.typeFileInformation)
        'ファイル情報の旧データをエンハンス形式に変換
        _patternEnhanceFile.sTitleName = normalFileInfoData.sTitleName
        _patternEnhanceFile.sTitle = normalFileInfoData.sTitle
        _patternEnhanceFile.sName = normalFileInfoData.sName
        _patternEnhanceFile.sFileName = normalFileInfoData.sFileName
        _patternEnhanceFile.sComment = normalFileInfoData.sComment
        ' lDate takes the year, month, day and second of the old file date, in that order.
        _patternEnhanceFile.lDate(0) = normalFileInfoData.dDate.Year
        _patternEnhanceFile.lDate(1) = normalFileInfoData.dDate.Month
        _patternEnhanceFile.lDate(2) = normalFileInfoData.dDate.Day
        _patternEnhanceFile.lDate(3) = normalFileInfoData.dDate.Second
    End Sub

    Private Sub ConvertOldToEnhancePtnData_PTN(ByRef _patternEnhanceFile As GreenPattern.typeEnhancePatternFile, ByVal normalPtnData As GreenPatternNormal.typeNormalPatternFile)
        Dim i As Integer

        _patternEnhanceFile.lMaxSeg = normalPtnData.MAX_SEG

        ' The first six values are reordered in two groups of three. For example, lINFO {a, b, c,
        ' d, e, f} becomes lData {b, c, a, e, f, d}.
        _patternEnhanceFile.lData(0) = normalPtnData.lINFO(1)
        _patternEnhanceFile.lData(1) = normalPtnData.lINFO(2)
        _patternEnhanceFile.lData(2) = normalPtnData.lINFO(0)
        _patternEnhanceFile.lData(3) = normalPtnData.lINFO(4)
        _patternEnhanceFile.lData(4) = normalPtnData.lINFO(5)
        _patternEnhanceFile.lData(5) = normalPtnData.lINFO(3)
        ' From index 6 onward values are copied at the same index, so lINFO must be at least as
        ' long as lData.
        For i = 6 To _patternEnhanceFile.lData.Length - 1
            _patternEnhanceFile.lData(i) = normalPtnData.lINFO(i)
        Next
    End Sub

#End Region

End Class
