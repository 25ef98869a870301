' Converts parameter values read from older controller files into text values for the newer
' parameter set. Change_SpecialValue_UP5x is the per-parameter entry point: it finds the
' parameter's row in a conversion table and asks that row for a conversion type for the old file's
' model code. It then dispatches on numeric ranges of that type to helper functions that read the
' old file's lData register array. The Check* predicates sort model codes into families for those
' helpers. GetUTAConvTable loads a CSV conversion table, Commit_ParameterDP fills in decimal-point
' positions, and STD_MSCode1 and ConvertFileInfo build a model-code string and a file header.
Imports jp.co.welbetor.medsys.midi.UTAConv

Partial Public Module ConvertMethod

    ''' <summary>
    ''' Only a file name; GetUTAConvTable joins it to the host's table folder.
    ''' </summary>
    Private Const GREEN_UTA_CONVTABLE As String = "GREEN_UTAConvTable.csv"

    ''' <summary>
    ''' Returns the converted value as text. It returns an empty string when the key has no table
    ''' row or when convType falls outside every case, and the F32 formatting at the end still runs
    ''' on that empty string.
    ''' </summary>
    Public Function Change_SpecialValue_UP5x(ByVal WorkData As L5AData, ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal UTAConvTable As List(Of ConverterInfo_UP5x), ByVal _OldData As MDIParent.OldData, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim convIndex As Integer
        Dim convType As Integer
        Dim ParaTable(0) As IL5A_Host.TS_PARAMETER_TABLE
        Dim RetStr As String

        RetStr = String.Empty

        ' Exact, case-sensitive match on KeyName, and the first matching row wins.
        convIndex = UTAConvTable.FindIndex(Function(obj As ConverterInfo_UP5x) obj.KeyName.Equals(ParaInfo.paraKeyName))
        If (convIndex <> -1) Then
            With UTAConvTable(convIndex)
                ' The same row can convert differently per model, so the conversion type is
                ' resolved from the old file's model code before dispatching.
                convType = .GetConvTypeByModel(_OldData.lSystem)
                Select Case convType
                    Case 0
                        ' Type 0 copies the raw register value. DRegNo is 1-based while lData is
                        ' 0-based, so DRegNo 5 reads lData(4).
                        RetStr = _OldData.lData(.DRegNo - 1).ToString
                    Case 80 To 82
                        RetStr = Change_Lock(_OldData, convType)
                    Case 150 To 151
                        RetStr = Change_LineParameter(ParaInfo.paraKeyName, WorkData.SystemData, _OldData, convType, convErrorList)
                    Case 160 To 163
                        RetStr = Change_UNIT(_OldData, convType)
                    Case 180 To 181
                        RetStr = Change_UserParameter(WorkData.SystemData, _OldData, convErrorList, convType)
                    Case 301 To 304
                        RetStr = Change_OT(WorkData.SystemData, _OldData, convType, ParaInfo.paraKeyName, convErrorList)
                    Case 601 To 605
                        RetStr = Change_DRegister_UP5(convType, _OldData, convErrorList, WorkData.SystemData)
                    Case 701 To 724
                        RetStr = Change_IRelay_UP5(ParaInfo, _OldData, convType, WorkData.SystemData, convErrorList)
                    ' The two disjoint alarm ranges share one helper, which receives convType to
                    ' tell them apart.
                    Case 9001 To 9033, 9101 To 9133
                        RetStr = Change_Alarm_UP5x(ParaInfo, WorkData.SystemData, _OldData, convType, convErrorList)
                    Case 1201 To 1204, 1211 To 1214
                        RetStr = UP5_ConvertAlarmValue(_OldData, convType, WorkData.SystemData)
                    Case 2501 To 2518
                        RetStr = Change_LOC_UP5x(convType, _OldData)
                    Case 2601 To 2604
                        RetStr = Change_MSG_UP5x(convType, _OldData)
                    Case 14100 To 14220
                        RetStr = Change_OUTLimit(WorkData.SystemData, _OldData, convType)
                    ' The case ranges do not overlap, so this case sitting after 14100 To 14220
                    ' does not change which branch runs.
                    Case 2401 To 2402
                        RetStr = Change_CT_CTc(_OldData, convType)
                    ' The G01 register value is passed as RDV. Change_GroupR returns empty when
                    ' RDV is zero, so the group values are only produced when that register is
                    ' non-zero.
                    Case 21001 To 21013
                        RetStr = Change_GroupR(_OldData, convType, _OldData.lData(GRegNo.G01_CALEFF_number))
                    Case 21101 To 21113
                        RetStr = Change_GroupR(_OldData, convType, _OldData.lData(GRegNo.G03_CALEFF_number))
                    Case 23001 To 23023
                        RetStr = Change_In_Out_LineParameter(convType, _OldData)
                End Select
            End With
        End If

        ' The parameter table is looked up by key with an empty version string whether or not a
        ' conversion happened, to learn the parameter's data type.
        ParaTable(0).KeyName = ParaInfo.paraKeyName
        Host.Set_TS_PARAMETER_TABLEs(ParaTable, "", True)
        ' Only F32 parameters are reformatted using the parameter's ParaDecimalPoint; every other
        ' type returns the helper's text unchanged.
        If ParaTable(0).ParaType = IL5A_Host.TE_PARA_TYPE.type_F32 Then
            RetStr = Host.getDataReflectDp(ParaTable(0).KeyName, RetStr, True, ParaInfo.ParaDecimalPoint)
        End If

        Return RetStr

    End Function

    Private Function CheckModel_Enhance(ByVal Model As Integer) As Boolean
        ' Any code above 70 except the older UP550 codes counts, which covers every code in the _Enhance checks below.
        If Model > 70 AndAlso Not CheckUP550(Model) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' These Check* predicates are plain membership tests against model-code constants and return
    ''' True only on an exact match. The families are kept separate so callers can OR them together,
    ''' as Change_UNIT and Change_GroupR do.
    ''' </summary>
    Private Function CheckUT550_Old(ByVal Model As Integer) As Boolean

        If Model = UT550_0n Or _
            Model = UT550_1n Or _
            Model = UT550_2n Then
            Return True
        End If
        Return False

    End Function

    Private Function CheckUT550_Enhance(ByVal Model As Integer) As Boolean
        If Model = UT550E_0n Or _
            Model = UT550E_1n Or _
            Model = UT550E_2n Or _
            Model = UT550E_3n Or _
            Model = UT550E_4n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT551_Enhance(ByVal Model As Integer) As Boolean
        If Model = UT551E_0n Or _
            Model = UT551E_1n Or _
            Model = UT551E_2n Or _
            Model = UT551E_3n Or _
            Model = UT551E_4n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT520_Old(ByVal Model As Integer) As Boolean
        If Model = UT520_0n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT520_Enhance(ByVal Model As Integer) As Boolean
        If Model = UT520E_0n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT450_Enhance(ByVal Model As Integer) As Boolean

        If Model = UT450E_0n Or _
            Model = UT450E_1n Or _
            Model = UT450E_2n Or _
            Model = UT450E_3n Or _
            Model = UT450E_4n Then
            Return True
        End If
        Return False

    End Function

    Private Function CheckUT420_Enhance(ByVal Model As Integer) As Boolean
        If Model = UT420E_0n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT320_Enhance(ByVal Model As Integer) As Boolean
        If Model = UT320E_0n Or _
            Model = UT320E_2n Or _
            Model = UT320E_3n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT350_Enhance(ByVal Model As Integer) As Boolean
        If Model = UT350E_0n Or _
            Model = UT350E_2n Or _
            Model = UT350E_3n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT320(ByVal Model As Integer) As Boolean
        If Model = UT320_0n Or _
            Model = UT320_2n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT350(ByVal Model As Integer) As Boolean
        If Model = UT350_0n Or _
            Model = UT350_2n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT321(ByVal Model As Integer) As Boolean
        If Model = UT321E_0n Or _
            Model = UT321E_2n Or _
            Model = UT321E_3n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUT351(ByVal Model As Integer) As Boolean
        If Model = UT351E_0n Or _
            Model = UT351E_2n Or _
            Model = UT351E_3n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUP550(ByVal Model As Integer) As Boolean
        If Model = UP550_0n Or _
            Model = UP550_1n Or _
            Model = UP550_2n Then
            Return True
        End If
        Return False
    End Function

    Private Function CheckUP550_Enhance(ByVal Model As Integer) As Boolean

        If Model = UP550E_0n Or _
            Model = UP550E_1n Or _
            Model = UP550E_2n Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Only the _3n and _4n members of the UT450E, UT550E and UT551E families give a non-zero
    ''' result. Every other code, including the _0n to _2n members of those families, returns 0.
    ''' </summary>
    Private Function CheckGreenCode3or4(ByVal Model As Integer) As Integer

        ''ラインタイプはA(3)or(4)の判定を行う　UP5とはMSコード最終分解桁数(縦限により8桁UP5　9桁UP5x)が異なる

        If Model = UT450E_3n Or Model = UT550E_3n Or Model = UT551E_3n Then
            '縦限3
            Return 3

        ElseIf Model = UT450E_4n Or Model = UT550E_4n Or Model = UT551E_4n Then
            '縦限4
            Return 4


        End If

        Return 0  '該当なし

    End Function

    ''' <summary>
    ''' Title and text arrays are index-aligned: index 0 is the user name and index 1 the delivery.
    ''' Only the title at index 2 is used, as the overview. Every field is stripped of trailing
    ''' blanks.
    ''' </summary>
    Public Function ConvertFileInfo(ByVal read As Green.typeFileInformation) As L5A_FileInfo

        Dim filInfo As New L5A_FileInfo

        filInfo.UserNameTitle = RTrim(read.sTitleName(0))
        filInfo.UserName = RTrim(read.sTitle(0))
        filInfo.DeliveryTitle = RTrim(read.sTitleName(1))
        filInfo.Delivery = RTrim(read.sTitle(1))
        filInfo.DeviceTitle = RTrim(My.Resources.FILEINFO_PARAM_NAME)
        filInfo.Device = RTrim(read.sParameter)
        filInfo.Author = RTrim(read.sName)
        ' Fixed 24-hour layout. Under .NET custom formatting the slash is replaced by the current
        ' culture's date separator.
        filInfo.CreationDate = RTrim(Format(read.dDate, "yyyy/MM/dd HH:mm:ss"))
        filInfo.OverView = RTrim(read.sTitleName(2))
        filInfo.Memo = RTrim(read.sComment)

        Return filInfo

    End Function

    ''' <summary>
    ''' Same mapping as ConvertFileInfo, except that DeviceTitle and Device stay at the defaults of
    ''' a new L5A_FileInfo.
    ''' </summary>
    Public Function ConvertFileInfo_UT3X(ByVal read As Green.typeFileInformation) As L5A_FileInfo
        Dim filInfo As New L5A_FileInfo

        filInfo.UserNameTitle = RTrim(read.sTitleName(0))
        filInfo.UserName = RTrim(read.sTitle(0))
        filInfo.DeliveryTitle = RTrim(read.sTitleName(1))
        filInfo.Delivery = RTrim(read.sTitle(1))


        filInfo.Author = RTrim(read.sName)
        filInfo.CreationDate = RTrim(Format(read.dDate, "yyyy/MM/dd HH:mm:ss"))
        filInfo.OverView = RTrim(read.sTitleName(2))
        filInfo.Memo = RTrim(read.sComment)

        Return filInfo
    End Function

    ''' <summary>
    ''' First collects each DP definition and its source parameter numbers from the host. Then it
    ''' looks up those parameters' current values, lets the host compute a decimal-point position
    ''' per definition, and adds fixed entries dp_0 to dp_5. Finally it writes the matching position
    ''' into each parameter's ParaDecimalPoint.
    ''' </summary>
    Public Sub Commit_ParameterDP(ByRef ParameterData As IL5A_PAR.L5A_DataParameter, ByVal DLLVersion As String)

        Dim DP(-1) As IL5A_Host.DPList
        Dim PList As New Hashtable()
        Dim NumOfPar As Integer
        Dim BaseDpType As IL5A_Host.TE_PARA_DP = IL5A_Host.TE_PARA_DP.dp_0

        ''小数点位置を求めるための準備
        'パラメーターDP設定 (コンポジットパラメーターの定義を見る為　未商用データ条件のパラメーターＮＯは100を加算している)　
        'IL5A内部では構造を持っていてここで構造に従ったDPの設定を行う (参考：原理原則編　用語・定数一覧（アドレス一覧一部）

        NumOfPar = 0
        ' DP grows by one slot before each call because the host writes into that new slot. When
        ' the call returns False, the unused slot is removed after the loop.
        Do
            ReDim Preserve DP(NumOfPar)
            If Not Host.PAR_GetDpSourceInfo(NumOfPar, DP(NumOfPar).PNo, DP(NumOfPar).DRegNo, DP(NumOfPar).DPType, DP(NumOfPar).src, DLLVersion) Then
                Exit Do
            End If
            DP(NumOfPar).srcDP = New Integer(DP(NumOfPar).src.Length - 1) {}
            '入力読込対象ごとのDP整理
            '--ホストから吐いてくるデータの中で小数点位置で設定したデータ順整理し座標位置をメモリ(使用可能で一番小さい数値)
            '入力読込対象ごとに小数点位置の定義通りデータを設定
            For lop As Integer = 0 To DP(NumOfPar).src.Length - 1
                ' A source number of 65535 or more ends this definition's source list.
                If DP(NumOfPar).src(lop) >= 65535 Then
                    Exit For
                End If
                ' PList is shared across all definitions, so a parameter referenced by several
                ' definitions is resolved only once.
                If Not PList.ContainsKey(DP(NumOfPar).src(lop)) Then
                    Dim data As Integer = 0
                    ' There is no early exit, so if the same paramNo appears twice the last value
                    ' wins. A source with no matching parameter maps to 0.
                    For iX As Integer = 0 To ParameterData.paramInfo.Length - 1
                        If DP(NumOfPar).src(lop).Equals(ParameterData.paramInfo(iX).paramNo) Then
                            data = CInt(ParameterData.paramInfo(iX).ParaData)
                        End If
                    Next iX
                    PList.Add(DP(NumOfPar).src(lop), data)
                End If
            Next lop


            NumOfPar += 1
        Loop
        ' Drops the slot from the failed call. If the very first call failed, DP becomes empty and
        ' the loops below do nothing.
        ReDim Preserve DP(NumOfPar - 1)

        'パラメータデータセット
        'DP(lop).srcDP(lop1) に 該当パラメータデータセット
        For lop As Integer = 0 To DP.Length - 1
            For lop1 As Integer = 0 To DP(lop).src.Length - 1
                ' The sentinel is copied through so srcDP stays aligned position for position with
                ' src.
                If DP(lop).src(lop1) < 65535 Then
                    DP(lop).srcDP(lop1) = CInt(PList(DP(lop).src(lop1)))
                Else
                    DP(lop).srcDP(lop1) = 65535
                End If
            Next
        Next lop

        'DP確定
        'DP(lop).DPNum に 情報データ個数をセット
        For lop As Integer = 0 To DP.Length - 1
            ' The host derives DPNum from the definition's type and the actual source values.
            Host.PAR_GetDpRealWithSource(DP(lop).DPType, DP(lop).srcDP, DP(lop).DPNum, DLLVersion)
        Next lop

        '２．参考：原理原則編　用語・定数一覧（パラメターＤＰ）
        NumOfPar = DP.Length

        ' The upper bound NumOfPar + 5 adds six slots, NumOfPar to NumOfPar + 5. With 10 computed
        ' entries, slots 10 to 15 map dp_0 to dp_5 onto positions 0 to 5.
        ReDim Preserve DP(NumOfPar + 5)
        For lop As Integer = 0 To 5
            DP(NumOfPar + lop).DPType = CType(0 + lop, IL5A_Host.TE_PARA_DP)
            DP(NumOfPar + lop).DPNum = lop
        Next lop

        'パラメーター小数点位置に設定ＤＰ情報を持つ
        For lop As Integer = 0 To ParameterData.paramInfo.Length - 1
            ' The first DP entry whose type matches supplies the position, so computed entries,
            ' which come earlier in the array, take precedence over the fixed ones. A parameter
            ' whose PAR_GetDp call fails, or whose type matches nothing, keeps its previous
            ' ParaDecimalPoint.
            If Host.PAR_GetDp(ParameterData.paramInfo(lop).paramNo, BaseDpType, DLLVersion, IL5A_Host.DLLType.None) Then
                For lop1 As Integer = 0 To DP.Length - 1
                    If BaseDpType = DP(lop1).DPType Then
                        ParameterData.paramInfo(lop).ParaDecimalPoint = DP(lop1).DPNum
                        Exit For
                    End If
                Next lop1
            End If
        Next lop

    End Sub

#Region "Convert方式標準データ"

    ''' <summary>
    ''' Builds the model and suffix code string from the rows of mscodeSTD. Each row's stored
    ''' integer is turned into item text through a selection table.
    ''' </summary>
    Public Function STD_MSCode1(ByVal SystemData As IL5A_Host.L5A_DataSystem) As String

        Dim RetMSCode As String = String.Empty
        Dim RetMSCode2 As String = String.Empty
        Dim RetMSCode3 As String = String.Empty
        Dim RetMSCode4 As String = String.Empty
        Dim RetMScode5 As String = String.Empty
        Dim RetMSCode6 As String = String.Empty
        Dim TokumuStr As String = String.Empty
        Dim fix As Boolean = False

        ' Rows are matched by KeyName, but the selection tables are always taken from fixed
        ' positions 1 to 6 and 9 to 13 of mscodeSTD, so those positions must hold the matching
        ' tables.
        For lop As Integer = 0 To mscodeSTD.Length - 1
            Select Case mscodeSTD(lop).KeyName
                Case "PNO_SYS_MODEL"
                    ' The base part is built in row order. Rows MODEL, TYPE1, TYPE2, TYPE3, GUIDE
                    ' and FIXED with items m, a, b, c, g, f give m-abc-gf-00.
                    RetMSCode = RetMSCode & GetSelectionItem(CInt(mscodeSTD(lop).Data), mscodeSTD(1))

                Case "PNO_SYS_TYPE1"
                    RetMSCode = RetMSCode & "-" & GetSelectionItem(CInt(mscodeSTD(lop).Data), mscodeSTD(2))

                Case "PNO_SYS_TYPE2"
                    RetMSCode = RetMSCode & GetSelectionItem(CInt(mscodeSTD(lop).Data), mscodeSTD(3))

                Case "PNO_SYS_TYPE3"
                    RetMSCode = RetMSCode & GetSelectionItem(CInt(mscodeSTD(lop).Data), mscodeSTD(4))

                Case "PNO_SYS_GUIDE"
                    RetMSCode = RetMSCode & "-" & GetSelectionItem(CInt(mscodeSTD(lop).Data), mscodeSTD(5))

                Case "PNO_SYS_FIXED"
                    ' Only the first FIXED row contributes, so "-00" is appended at most once.
                    If Not fix Then
                        fix = True
                        RetMSCode = RetMSCode & GetSelectionItem(CInt(mscodeSTD(lop).Data), mscodeSTD(6)) & "-00"
                    End If

                Case "PNO_SYS_RSPDI"
                    ' An item text of "none" suppresses the suffix, and any other text becomes "/"
                    ' plus the item. A later row with the same key overwrites the earlier suffix.
                    If Not GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(9)).Equals("none") Then
                        RetMSCode2 = "/" & GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(9))
                    End If

                Case "PNO_SYS_LPS"
                    If Not GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(10)).Equals("none") Then
                        RetMSCode3 = "/" & GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(10))
                    End If

                Case "PNO_SYS_PWR"
                    If Not GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(11)).Equals("none") Then
                        RetMSCode4 = "/" & GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(11))
                    End If

                Case "PNO_SYS_TREAT"
                    If Not GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(12)).Equals("none") Then
                        RetMScode5 = "/" & GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(12))
                    End If

                Case "PNO_SYS_HBA"
                    If Not GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(13)).Equals("none") Then
                        RetMSCode6 = "/" & GetSelectionItem(Integer.Parse(mscodeSTD(lop).Data), mscodeSTD(13))
                    End If

                Case "PNO_SYS_TOKU"
                    ' A blank or whitespace-only special-order text adds nothing; otherwise the
                    ' text is appended untrimmed.
                    If Not String.IsNullOrEmpty(mscodeSTD(lop).Data.Trim) Then
                        TokumuStr = "/" & mscodeSTD(lop).Data
                    End If
            End Select
        Next lop

        ' Suffixes always follow in the order RSPDI, LPS, PWR, TREAT, HBA, then the special-order
        ' text, whatever the row order.
        Return RetMSCode & RetMSCode2 & RetMSCode3 & RetMSCode4 & RetMScode5 & RetMSCode6 & TokumuStr
    End Function

    ''' <summary>
    ''' Maps a stored integer to its item text. It returns an empty string when the table has no
    ''' items or when GetSelectionIndex reports no match with a negative index.
    ''' </summary>
    Private Function GetSelectionItem(ByVal DataValue As Integer, ByVal _param As IL5A_Host.TS_PARAMETER_TABLE) As String

        If IsNothing(_param.SelectionItems) Then
            Return String.Empty
        End If

        Dim Index As Integer = _param.GetSelectionIndex(DataValue)
        If Index < 0 Then
            Return String.Empty
        End If

        Return _param.SelectionItems(Index).Item
    End Function

