' Holds a three-sheet ladder program together with the host parameters that go with it, and
' defines the command, sheet and option types used to describe ladder cells. L5A_DataLadder owns
' three LadderClass sheets, each a 200×11 grid of CellInfomation, plus 30 constant registers, four
' burnout flags, a program name and a step limit. Initialize fills these from host parameters in a
' fixed order and then tries to load a default ladder file into a clone. Load and Save move the
' same data through XmlSerializer. Each sheet's grid is flattened into SaveCellInfo before
' serializing and rebuilt from it after deserializing, because the grid itself is excluded from
' XML.
Imports System.Xml.Serialization

Public Interface IL5A_LAD
    Inherits IXmlSerializable

    ReadOnly Property PluginInfo() As PluginInformation

    ''' <summary>
    ''' ＜ラダー＞定数パラメータ取得処理
    ''' </summary>
    ''' <returns>プログラムを下記定数クラスにてまとめる（ラダー全般の情報を保持）</returns>
    ''' <remarks></remarks>
    Class L5A_DataLadder
        Implements ICloneable

#Region "定数"
        ''' <summary>
        ''' Number of sheets. The constructor creates one LadderClass per index and casts the index
        ''' to SheetType, so index 0 is inputSheet, 1 is outputSheet and 2 is userstartSheet.
        ''' </summary>
        Public Const LADDER_OPERATION_COUNT As Integer = 3 '演算子のカウント
        ''' <summary>
        ''' Rows per sheet. With 11 columns this gives 2200 cells per sheet, and Load passes this
        ''' value to SaveDataToCellInfo.
        ''' </summary>
        Public Const LADDER_ROW_COUNT As Integer = 200 '1回路の行数
        Public Const LADDER_COL_COUNT As Integer = 11 '1行の列数
        ''' <summary>
        ''' Count of constant registers. It must match the 30 names in GetParaNameList_ConstData and
        ''' GetParaNameList_ConstDecimal, because the loops index those lists from 0 to this count
        ''' minus one.
        ''' </summary>
        Public Const LADDER_CONST_COUNT As Integer = 30 '定数の数
        ''' <summary>
        ''' Count of burnout entries. It must match the four names in GetBurnOutInfo, whose order
        ''' fixes each entry's index in BurnOutData.
        ''' </summary>
        Public Const LADDER_BURNOUT_COUNT As Integer = 4 '断線検出情報の数
        ''' <summary>
        ''' Subfolder under the host's common application data folder where GetDeffaltLadderData
        ''' looks for default ladder files.
        ''' </summary>
        Public Const FOLDER_DEFAULTLADDER As String = "Ladder" 'デフォルトラダーパス

        Public Enum CompareType
            Ladder_File
            LadderConst_File
            Ladder_Communication
            LadderConst_Communication
        End Enum
#End Region

#Region "定数レジスタ構造体"
        ''' <summary>
        ''' One constant register. ParamNo and ParamDNo are set by InitializeConstRegistInfo, and
        ''' Data and DecimalPlace by SetConstRegistData or Load. Upper and Lower are never written
        ''' to XML and are not copied by Load, so after a Load they keep whatever the host supplied
        ''' earlier.
        ''' </summary>
        Structure ConstRegisterInfo
            Public ParamNo As Integer   '定数番号
            Public ParamDNo As Integer  '定数付属の小数位置パラメータの番号
            Public Sign As String       '演算子記号
            Public Data As Double       '数値
            Public DecimalPlace As Integer '小数位置

            <System.Xml.Serialization.XmlIgnore()> _
            Public Upper As Double '入力可能上限値
            <System.Xml.Serialization.XmlIgnore()> _
            Public Lower As Double '入力可能下限値
        End Structure
#End Region