#End Region

#Region "GREEN/UT/UP50→UTA/UP50"

#Region "データコンバートテーブル"
    Public Function GetUTAConvTable() As List(Of ConverterInfo)

        Dim Host As New IL5A_Host.FolderInfo
        Dim CSVFile As String = System.IO.Path.Combine(Host.TableFolder, GREEN_UTA_CONVTABLE)

        Const RowSep As String = ","

        Dim ConvTable As New List(Of ConverterInfo)
        ' The expected field count is the number of names in ConvTableCols, and rows with any
        ' other count are skipped silently. Sixteen fields are read below, so that enum needs at
        ' least sixteen names.
        Dim col As Integer = System.Enum.GetNames(GetType(ConvTableCols)).Length

        Try
            ' Encoding.Default is the system's default code page, so the CSV must be saved in it.
            Using tp As New Microsoft.VisualBasic.FileIO.TextFieldParser(CSVFile, _
                                                      System.Text.Encoding.Default)
                tp.SetDelimiters(RowSep)
                ' Lines beginning with # are skipped.
                tp.CommentTokens = New String() {"#"}
                While Not tp.EndOfData
                    Dim line As String() = tp.ReadFields
                    If line.Length = col Then
                        Dim c As New ConverterInfo()

                        c.KeyName = line(0)
                        ' CInt throws on a non-numeric field. The Catch below then discards the
                        ' whole partially built list.
                        c.DRegNo = CInt(line(1))
                        c.UT550_ConvType = CInt(line(2))
                        c.UT550_Mark = line(3)
                        c.UT550E_ConvType = CInt(line(4))
                        c.UT550E_Mark = line(5)
                        c.UT551E_ConvType = CInt(line(6))
                        c.UT551E_Mark = line(7)
                        c.UT520_ConvType = CInt(line(8))
                        c.UT520_Mark = line(9)
                        c.UT520E_ConvType = CInt(line(10))
                        c.UT520E_Mark = line(11)
                        c.UT450E_ConvType = CInt(line(12))
                        c.UT450E_Mark = line(13)
                        c.UT420E_ConvType = CInt(line(14))
                        c.UT420E_Mark = line(15)
                        ConvTable.Add(c)
                    End If
                End While
            End Using
            Return ConvTable
        Catch ex As Exception
            'エラー時は、Nothingを返す
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Linear search by DRegNo, where the first match wins. When nothing matches, RetInfo is
    ''' returned unassigned, which is the default value of ConverterInfo.
    ''' </summary>
    Public Function GetConvInfoByDRegNo(ByVal UTAConvTable As List(Of ConverterInfo), ByVal DRegNo As Integer) As ConverterInfo

        Dim convIndex As Integer
        Dim RetInfo As ConverterInfo

        convIndex = UTAConvTable.FindIndex(Function(obj As ConverterInfo) obj.DRegNo.Equals(DRegNo))
        If (convIndex <> -1) Then
            RetInfo = UTAConvTable(convIndex)
        End If

        Return RetInfo

    End Function

#End Region

    ''' <summary>
    ''' Codes not listed leave RetType at its default, the Control_Type member with value 0.
    ''' </summary>
    Private Function Get_Control_Type(ByVal Model As Integer) As ConvertMethod.Control_Type
        Dim RetType As Control_Type
        Select Case Model
            Case 32773, 33285, 33286, 32774, 35334, 5, 6
                RetType = ConvertMethod.Control_Type.Normal

            Case 33318, 32806, 35622, 38
                RetType = ConvertMethod.Control_Type.ItiHirei

            Case 33350, 32838, 37958, 70
                RetType = ConvertMethod.Control_Type.KanetuReikyaku

            Case 33542, 33030, 38150
                RetType = ConvertMethod.Control_Type.Normal_LPS24V

            Case 33574, 33062, 38182
                RetType = ConvertMethod.Control_Type.IhiHirei_LPS24V

        End Select
        Return RetType
    End Function

    ''' <summary>
    ''' For 190, codes 0 to 2 pass through unchanged and anything else is shifted down by 3, so 4
    ''' gives "1". For 191, codes 3 to 5 give "8" and anything else gives an empty string.
    ''' </summary>
    Private Function Change_SirenMode(ByVal _OldData As MDIParent.OldData, ByVal CheckNum As Integer) As String
        Dim RetStr As String
        Dim msgAcode As Integer

        RetStr = String.Empty

        msgAcode = _OldData.lData(922)

        If CheckNum = 190 Then
            RetStr = CStr(msgAcode - 3)
            If (msgAcode >= 0 And msgAcode <= 2) Then
                RetStr = CStr(msgAcode)
            End If
        ElseIf (CheckNum = 191 AndAlso (msgAcode >= 3 And msgAcode <= 5)) Then
            RetStr = CStr(8)
        End If

        Return RetStr

    End Function

    Private Function Change_GroupR(ByVal _OldData As MDIParent.OldData, ByVal CheckNum As Integer, ByVal RDV As Integer) As String

        Dim RetStr As String
        If ((CheckNum >= 21001 And CheckNum <= 21013) Or (CheckNum >= 21101 And CheckNum <= 21113)) AndAlso (RDV <> 0) Then
            ' lData(939) holds a 1-based group number, and each group's block is 25 registers
            ' apart, so group 2 gives an offset of 25.
            Dim groupNumber As Integer = (_OldData.lData(939) - 1) * 25 'ｸﾞﾙｰﾌﾟ番号によりgreen登録番号を変える
            ' For the old UT550/UT520/UP550 families, the fixed offset 175 replaces the
            ' group-based one.
            Dim groupNumber1 As Integer = 175                             'UT550・UT520・UP550はｸﾞﾙｰﾌﾟRが1ｸﾞﾙｰﾌﾟしかないため
            If (CheckUT520_Old(_OldData.lSystem) Or _
                 CheckUT550_Old(_OldData.lSystem) Or _
                 CheckUP550(_OldData.lSystem)) Then
                groupNumber = groupNumber1
            End If
            Dim groupDate1(,) As Integer = {{306, 307, 308, 311, 312, 313, 314, 315, 316, 317, 318, 320, 321}, _
                                            {506, 507, 508, 511, 512, 513, 514, 515, 516, 517, 518, 520, 521}}
            Dim group1 As Integer = CheckNum Mod 100
            ' The remainder is at most 13, so CInt never rounds up here. 21113 / 100 is 211.13,
            ' which becomes 211, and Mod 10 gives 1, selecting the second row of groupDate1. 21001
            ' selects row 0.
            Dim group2 As Integer = CInt(CheckNum / 100) Mod 10
            ' Worked example: CheckNum 21105 with lData(939) = 2 gives group1 = 5 and group2 = 1,
            ' which selects 511, and reads lData(25 + 511 - 1) = lData(535).
            RetStr = CStr(_OldData.lData(groupNumber + groupDate1(group2, group1 - 1) - 1))

        Else
            RetStr = String.Empty
        End If

        Return RetStr

    End Function

    ''' <summary>
    ''' Returns "4" for exactly these four option codes and an empty string for any other.
    ''' </summary>
    Private Function Change_BPS_E3(ByVal _OldData As MDIParent.OldData) As String
        If (_OldData.lOption = 32895 Or _
            _OldData.lOption = 35455 Or _
            _OldData.lOption = 38015 Or _
            _OldData.lOption = 40575) Then
            Return 4.ToString
        End If

        Return String.Empty

    End Function

    Private Function Change_UNIT(ByVal _OldData As MDIParent.OldData, ByVal CheckNum As Integer) As String

        Dim ReadRegUNI As Integer = 1201
        Dim ReadRegTemp As Integer = 1221
        Dim ReadRegPressureUnit As Integer = 1229
        Dim ReadRegTemperatureUnit As Integer = 1233
        Dim ReadRegister As Integer
        Select Case CheckNum
            Case 160, 161
                ReadRegister = ReadRegUNI
                If CheckNum = 161 Then
                    ' For 161, registers 1221 are read, except on UT420E and UT450E models, which
                    ' keep 1201 as for 160.
                    If CheckUT420_Enhance(_OldData.lSystem) = False And CheckUT450_Enhance(_OldData.lSystem) = False Then
                        ReadRegister = ReadRegTemp
                    End If
                End If
                Return Check_Unit(_OldData, ReadRegister)

            Case 162
                ' Cases 162 and 163 only convert for the listed families. Other models fall out of
                ' the Select and get an empty string.
                If (CheckUT551_Enhance(_OldData.lSystem) Or _
                      CheckUT550_Enhance(_OldData.lSystem) Or _
                      CheckUT550_Old(_OldData.lSystem) Or _
                      CheckUT520_Enhance(_OldData.lSystem) Or _
                      CheckUT520_Old(_OldData.lSystem) Or _
                      CheckUP550(_OldData.lSystem) Or _
                      CheckUP550_Enhance(_OldData.lSystem)) Then
                    ReadRegister = ReadRegPressureUnit
                    Return Check_Unit(_OldData, ReadRegister)
                End If
            Case 163
                If (CheckUT551_Enhance(_OldData.lSystem) Or _
                      CheckUT550_Enhance(_OldData.lSystem) Or _
                      CheckUT550_Old(_OldData.lSystem) Or _
                      CheckUT520_Enhance(_OldData.lSystem) Or _
                      CheckUT520_Old(_OldData.lSystem) Or _
                      CheckUP550(_OldData.lSystem) Or _
                      CheckUP550_Enhance(_OldData.lSystem)) Then
                    ReadRegister = ReadRegTemperatureUnit
                    Return Check_Unit(_OldData, ReadRegister)
                End If
        End Select
        Return String.Empty

    End Function

    ''' <summary>
    ''' Only the stored values 1 and 5 pass through; any other value becomes "0".
    ''' </summary>
    Private Function Check_Unit(ByVal _OldData As MDIParent.OldData, ByVal Register As Integer) As String
        If (_OldData.lData(Register) = 1 Or _
            _OldData.lData(Register) = 5) Then
            Return CStr(_OldData.lData(Register))
        End If
        Return CStr(0)
    End Function

#Region "I-relay"
    ''' <summary>
    ''' Converts an old I-relay reference into a relay number for the new parameter set and records
    ''' failures in convErrorList. Which path applies depends on the referenced register value and,
    ''' for a few values, on lData(1279).
    ''' </summary>
    Private Function Change_IRelay(ByVal ParaInfo As IL5A_PAR.ParameterInfomation, ByVal _OldData As MDIParent.OldData, ByVal CheckNum As Integer, _
                                    ByVal SystemData As IL5A_Host.L5A_DataSystem, _
                                    ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim RetStr As String = String.Empty, greenReg As Integer



        If (CheckNum >= 701) And (CheckNum <= 723) Then
            Dim iPNo As Integer
            Dim ilist As List(Of IRelay_CheckNum)
            Dim ParaTable(0) As IL5A_Host.TS_PARAMETER_TABLE


            ilist = Module_IRelay_CheckNum.IRelay_List

            ' Every CheckNum from 701 to 723 that reaches here must have an entry in IRelay_List,
            ' because the index is used without checking it.
            iPNo = ilist.FindIndex(Function(od As IRelay_CheckNum) _
                                    od._CheckNum.Equals(CheckNum))

            ' _GreenRegister is 1-based, hence the - 1.
            greenReg = _OldData.lData(ilist(iPNo)._GreenRegister - 1)

            Dim keyName As String = ilist(iPNo)._UTAPara
            ParaTable(0).Initialize()
            ParaTable(0).KeyName = keyName
            ' The table entry looked up here is only used to supply the KeyName for error records.
            Host.Set_TS_PARAMETER_TABLEs(ParaTable, SystemData.PARA_VER, True)
            ' A value of 0 converts to "0". Values of 3300 or less fall through to the special
            ' mapping below. Values 5001 to 7048 are resolved by ReferIRelay, and any other value
            ' returns empty without an error record.
            If greenReg = 0 Then
                RetStr = CStr(0)
                Return RetStr
            ElseIf greenReg <= 3300 Then
                'convType:3は有効ビットからIRelayを探すだけ

            Else
                If greenReg >= 5001 And greenReg <= 7048 Then
                    RetStr = ReferIRelay(greenReg, convErrorList, SystemData)
                    ' An empty result from ReferIRelay is recorded as NoValue, and the empty
                    ' string is still returned.
                    If RetStr.Equals(String.Empty) Then
                        convErrorList.Add(New ConvErrorInfo(ParaTable(0).KeyName, _
                                                            greenReg.ToString, _
                                                            ParaInfo.ParaData, _
                                                            ConvErrorType.NoValue))
                    End If
                    Return RetStr
                Else
                    Return String.Empty
                End If
            End If

            ' The special mapping depends on lData(1279). For example, CheckNum 703 with register
            ' value 1609 and lData(1279) = 3 returns the relay number for the CAS2 AMS bit.
            If (CheckNum >= 701 And CheckNum <= 707) Then
                If greenReg = 1609 Then
                    Dim block_list As Integer = _OldData.lData(1279)
                    Select Case block_list
                        Case 1, 4, 6, 7, 8
                            Return GetIRelayNoByKeyName("PNO_FAIL_ALARM_BIT", SystemData).ToString
                        Case 3
                            Return GetIRelayNoByKeyName("PNO_CAS2_AMS_ON_BIT", SystemData).ToString
                    End Select
                End If

                If greenReg = 1611 Then
                    Dim block_list As Integer = _OldData.lData(1279)
                    If block_list = 2 Or block_list = 3 Or block_list = 5 Then
                        Return GetIRelayNoByKeyName("PNO_FAIL_ALARM_BIT", SystemData).ToString
                    End If
                End If

            ElseIf (CheckNum = 712) Then


                If greenReg = 1411 Then
                    Dim block_list As Integer = _OldData.lData(1279)
                    If block_list = 3 Or block_list = 4 Then
                        Return GetIRelayNoByKeyName("PNO_X002_BIT_E0", SystemData).ToString

                    End If
                End If
            End If

            ' Any value of 3300 or less not handled above is recorded as LimitOver, and the result
            ' is an empty string.
            convErrorList.Add(New ConvErrorInfo(ParaTable(0).KeyName, _
                                               greenReg.ToString, _
                                                ParaInfo.ParaData, _
                                               ConvErrorType.LimitOver))
            Return String.Empty
        End If

        ' A CheckNum outside 701 to 723 returns an empty string without an error record.
        Return String.Empty

    End Function

#End Region
#End Region

End Module