#Region "メンバー変数"
        ''' <summary>
        ''' One sheet per SheetType value; the index in this array is the sheet's SheetType.
        ''' </summary>
        Public LadderCampasData() As LadderClass
        ''' <summary>
        ''' Clone passes on the same array reference rather than a copy, while Load stores a cloned
        ''' array. It stays unchanged when a loaded file has no compile data.
        ''' </summary>
        Public CompileData() As Byte
        Public ProgramName As String
        ''' <summary>
        ''' Set to 0 whenever the host lookup in GetMaxStepCount fails.
        ''' </summary>
        Public MaxStepCnt As Integer
        Public ConstRegister() As ConstRegisterInfo
        Public BurnOutData() As Integer
        Private _modified As Boolean
        ''' <summary>
        ''' Excluded from XML. It is cleared by the constructor, by Initialize and at the end of a
        ''' successful Load.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Property Modified() As Boolean
            get
                return _modified
            end get
            set(Value As Boolean)
                _modified = Value
            end set
        End Property
#End Region

#Region "定数データ生成"
        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor, and Load deserializes into an
        ''' instance built by it. ConstRegister starts as 30 default structures (numbers 0, Sign
        ''' Nothing), and the three sheets start as empty 200×11 grids.
        ''' </summary>
        Public Sub New()
            CompileData = Nothing
            ProgramName = String.Empty
            MaxStepCnt = 0
            ReDim ConstRegister(LADDER_CONST_COUNT - 1)
            ReDim BurnOutData(LADDER_BURNOUT_COUNT - 1)
            _modified = False
            ReDim LadderCampasData(LADDER_OPERATION_COUNT - 1)
            For i As Integer = 0 To LADDER_OPERATION_COUNT - 1
                LadderCampasData(i) = New LadderClass
                LadderCampasData(i).PartsType = CType(i, SheetType)
            Next i
        End Sub

        ''' <summary>
        ''' The order matters. InitializeConstRegistInfo must run before SetConstRegistData, because
        ''' the latter reads values through the ParamNo and ParamDNo it fills. GetDeffaltLadderData
        ''' clones the already updated instance. Only the default-ladder lookup receives dllType;
        ''' the constant lookups use DLLType.None. An exception from the constant steps reaches the
        ''' caller with the earlier fields already overwritten.
        ''' </summary>
        Public Sub Initialize(host As IL5A_Host, dllType As IL5A_Host.DLLType _
            , paraVer As String)
            _modified = False
            ProgramName = GetProgramName(host, paraVer)
            MaxStepCnt = GetMaxStepCount(host, paraVer)
            BurnOutData = GetBurnOutInfo(host, paraVer)
            InitializeConstRegistInfo(host, paraVer)
            SetConstRegistData(ConstRegister, host, paraVer)
            LadderCampasData = GetDeffaltLadderData(host, dllType, paraVer)
        End Sub

        ''' <summary>
        ''' Produces a copy whose sheets, constant registers and burnout flags are independent of
        ''' this instance. ConstRegister.Clone copies the structures themselves, since they are
        ''' value types.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim moData As New L5A_DataLadder

            ' Replaces the three sheets the constructor created, so the clone has as many sheets
            ' as the source.
            ReDim moData.LadderCampasData(LadderCampasData.Length - 1)
            For i As Integer = 0 To LadderCampasData.Length - 1
                moData.LadderCampasData(i) = DirectCast(LadderCampasData(i).Clone() _
                    , LadderClass)
            Next

            ' Only the reference is assigned, so the clone and the source share one compile data
            ' array.
            moData.CompileData = CompileData          '---ラダーコンパイルデータ

            moData.ProgramName = ProgramName
            moData.MaxStepCnt = MaxStepCnt
            moData.ConstRegister = DirectCast(ConstRegister.Clone _
                , ConstRegisterInfo())
            moData.BurnOutData = DirectCast(BurnOutData.Clone() _
                , Integer())
            moData.Modified = Modified

            Return moData
        End Function

        ''' <summary>
        ''' Returns False if the file does not exist or if anything throws. The file is deserialized
        ''' into a separate instance, and its values are copied into this one field by field, so
        ''' members not copied here keep their current values.
        ''' </summary>
        Function Load(ByVal Path As String) As Boolean
            Dim types As Type()
            Dim file As System.IO.FileStream = Nothing

            If IO.File.Exists(path) = False Then
                Return False
            End If
            Try
                Dim reader As System.Xml.Serialization.XmlSerializer
                ' SaveCellInfo is an untyped ArrayList, so XmlSerializer has to be told the
                ' element type CellInfomation to read its items back.
                types = New Type() {GetType(CellInfomation)}

                reader = New System.Xml.Serialization.XmlSerializer( _
                    GetType(L5A_DataLadder), types)
                'ファイルを開く
                file = New System.IO.FileStream(Path, System.IO.FileMode.Open, _
                        System.IO.FileAccess.Read)

                Dim moData As L5A_DataLadder
                'XMLを逆シリアル化し、オブジェクトを得る
                moData = DirectCast(reader.Deserialize(file), L5A_DataLadder)
                If moData.LadderCampasData IsNot Nothing Then
                    ' The loop bound comes from this instance's sheet count. A file with fewer
                    ' sheets causes an index exception, which makes Load return False.
                    For i As Integer = 0 To LadderCampasData.GetUpperBound(0)
                        ' ArrayList.Clone copies only the list, but SaveDataToCellInfo then clones
                        ' every cell into the grid. The rebuilt grid therefore shares no cells
                        ' with the deserialized object.
                        LadderCampasData(i).SaveCellInfo = DirectCast(moData.LadderCampasData(i).SaveCellInfo.Clone() _
                         , ArrayList)
                        LadderCampasData(i).SaveDataToCellInfo(LADDER_ROW_COUNT, LADDER_COL_COUNT)
                        LadderCampasData(i).PartsType = moData.LadderCampasData(i).PartsType      '---演算子タイプ
                        LadderCampasData(i).RowComment = DirectCast(moData.LadderCampasData(i).RowComment.Clone() , String())        '---ラダー縦位置コメント
                        LadderCampasData(i).StepNum = moData.LadderCampasData(i).StepNum
                    Next i
                End If

                If moData.CompileData IsNot Nothing Then
                    CompileData = DirectCast(moData.CompileData.Clone, Byte())          '---ラダーコンパイルデータ
                End If

                ' Reset first so that a file without a program name leaves an empty string rather
                ' than Nothing.
                ProgramName = String.Empty
                If moData.ProgramName IsNot Nothing Then
                    ProgramName = moData.ProgramName
                End If

                MaxStepCnt = moData.MaxStepCnt
                '---定数登録情報取得処理
                If moData.ConstRegister IsNot Nothing Then
                    For i As Integer = 0 To ConstRegister.GetUpperBound(0)
                        ConstRegister(i).Data = moData.ConstRegister(i).Data
                        ConstRegister(i).DecimalPlace = moData.ConstRegister(i).DecimalPlace
                    Next
                End If
                If moData.BurnOutData IsNot Nothing Then
                    BurnOutData = DirectCast(moData.BurnOutData.Clone, Integer())
                End If
                ' Reached only when every copy succeeded. Any fields copied before an exception
                ' stay changed even though Load returns False.
                _modified = False
            Catch ex As Exception
                Return False
            Finally
                ' The stream is closed whether deserialization succeeded or not.
                If IsNothing(file) = False Then
                    file.Close()
                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' An existing file is deleted before the Try block, so an error during deletion reaches
        ''' the caller, while a failure while writing returns False after the old file is already
        ''' gone.
        ''' </summary>
        Function Save(ByVal Path As String) As Boolean

            'ファイル存在確認
            If IO.File.Exists(path) Then
                ' ファイルを削除
                My.Computer.FileSystem.DeleteFile(path)

            End If

            Dim types() As Type
            Dim writer As System.Xml.Serialization.XmlSerializer
            'XmlSerializerオブジェクトを作成
            Dim sw As System.IO.StreamWriter = Nothing

            Try
                '読み込むオブジェクトの型を取得
                types = New Type() {GetType(CellInfomation)}

                ' Each grid has to be flattened into SaveCellInfo before serializing, because
                ' CellInfo is excluded from XML and only SaveCellInfo reaches the file.
                For i As Integer = 0 To LadderCampasData.GetUpperBound(0)
                    LadderCampasData(i).CellInfoToSaveData()
                Next

                ' CellInfomation is registered for the same ArrayList reason as in Load, so both
                ' sides agree on the element type.
                writer = New System.Xml.Serialization.XmlSerializer(GetType(L5A_DataLadder), types)
                'ファイルを開く
                sw = New System.IO.StreamWriter(Path)
                'シリアル化し、XMLファイルに保存する
                writer.Serialize(sw, Me)
            Catch ex As Exception
                Return False
            Finally
                If Not IsNothing(sw) Then
                    sw.Close()
                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' 定数登録情報取得処理
        ''' </summary>
        ''' <param name="host">パラメータ操作インターフェイス</param>
        ''' <param name="paraVer">操作対象パラメータバージョン</param>
        ''' <param name="isNewData">新規データ作成フラグ（True:新規）</param>
        ''' <returns>True:成功 / False:失敗</returns>
        ''' <remarks></remarks>
        Public Function InitializeConstRegistInfo(ByVal host As IL5A_Host _
            , Optional paraVer As String = "" _
            , Optional isNewData As Boolean = True _
            , Optional dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean

            ' Resolves the parameter numbers of all 30 constants and their decimal-place
            ' parameters, then reads each constant's sign and input limits. Any failed lookup
            ' throws "No Data Found", so the method either returns True or throws. Of the details
            ' returned by the host, only Sign, uplimit and lowlimit are kept. Data and
            ' DecimalPlace are left at 0, so SetConstRegistData has to follow this call.
            Dim ParamNo As Integer
            Dim Sign As String
            Dim paramName As String
            Dim uplimit As Double
            Dim lowlimit As Double
            Dim DecimalPoint As Integer
            Dim Updown As Integer
            Dim Precision As Integer
            Dim DigitVisible As Integer
            Dim extraInfo1 As Integer
            Dim extraInfo2 As Integer
            Dim extraInfo3 As Integer
            Dim extraInfo4 As Integer
            Dim extraInfo5 As Integer
            Dim Unit As String
            Dim ErrorStr As String = "No Data Found"

            '定数＆定数付属のパラメータ番号を取得する
            Dim kList As New List(Of Integer)
            Dim kdList As New List(Of Integer)

            Dim kParamNameList = GetParaNameList_ConstData()
            Dim kdParamNameList = GetParaNameList_ConstDecimal()

            ' First pass: looks up the parameter numbers by name. kList(k) and kdList(k) pair with
            ' the names at index k, for example "PNO_K01" and "PNO_K01D" at k = 0.
            For k As Integer = 0 To LADDER_CONST_COUNT - 1
                '定数Kパラメータ番号の取得
                If host.PAR_GetParameterNoByName(kParamNameList(k), ParamNo, paraVer, dllType) = False Then
                    Throw New Exception(ErrorStr)
                End If
                kList.Add(ParamNo)
                '定数Kパラメータ情報（小数位置）
                ParamNo = 0
                If host.PAR_GetParameterNoByName(kdParamNameList(k), ParamNo, paraVer, dllType) = False Then
                    Throw New Exception(ErrorStr)
                End If
                kdList.Add(ParamNo)
            Next

            ' Second pass: builds a fresh register for each constant, using the numbers collected
            ' above.
            For k As Integer = 0 To LADDER_CONST_COUNT - 1
                Dim tmpConstRegistInfo As ConstRegisterInfo
                Dim enumText As String = String.Empty
                paramName = String.Empty
                Unit = String.Empty
                Dim IOName As String = String.Empty
                Dim PLCName As String = String.Empty
                Sign = String.Empty
                ' Starting from a new structure means that, when isNewData is True, any previous
                ' Data and DecimalPlace are dropped to 0 for this entry.
                tmpConstRegistInfo = New ConstRegisterInfo

                tmpConstRegistInfo.ParamNo = kList(k)
                '---定数レジスタ情報（演算子、数値、単位を取得
                If host.PAR_GetParameterDetails(tmpConstRegistInfo.ParamNo, Sign, paramName, Unit, IOName, PLCName, enumText _
                                         , uplimit, lowlimit _
                                         , DecimalPoint, Updown, Precision, DigitVisible _
                                         , extraInfo1, extraInfo2, extraInfo3, extraInfo4, extraInfo5 _
                                         , paraVer, dllType) = False Then
                    Throw New Exception(ErrorStr)
                End If
                tmpConstRegistInfo.Sign = Sign  '--- 演算子記号.
                tmpConstRegistInfo.Upper = uplimit
                tmpConstRegistInfo.Lower = lowlimit
                tmpConstRegistInfo.ParamDNo = kdList(k)

                ' When isNewData is True (the default, and the case Initialize uses), every entry
                ' is overwritten; otherwise an entry is assigned only when IsNothing reports it
                ' empty.
                If isNewData Then
                    ConstRegister(k) = tmpConstRegistInfo
                Else
                    If IsNothing(ConstRegister(k)) Then
                        ConstRegister(k) = tmpConstRegistInfo
                    End If
                End If
            Next k

            Return True
        End Function

        ''' <summary>
        ''' 定数登録情報取得処理
        ''' </summary>
        ''' <param name="ConstRegisterInfo">取得結果出力バッファ</param>
        ''' <param name="host">パラメータ操作インターフェイス</param>
        ''' <param name="paraVer">操作対象パラメータバージョン</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function SetConstRegistData( _
                ByRef ConstRegisterInfo() As ConstRegisterInfo, _
                ByVal host As IL5A_Host, _
                ByVal paraVer As String) As Boolean

            ' Reads the current value of each constant through the ParamNo and ParamDNo filled by
            ' InitializeConstRegistInfo, writing into the array passed by reference. A failed
            ' read, or a value that does not parse as Double, throws. A decimal place that does
            ' not parse just becomes 0. For example, "12.5" with "abc" gives Data 12.5 and
            ' DecimalPlace 0. Double.TryParse follows the current culture.
            Dim ErrorStr As String = "No Data Found"
            Dim data As String
            For k As Integer = 0 To LADDER_CONST_COUNT - 1
                data = String.Empty
                If host.PAR_GetParameter(ConstRegisterInfo(k).ParamNo, data, paraVer, IL5A_Host.DLLType.None) = False Then
                    Throw New Exception(ErrorStr)
                End If
                If Double.TryParse(data, ConstRegisterInfo(k).Data) = False Then
                    Throw New Exception(ErrorStr)
                End If
                If host.PAR_GetParameter(ConstRegisterInfo(k).ParamDNo, data, paraVer, IL5A_Host.DLLType.None) = False Then
                    Throw New Exception(ErrorStr)
                End If
                ' No check here: Integer.TryParse stores 0 on failure, and the loop goes on.
                Integer.TryParse(data, ConstRegisterInfo(k).DecimalPlace)
            Next

            Return True
        End Function

        ''' <summary>
        ''' Kパラメータのパラメータネームリストの取得
        ''' </summary>
        ''' <returns>String型のリスト</returns>
        ''' <remarks>
        ''' </remarks>
        Shared Function GetParaNameList_ConstData() As List(Of String)
            ' Entry k supplies the value parameter for ConstRegister(k). Visual Basic requires
            ' exactly 30 initializers for the declared bound of 29, so this list and
            ' LADDER_CONST_COUNT must change together.
            Dim rtnList As List(Of String)
            Dim paraNames() As String = New String(LADDER_CONST_COUNT - 1) {"PNO_K01", "PNO_K02", "PNO_K03", "PNO_K04", _
                            "PNO_K05", "PNO_K06", "PNO_K07", "PNO_K08", _
                            "PNO_K09", "PNO_K10", "PNO_K11", "PNO_K12", _
                            "PNO_K13", "PNO_K14", "PNO_K15", "PNO_K16", _
                            "PNO_K17", "PNO_K18", "PNO_K19", "PNO_K20", _
                            "PNO_K21", "PNO_K22", "PNO_K23", "PNO_K24", _
                            "PNO_K25", "PNO_K26", "PNO_K27", "PNO_K28", _
                            "PNO_K29", "PNO_K30"}

            rtnList = New List(Of String)
            rtnList.AddRange(paraNames)
            Return rtnList

        End Function
        ''' <summary>
        ''' Kパラメータ（小数位置）のパラメータネームリストの取得
        ''' </summary>
        ''' <returns>String型のリスト</returns>
        ''' <remarks>
        ''' </remarks>
        Shared Function GetParaNameList_ConstDecimal() As List(Of String)
            ' Pairs by index with GetParaNameList_ConstData: entry k names the decimal-place
            ' parameter stored as ConstRegister(k).ParamDNo.
            Dim rtnList As List(Of String)
            Dim paraNames() As String = New String(LADDER_CONST_COUNT - 1) {"PNO_K01D", "PNO_K02D", "PNO_K03D", "PNO_K04D", _
                            "PNO_K05D", "PNO_K06D", "PNO_K07D", "PNO_K08D", _
                            "PNO_K09D", "PNO_K10D", "PNO_K11D", "PNO_K12D", _
                            "PNO_K13D", "PNO_K14D", "PNO_K15D", "PNO_K16D", _
                            "PNO_K17D", "PNO_K18D", "PNO_K19D", "PNO_K20D", _
                            "PNO_K21D", "PNO_K22D", "PNO_K23D", "PNO_K24D", _
                            "PNO_K25D", "PNO_K26D", "PNO_K27D", "PNO_K28D", _
                            "PNO_K29D", "PNO_K30D"}

            rtnList = New List(Of String)
            rtnList.AddRange(paraNames)
            Return rtnList

        End Function

        Private Function GetProgramName(host As IL5A_Host, paraVer As String) As String

            ' Never throws on a lookup problem. A missing name, a negative parameter number or a
            ' failed read all give an empty string.
            Dim programName As String = String.Empty
            Dim PNO_Id As Integer = 0
            If host.PAR_GetParameterNoByName("PNO_LADDER_NAME", PNO_Id _
                    , paraVer, IL5A_Host.DLLType.None) = False Then
                Return String.Empty
            End If
            If PNO_Id < 0 Then
                Return String.Empty
            End If
            If host.PAR_GetParameter(PNO_Id, programName, paraVer, IL5A_Host.DLLType.None) = False Then
                Return String.Empty
            End If
            Return programName
        End Function

        Public Shared Function GetMaxStepCount(host As IL5A_Host, paraVer As String) As Integer
            ' Shared, so it can be called without an instance. It returns 0 for a missing name, a
            ' negative parameter number, a failed read or a non-integer value; a value of "2000"
            ' gives 2000.
            Dim maxStepCnt As Integer = 0
            Dim PNO_Id As Integer = 0
            If host.PAR_GetParameterNoByName("PNO_LADDER_MAX_STEP", PNO_Id _
                    , paraVer, IL5A_Host.DLLType.None) = False Then
                Return 0
            End If
            If PNO_Id < 0 Then
                Return 0
            End If

            Dim data As String = String.Empty
            If host.PAR_GetParameter(PNO_Id, data, paraVer, IL5A_Host.DLLType.None) = False Then
                Return 0
            End If
            If Integer.TryParse(data, maxStepCnt) = False Then
                Return 0
            End If
            Return maxStepCnt
        End Function

        ''' <summary>
        ''' Each of the four flags is handled on its own. A failure in any step sets just that entry
        ''' to 0 and moves on to the next name, so the result always has four entries.
        ''' </summary>
        Private Function GetBurnOutInfo(host As IL5A_Host, paraVer As String) As Integer()
            '断線検出情報フラグのパラメータNo取得
            Dim pnoList() As String = New String(LADDER_BURNOUT_COUNT - 1) _
                {"PNO_PV_BOSEL_STS_L1", "PNO_RSP_BOSEL_STS_L1" _
                    , "PNO_PV_BOSEL_STS_L2", "PNO_RSP_BOSEL_STS_L2"}

            Dim burnoutList(LADDER_BURNOUT_COUNT - 1) As Integer
            For t As Integer = 0 To pnoList.Length - 1
                Dim pno As Integer = 0
                If host.PAR_GetParameterNoByName(pnoList(t), pno _
                        , paraVer, IL5A_Host.DLLType.None) = False Then
                    burnoutList(t) = 0
                    Continue For
                End If
                If pno < 0 Then
                    burnoutList(t) = 0
                    Continue For
                End If

                Dim paraData As String = String.Empty
                If host.PAR_GetParameter(pno, paraData, paraVer, IL5A_Host.DLLType.None) = False Then
                    burnoutList(t) = 0
                    Continue For
                End If
                ' Integer.TryParse already stores 0 on failure; the explicit assignment makes that
                ' result visible.
                If Integer.TryParse(paraData, burnoutList(t)) = False Then
                    burnoutList(t) = 0
                End If
            Next
            Return burnoutList
        End Function

        Private Function GetDeffaltLadderData(host As IL5A_Host, dllType As IL5A_Host.DLLType, paraVer As String) As LadderClass()
            ' The default file is loaded into a clone so that Load's side effects on the program
            ' name, constants and other fields never reach this instance. Only the clone's sheets
            ' are returned, and on every early exit they are copies of the current sheets.
            Dim clonedLadderConst As L5A_DataLadder = DirectCast(Me.Clone, L5A_DataLadder)

            Dim sysModel As String
            Dim pno As Integer = 0
            Dim ctlmdValue As String = String.Empty

            pno = 0
            sysModel = String.Empty
            ' System model and control mode are read using the caller's dllType. A failure here
            ' returns silently, without a message box.
            If host.PAR_GetParameterNoByName("PNO_SYS_MODEL", pno _
                    , paraVer, dllType) = False Then
                Return clonedLadderConst.LadderCampasData
            End If
            If host.PAR_GetParameter(pno, sysModel, paraVer, dllType) = False Then
                Return clonedLadderConst.LadderCampasData
            End If


            ctlmdValue = String.Empty
            If host.PAR_GetParameterNoByName("PNO_CTLMD", pno, paraVer, dllType) = False Then
                Return clonedLadderConst.LadderCampasData
            End If
            If host.PAR_GetParameter(pno, ctlmdValue, paraVer, dllType) = False Then
                Return clonedLadderConst.LadderCampasData
            End If

            Dim ctlmdValueInt As Integer = 0
            ' Integer.TryParse leaves 0 for text that is not a number. So both "0" and "abc" give
            ' 0, which returns without loading a default ladder and without showing a message.
            Integer.TryParse(ctlmdValue, ctlmdValueInt)
            If ctlmdValueInt = 0 Then
                Return clonedLadderConst.LadderCampasData
            End If

            ' The message box is shown only when control mode is nonzero but no file name can be
            ' built, or when loading that file fails.
            Dim defaultFileName As String = Me.GetDeffaultLadderFileName(host, sysModel, ctlmdValue, dllType, paraVer)
            If String.IsNullOrEmpty(defaultFileName) Then
                'デフォルトのラダーが読み込めなかった場合
                MsgBox(My.Resources.MSG_I_ErrorReadDeffaultLadder _
                       , MsgBoxStyle.Information, My.Resources.MSGBOX_TITLE_I)
                Return clonedLadderConst.LadderCampasData
            End If

            ' The file is looked up at CommonAppDataFolder\Ladder\<defaultFileName>.
            Dim fInfo As New IL5A_Host.FolderInfo
            If clonedLadderConst.Load(IO.Path.Combine( _
                    IO.Path.Combine(fInfo.CommonAppDataFolder, FOLDER_DEFAULTLADDER) _
                    , defaultFileName)) = False Then
                'デフォルトのラダーが読み込めなかった場合
                MsgBox(My.Resources.MSG_I_ErrorReadDeffaultLadder _
                       , MsgBoxStyle.Information, My.Resources.MSGBOX_TITLE_I)
                Return clonedLadderConst.LadderCampasData
            End If

            '---RowComment情報を設定するための処理
            SetDefaultComment(clonedLadderConst.LadderCampasData)

            ' Only a default ladder that loaded successfully reaches this point, after
            ' SetDefaultComment has replaced its non-empty row comments with resource text.
            Return clonedLadderConst.LadderCampasData
        End Function

        Public Function GetFileName() As String
            ' Uses the runtime type's simple name, which gives "L5A_DataLadder.xml" for this
            ' class.
            Return Me.GetType.Name & ".xml"
        End Function

        ''' <summary>
        ''' デフォルトラダーのファイル名を取得する関数
        ''' </summary>
        ''' <param name="host">パラメータ操作インターフェイス</param>
        ''' <param name="paraVer">操作対象パラメータバージョン</param>
        ''' <returns>デフォルトラダーファイル名(取得不能な場合は空文字列)</returns>
        ''' <remarks></remarks>
        Private Function GetDeffaultLadderFileName(ByVal host As IL5A_Host, _
                                                   ByVal sysModel As String, _
                                                   ByVal CTLMDValue As String, _
                                                   ByVal dllType As IL5A_Host.DLLType, _
                                                   ByVal paraVer As String) As String

            ' Returns Nothing rather than an empty string on every failure, which the caller
            ' catches with IsNullOrEmpty. sysModel must parse as an integer, but its value plays
            ' no part in the name. The control-mode number is turned into its selection name by
            ' the host, here always with DLLType.None, and dllType only chooses the footer.
            Dim CTLMD As String = String.Empty
            Dim sysModelInt As Integer = 0
            Dim pno As Integer = 0
            Dim ctlmdValueInt As Integer = 0
            Dim name As String = String.Empty

            If String.IsNullOrEmpty(sysModel) Then
                Return Nothing
            End If
            If Integer.TryParse(sysModel, sysModelInt) = False Then
                Return Nothing
            End If

            If String.IsNullOrEmpty(CTLMDValue) Then
                Return Nothing
            End If
            If Integer.TryParse(CTLMDValue, ctlmdValueInt) = False Then
                Return Nothing
            End If

            pno = 0
            If host.PAR_GetParameterNoByName("PNO_CTLMD", pno, paraVer, IL5A_Host.DLLType.None) = False Then
                Return Nothing
            End If

            If host.PAR_GetSelectionName(pno, ctlmdValueInt, CTLMD, Nothing, paraVer, False) = False Then
                Return Nothing
            End If
            If String.IsNullOrEmpty(CTLMD) Then
                Return Nothing
            End If

            ' The name is built from a template. A selection name "X" with a footer "_Y" gives
            ' "Ladder_X_Y.xml".
            name = Replace("Ladder_@CTLMD@@DllTypeName@.xml", "@CTLMD@", CTLMD)
            name = Replace(name, "@DllTypeName@", IL5A_Host.ModelDLLReference.GetLadderFileFooter(dllType))

            Return name
        End Function

        Private Sub SetDefaultComment(ByRef LadderCampasData() As LadderClass)
            ' The replacement texts per sheet: one for the input sheet, two (output, then DO) for
            ' the output sheet, and one for the user start sheet.
            Dim inputComment() As String = New String() {My.Resources.Ladder_Comment_InputData}
            Dim outputComment() As String = New String() {My.Resources.Ladder_Comment_OutputData _
                                                          , My.Resources.Ladder_Comment_DOData}
            Dim userComment() As String = New String() {My.Resources.Ladder_Comment_UserData}

            ' Any exception while replacing comments is discarded, so a failure leaves the sheets
            ' partly updated without a message.
            Try
                '---入力sheet
                changeCommentData(LadderCampasData(SheetType.inputSheet).RowComment _
                                  , inputComment)
                '---出力 & DO sheet
                changeCommentData(LadderCampasData(SheetType.outputSheet).RowComment _
                                  , outputComment)
                '---ユーザースタートsheet
                changeCommentData(LadderCampasData(SheetType.userstartSheet).RowComment _
                                  , userComment)
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' Walks the rows from top to bottom and replaces each non-empty comment with the next
        ''' replacement text, stopping once the texts run out. Empty rows are skipped and do not use
        ''' up a text. For example, {"", "a", "", "b", "c"} with {X, Y} becomes {"", "X", "", "Y",
        ''' "c"}.
        ''' </summary>
        Private Sub changeCommentData(ByRef commentData() As String, chgData() As String)
            Dim chgDataIndex As Integer = 0
            If IsNothing(commentData) Then
                Exit Sub
            End If

            '---設定済みのコメントデータを置き換える
            For i As Integer = 0 To UBound(commentData)
                If String.IsNullOrEmpty(commentData(i)) = False Then
                    commentData(i) = chgData(chgDataIndex)
                    chgDataIndex = chgDataIndex + 1
                    If chgDataIndex > UBound(chgData) Then
                        Exit Sub
                    End If
                End If
            Next i
        End Sub

#End Region
    End Class

    Enum PostObject
        None    '何もなし
        Left    'Lo2左処理
        Right 'Lo2右処理
    End Enum

    Enum PrintLadderUnit
        RowUnit = 0
        CircuitUnit = 1
    End Enum

    ''' <summary>
    ''' 入力レジスタ区分列挙体
    ''' </summary>
    ''' <remarks></remarks>
    Enum InputRegisterType As Integer
        NoRegister = 0          '転送コマンドの時は設定しない
        BitInput = 1            'セルタイプがBitInputの時
        BitOutput = 2           'セルタイプがBitOutputかOutの時
        AppInput = 3            'セルタイプがApp_COM_Inputの時
        AppOutPut = 4           'セルタイプがApp_COM_OutputかOutの時
        TimeClock = 5 '（Tタイマクロックの選択）
        TIMBit = 6 '（TIMタイマビットの選択）
        CNTBit = 7 '（CNTカウンタビットの選択）
    End Enum

#Region "プラグイン情報構造体"
    ''' <summary>
    ''' プラグイン情報
    ''' </summary>
    ''' <remarks></remarks>
    Structure PluginInformation
        Public Name As String
        Public Version As Version
        Public Description As String
    End Structure
#End Region
#Region "コマンドデータ格納用"
    ''' <summary>
    ''' コマンドメンバー
    ''' </summary>
    ''' <remarks></remarks>
    Structure TS_LADDER_COMMAND
        ''' <summary>
        ''' Turns a flat row of integers and strings into typed fields. CType to an enum does not
        ''' check the range, so an undefined number is kept as is. The three yes/no flags become
        ''' True only for exactly 1; 0, 2 or -1 all give False.
        ''' </summary>
        Public Sub New( _
                    x_CmdNo As Integer _
                    , x_CmdType As Integer _
                    , x_GroupName As String _
                    , x_GroupCmdName As String _
                    , x_CmdSign As String _
                    , x_CmdName As String _
                    , x_CmdDisplaySign As String _
                    , x_CmdImage As Integer _
                    , x_CmdPutType As Integer _
                    , x_UseCellNum As Integer _
                    , x_CmdStruct As String _
                    , x_RegTypeStruct As String _
                    , x_SpecialProcess As Integer _
                    , x_IsPublic As Integer _
                    , x_notDispCondition As Integer _
                    , x_StandUpChangeCmdNo As Integer _
                    , x_IsStandUpCmd As Integer _
                    , x_FloatChangeCmdNo As Integer _
                    , x_CanFloatChangeCmd As Integer _
                    , x_MonitorImg As Integer _
                      )
            CmdNo = x_CmdNo '1.コマンド番号
            CmdType = CType(x_CmdType, CommandType) '2.コマンドタイプ
            GroupName = x_GroupName '3.グループ名称(左ボタン表示名）
            GroupCmdName = x_GroupCmdName '4.グループ内コマンド名称
            CmdSign = x_CmdSign  '5.コマンド記号
            CmdName = x_CmdName '6.コマンド名称
            CmdDisplaySign = x_CmdDisplaySign '7.コマンド表示記号
            CmdImage = x_CmdImage '8.コマンドアイコン
            CmdPutType = CType(x_CmdPutType, InputOrOutPut) '9.コマンド使用状況
            UseCellNum = x_UseCellNum  '10.コマンド利用セル数
            CmdStruct = x_CmdStruct '11.コマンド構造定義
            RegTypeStruct = x_RegTypeStruct '12.レジスタタイプ構造定義
            SpecialProcess = CType(x_SpecialProcess, SpecialProcessNoBit) '13.コマンド特殊処理項目
            If x_IsPublic = 1 Then '14.コマンドマスク
                IsPublic = True
            Else
                IsPublic = False
            End If
            notDispCondition = CType(x_notDispCondition, notDisplayCondition) '15.非表示条件
            StandUpChangeCmdNo = x_StandUpChangeCmdNo  '16.立上り変換コマンド
            If x_IsStandUpCmd = 1 Then '17.立上り変換対象コマンド
                IsStandUpCmd = True
            Else
                IsStandUpCmd = False
            End If
            FloatChangeCmdNo = x_FloatChangeCmdNo '18.変更元コマンド番号(立ち上がり－立ち下がり変換用)
            If x_CanFloatChangeCmd = 1 Then '19.立ち下がり変化可否
                CanFloatChangeCmd = True
            Else
                CanFloatChangeCmd = False
            End If
            MonitorImg = CType(x_MonitorImg, MonitorImage) '20.モニター表示アイコン
        End Sub
        Public CmdNo As Integer '1.コマンド番号
        Public CmdType As CommandType '2.コマンドタイプ
        Public GroupName As String '3.グループ名称(左ボタン表示名）
        Public GroupCmdName As String '4.グループ内コマンド名称
        Public CmdSign As String '5.コマンド記号
        Public CmdName As String '6.コマンド名称
        Public CmdDisplaySign As String '7.コマンド表示記号
        Public CmdImage As Integer '8.コマンドアイコン
        Public CmdPutType As InputOrOutPut '9.コマンド使用状況
        Public UseCellNum As Integer '10.コマンド利用セル数
        Public CmdStruct As String '11.コマンド構造定義
        Public RegTypeStruct As String '12.レジスタタイプ構造定義		'=-1 入力レジスタバラメータ無し
        Public SpecialProcess As SpecialProcessNoBit '13.コマンド特殊処理項目
        Public IsPublic As Boolean '14.コマンドマスク
        ''' <summary>
        ''' Stored as an Integer even though the constructor converts through notDisplayCondition,
        ''' so the field holds that enum's numeric value.
        ''' </summary>
        Public notDispCondition As Integer '15.非表示条件
        Public StandUpChangeCmdNo As Integer '16.立上り変換コマンド
        Public IsStandUpCmd As Boolean '17.立上り変換対象コマンド
        Public FloatChangeCmdNo As Integer '18.変更元コマンド番号(立ち上がり－立ち下がり変換用)
        Public CanFloatChangeCmd As Boolean '19.立ち下がり変化可否
        Public MonitorImg As MonitorImage '20.モニター表示アイコン
    End Structure

    Enum CommandType As Integer
        none
        basic
        application
    End Enum

    ''' <summary>
    ''' Values count up from the explicit -1, so connectLine is 0, AppCmd 4, aContact 6, bContact 7
    ''' and OutCmd 8. These are the numbers an integer image field such as CmdImage would hold.
    ''' </summary>
    Enum CommandImage As Integer
        none = -1
        connectLine
        connectLineOR_UP
        connectLineOR_Down
        connectLineOR
        AppCmd
        AppCmd_Attach
        aContact 'A接点
        bContact 'B接点
        OutCmd
    End Enum

    Enum InputOrOutPut As Integer
        none
        input
        output
    End Enum
    ''' <summary>
    ''' シート種別
    ''' </summary>
    ''' <remarks></remarks>
    Enum SheetType As Integer
        ''' <summary>
        ''' These values are the indexes into L5A_DataLadder.LadderCampasData, and SetDefaultComment
        ''' selects sheets by them.
        ''' </summary>
        inputSheet = 0
        outputSheet
        userstartSheet
    End Enum

    ''' <summary>
    ''' Every value is a distinct power of two, so flags can be combined with Or and tested with
    ''' And. For example, NoEdit Or ChangeAContact is 17.
    ''' </summary>
    Enum SpecialProcessNoBit As Integer
        NoEdit = 1
        NoPostCommand = 2
        PostChange_RightCol = 4
        PostChange_LeftCol = 8

        ChangeAContact = 16 'A接点変換
        ChangeBContact = 32 'B接点変換

        AddUpLineInfo = 64          '断線検出情報付加

        AddORLineInfo = 128 '上下にORラインを発生
        AddTwoLineInfo = 256 '上下にORラインとBrラインを発生

        PostMiddleText = 1024 '中カッコ付加

        NoExistCommand = 2048 '存在しない命令

        DeleteORLineInfo = 4096 'ORラインを隠す
        ReverseMonitorImage = 16384 'モニター時にA接点とB接点は反対
        InsertEmptyRow = 32768 '縦に一行空行を追加（コマンド入力後と入力前）ユーザースタート＆ステップNo用
    End Enum

    Enum notDisplayCondition As Integer
        none = 0
        JapanOS = 1
    End Enum
#End Region

#Region "モニター表示アイコン"
    ''' <summary>
    ''' bContact is 1 and AppCommand 2 by implicit numbering, while OutCommand is set explicitly to
    ''' 4, so no member has the value 3.
    ''' </summary>
    Enum MonitorImage As Integer
        none = -2
        drawStrValue = -1
        aContact = 0
        bContact
        AppCommand
        OutCommand = 4
    End Enum

    Class LadderSettings
        ''' <summary>
        ''' Must be called before LadderOption is used, because that field is Nothing until this
        ''' runs. The background is stored as an ARGB integer of LemonChiffon.
        ''' </summary>
        Public Sub Initialize()
            LadderOption = New LadderOptionType
            LadderOption.Initialize()
            LadderMonitor_Backcolor = System.Drawing.Color.LemonChiffon.ToArgb()
            LadderMonitor_SamplingInterval = 1
            LadderMonitor_WaitReset = 3
        End Sub
        Public LadderOption As LadderOptionType

        Public LadderMonitor_Backcolor As Integer
        Public LadderMonitor_SamplingInterval As Integer
        Public LadderMonitor_WaitReset As Integer

    End Class

    ''' <summary>
    ''' Each check is stored as a LadderOptions value but exposed as an Integer: IsError is 0,
    ''' IsWarning 1 and IsNoCheck 2.
    ''' </summary>
    Class LadderOptionType
        Enum LadderOptions
            IsError
            IsWarning
            IsNoCheck
        End Enum
        ''' <summary>
        ''' Sets all three checks to IsError, which is also the value a new instance holds before
        ''' this call, because IsError is 0.
        ''' </summary>
        Public Sub Initialize()
            _doubleCoil = LadderOptions.IsError
            _doubleSET_RST = LadderOptions.IsError
            _doubleTIM_CNT = LadderOptions.IsError

        End Sub
        Private _doubleCoil As LadderOptions
        Public Property DoubleCoil() As Integer
            Get
                Return _doubleCoil
            End Get
            Set(value As Integer)
                _doubleCoil = DirectCast(value, LadderOptions)
            End Set
        End Property
        Private _doubleSET_RST As LadderOptions
        Public Property DoubleSET_RST() As Integer
            Get
                Return _doubleSET_RST
            End Get
            Set(value As Integer)
                _doubleSET_RST = DirectCast(value, LadderOptions)
            End Set
        End Property
        Private _doubleTIM_CNT As LadderOptions
        Public Property DoubleTIM_CNT() As Integer
            Get
                Return _doubleTIM_CNT
            End Get
            Set(value As Integer)
                _doubleTIM_CNT = DirectCast(value, LadderOptions)
            End Set
        End Property

    End Class
#End Region

#Region "ラダー１から３の回路情報を保持するクラス"
    ''' <summary>
    ''' One sheet of the ladder. It holds the 200×11 cell grid used while editing, its flat copy for
    ''' XML, one comment per row and a step number.
    ''' </summary>
    Class LadderClass
        Implements ICloneable
        Public PartsType As SheetType '演算子タイプ
        '---縦位置コメント情報を保持する（RowComment() 1～200）
        Public RowComment() As String
        Public StepNum As Integer 'ステップ番号(200*11)
        ''' <summary>
        ''' The source grid's bounds size the new grid, replacing the one the constructor built, and
        ''' every cell is cloned. SaveCellInfo, however, is shared by reference with the source.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone

            Dim moData As New LadderClass
            Dim moCellInfo(UBound(CellInfo, 1), UBound(CellInfo, 2)) As CellInfomation

            moData.PartsType = PartsType          '---演算子タイプ
            moData.RowComment = DirectCast(RowComment.Clone() _
                                           , String())      '---ラダー縦位置コメント
            moData.CellInfo = moCellInfo         '---ラダーレジスタ
            moData.StepNum = StepNum
            For i As Integer = 0 To UBound(CellInfo, 1)
                For j As Integer = 0 To UBound(CellInfo, 2)
                    moData.CellInfo(i, j) = DirectCast(CellInfo(i, j).Clone(), CellInfomation)
                Next j
            Next i
            moData.SaveCellInfo = SaveCellInfo
            Return moData
        End Function
        ''' <summary>
        ''' Returns the 1-based number of the last row that holds any command or vertical line, or 0
        ''' for an empty grid. Exit For leaves only the column loop, so later rows overwrite Row.
        ''' With content in rows 0 and 4, the result is 5.
        ''' </summary>
        Public Function MaxInputRow() As Integer
            '＜ラダー演算子定義＞初期化 ラダーセルに値が入力されている最終行を返す
            Dim Row As Integer

            For i As Integer = 0 To Me.CellInfo.GetUpperBound(0)
                For j As Integer = 0 To Me.CellInfo.GetUpperBound(1)
                    If Me.CellInfo(i, j).commandNo.Equals(0) = True _
                        AndAlso Me.CellInfo(i, j).isDownLine = False _
                        AndAlso Me.CellInfo(i, j).isUpLine = False Then
                        Continue For
                    End If
                    Row = i + 1
                    Exit For
                Next j
            Next i
            Return Row

        End Function
        ''' <summary>
        ''' XmlSerializer cannot write multidimensional arrays, so the grid is excluded and travels
        ''' through SaveCellInfo instead.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public CellInfo(,) As CellInfomation  '演算子レジスタ情報
        ''' <summary>
        ''' Flat, row-major copy of the grid used for XML: entry row×11+column, so row 2, column 3
        ''' is entry 25.
        ''' </summary>
        Public SaveCellInfo As ArrayList            '演算子レジスタ情報
        ''' <summary>
        ''' Builds a new list on each call, so repeated saves do not add to an earlier list. Every
        ''' cell is cloned, so later edits to the grid do not change the saved list.
        ''' </summary>
        Friend Sub CellInfoToSaveData()
            Me.SaveCellInfo = New ArrayList
            For Row As Integer = 0 To Me.CellInfo.GetUpperBound(0)
                For Column As Integer = 0 To Me.CellInfo.GetUpperBound(1)
                    Me.SaveCellInfo.Add(CType(Me.CellInfo(Row, Column).Clone, CellInfomation))
                Next
            Next Row
        End Sub

        ''' <summary>
        ''' Fills the grid in row-major order, moving to the next row after maxColumn entries; with
        ''' 11 columns, entry 11 goes to row 1, column 0. Cells beyond the number of saved entries
        ''' keep their previous contents, and more entries than the grid holds raise an index
        ''' exception.
        ''' </summary>
        Friend Sub SaveDataToCellInfo(ByVal maxRow As Integer, ByVal maxColumn As Integer)
            Dim rowSeek As Integer = 0
            Dim ColumnSeek As Integer = 0

            For Each SaveData As CellInfomation In Me.SaveCellInfo
                Me.CellInfo(rowSeek, ColumnSeek) = DirectCast(SaveData.Clone, CellInfomation)
                ColumnSeek = ColumnSeek + 1
                If ColumnSeek = maxColumn Then
                    rowSeek = rowSeek + 1
                    ColumnSeek = 0
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns {start, end}, which defaults to the whole grid. Going up from scanIndex, a row
        ''' joins the row above when the first column with an up line in that row has a down line
        ''' directly above it; the first row that fails this test is the start. Going down from the
        ''' start, the first row with no down line in any column is the end. With rows 3 to 5 linked
        ''' in column 0 and a scanIndex of 5, the result is {3, 5}. A scanIndex above the last row
        ''' raises an index exception.
        ''' </summary>
        Public Function GetOneCircuitRowArea(ByVal scanIndex As Integer) As IList(Of Integer)
            'scanIndexで選択された座標から1回路の範囲を洗い出す Listの要素 0に開始行 1に終了行
            Dim retList As New List(Of Integer)
            retList.Add(Me.CellInfo.GetLowerBound(0))
            retList.Add(Me.CellInfo.GetUpperBound(0))

            Dim lineCounter As Integer
            Dim ExsistUpLine As Boolean
            Dim ExsistDownLine As Boolean
            For i As Integer = scanIndex To Me.CellInfo.GetLowerBound(0) Step -1
                ExsistUpLine = False
                For j As Integer = 0 To Me.CellInfo.GetUpperBound(1)
                    If Me.CellInfo(i, j).isUpLine = True Then
                        ExsistUpLine = True
                        'iの値をマイナス1したときに回路の開始行以下になるか
                        If (i - 1) < Me.CellInfo.GetLowerBound(0) Then
                            Exit For
                        End If
                        'マイナス1したセルに下線があるか
                        If Me.CellInfo((i - 1), j).isDownLine = False Then
                            ExsistUpLine = False
                        End If

                        Exit For
                    End If
                Next

                If (ExsistUpLine = False) Then
                    retList(0) = i
                    Exit For
                End If
            Next

            For i As Integer = retList(0) To Me.CellInfo.GetUpperBound(0)
                ExsistDownLine = False
                For j As Integer = 0 To Me.CellInfo.GetUpperBound(1)
                    If Me.CellInfo(i, j).isDownLine = True Then
                        ExsistDownLine = True
                        Exit For
                    End If
                Next
                If (ExsistDownLine = False) Then
                    retList(1) = i
                    Exit For
                End If
            Next
            Return retList

        End Function


        ''' <summary>
        ''' Every one of the 2200 cells is created as an object, and every row comment is set to an
        ''' empty string. MaxInputRow, GetOneCircuitRowArea and Clone read cells without checking
        ''' for Nothing.
        ''' </summary>
        Public Sub New()
            StepNum = 0
            Dim ladderCellInfo(L5A_DataLadder.LADDER_ROW_COUNT - 1, L5A_DataLadder.LADDER_COL_COUNT - 1) As CellInfomation

            For r As Integer = 0 To L5A_DataLadder.LADDER_ROW_COUNT - 1
                For c As Integer = 0 To L5A_DataLadder.LADDER_COL_COUNT - 1
                    ladderCellInfo(r, c) = New CellInfomation
                Next
            Next

            Me.CellInfo = ladderCellInfo
            ReDim Me.RowComment(L5A_DataLadder.LADDER_ROW_COUNT - 1)
            For i As Integer = 0 To Me.RowComment.Length - 1
                Me.RowComment(i) = String.Empty
            Next
        End Sub
    End Class

    ''' <summary>
    ''' One grid cell. A commandNo of 0 with no up or down line counts as empty in MaxInputRow.
    ''' </summary>
    Class CellInfomation
        Implements ICloneable

        Public commandNo As Integer         '入力
        Public isUpLine As Boolean          '行上下ライン
        Public isDownLine As Boolean
        Public regesterName As String        '入力パラメータ名称
        Public myOrder As Integer
        Public RegType As InputRegisterType '選択しているレジスタ種別
        ''' <summary>
        ''' Excluded from XML, so it never reaches a file, although Clone copies it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public MonitorValue As String

        ''' <summary>
        ''' Copies every field, including MonitorValue. The strings are immutable, so the copy can
        ''' be changed without affecting the original.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim moData As New CellInfomation

            moData.commandNo = Me.commandNo
            moData.isUpLine = Me.isUpLine
            moData.isDownLine = Me.isDownLine
            moData.regesterName = Me.regesterName
            moData.myOrder = Me.myOrder
            moData.RegType = Me.RegType
            moData.MonitorValue = Me.MonitorValue

            Return moData
        End Function
    End Class

#End Region

End Interface
