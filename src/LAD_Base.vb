' Checks and compiles ladder programs, and resolves the command, compile and mnemonic tables that
' match a controller series and parameter version. ProgramCheck reads the model and PARA_VER from
' WorkData.SystemData. It converts the ladder cell matrix to mnemonic text, then to compiled
' bytes, and both conversions run through LadderConvert. Table lookups map a series and parameter
' version to a table-version prefix through GetCompVer, then read a public field of that name by
' reflection. WorkData must be set before ProgramCheck or GetCommandInfo runs, and Host must be
' set before GetCommandInfo can return anything. Option Strict Off lets the structure constructors
' assign Integer arguments straight to enum fields.
Option Strict Off
Option Explicit On



Public Class LAD_Base

    Public Const PUSH_MAXCOUNT As Integer = 16 'PUSH命令の最大使用回数
    Public Const CIRCUIT_MAXROWNUM As Integer = 15 '1回路の行数上限値

    Private INITIAL_NAME As String = "NO NAME" ' initialize name    

    Public Const NORMAL_DATA As Integer = 0      '通常データ
    Public Const PRINT_DATA As Integer = 1       '印刷用データ

    ''' <summary>
    ''' Holds the whole project's data. ProgramCheck and GetCommandInfo read _WorkData.SystemData
    ''' without checking _WorkData itself, so this must be assigned before either is called.
    ''' </summary>
    Private _WorkData As L5AData '全体データ
    Public Property WorkData As L5AData
        Get
            Return _WorkData
        End Get
        Set(value As L5AData)
            _WorkData = value
        End Set
    End Property

    ''' <summary>
    ''' GetCommandInfo returns Nothing while this is unset. ConvCompileData hands it to
    ''' LadderConvert.ConvCompile.
    ''' </summary>
    Private _host As IL5A_Host
    Public Property Host As IL5A_Host
        Get
            Return _host
        End Get
        Set(value As IL5A_Host)
            _host = value
        End Set
    End Property

#Region "追加 START"
    '************************************************************************
    '   機能:      該当行に、表示対象(命令が有ります。または線が有ります)が
    '               存在するか判定する。
    '   引数:      LadCampasData - ラダーマトリクスデータ
    '                                             CheckRowNo - 命令及び、線の存在チェック対象行
    '   戻り値:                                                True - 命令または線が存在
    '                                                         False - 命令または線が存在しない
    '************************************************************************
    Public Function isCheckTargetRow(ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal CheckRowNo As Integer) As Boolean
        Dim row As Integer = CheckRowNo
        Dim col As Integer

        '命令が有る行か（有る場合、処理を抜ける）
        For col = 0 To IL5A_LAD.L5A_DataLadder.LADDER_COL_COUNT - 1
            '命令行の有無を判定。命令が存在した場合は対象とする。
            If ((LadCampasData.CellInfo(row, col).commandNo <> CommandNoList.None) And (LadCampasData.CellInfo(row, col).commandNo <> CommandNoList.Comment)) Then Return True
        Next

        '命令の存在しない行に、線が存在するか判定。
        For col = 0 To IL5A_LAD.L5A_DataLadder.LADDER_COL_COUNT - 1
            'Or線が存在する場合
            If LadCampasData.CellInfo(row, col).isUpLine = True Then Return True
            ' Only the vertical flags are examined, and they are examined in every column. A row
            ' whose cells are all None or Comment still counts if any cell has an up or down line.
            If LadCampasData.CellInfo(row, col).isDownLine = True Then Return True
        Next

        ' Reached only when no column has a real command and no column has an up or down line.
        Return False

    End Function
#End Region

    ''' <summary>
    '''  プログラムチェック
    ''' </summary>
    ''' <param name="CheckLadderData">チェック対象データ</param>
    ''' <param name="isShowErrList">エラーリスト表示指示フラグ</param>
    ''' <returns>True:正常終了（エラーはない）</returns>
    ''' <remarks></remarks>
    Public Function ProgramCheck(ByRef CheckLadderData As IL5A_LAD.L5A_DataLadder,
                                 ByVal isShowErrList As Boolean,
                                 Optional ByVal targetNept As IL5A_Host.NeptuneResource = Nothing
                                ) As Boolean
        Dim workDllType As IL5A_Host.DLLType
        Dim NimonicErrList() As Nimonicc_ERROR_DATA = Nothing

        If IsNothing(CheckLadderData) Then Return False

        ' Clears earlier compiled bytes first, so if either conversion fails the caller sees
        ' CompileData as Nothing rather than stale output.
        CheckLadderData.CompileData = Nothing

        '***ニーモニックデータの作成***
        '**************************************
        workDllType = IL5A_Host.DLLType.None
        Dim paraVer As String = String.Empty
        If Not IsNothing(_WorkData.SystemData) Then
            ' The series comes from the configured model, and the paraVer comes from the system's
            ' parameter version.
            workDllType = IL5A_Host.ModelDLLReference.GetSeriesByModel(_WorkData.SystemData.GetModel)
            paraVer = _WorkData.SystemData.PARA_VER
        End If
        Dim NimonicData() As String = Nothing

        ' Compilation is attempted only after mnemonic conversion succeeds. The compile step is
        ' called with empty file paths and isDebug False, and it writes into
        ' CheckLadderData.CompileData through ByRef.
        If ConvNimoniccData(NimonicData, CheckLadderData.LadderCampasData, workDllType, paraVer, False, isShowErrList) = False Then Return False
        If ConvCompileData(CheckLadderData.CompileData, String.Empty, String.Empty,
                           workDllType, paraVer, False, isShowErrList, CheckLadderData.MaxStepCnt) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' ニーモニックデータ変換
    ''' </summary>
    Public Function ConvNimoniccData(ByRef nimoniccData() As String,
                                     ByVal LadderCampasdata() As IL5A_LAD.LadderClass,
                                     ByVal dllType As IL5A_Host.DLLType,
                                     ByVal paraVer As String,
                                     ByVal isDebug As Boolean,
                                     ByVal isShowErrList As Boolean) As Boolean
        Dim errList() As Nimonicc_ERROR_DATA = Nothing

        ' The error list filled by the converter stays local and is dropped. The result depends
        ' only on the converter's return value. This instance is passed to the converter.
        If LadderConvert.ConvNimonicc(nimoniccData, errList, LadderCampasdata, dllType, paraVer, Me) = False Then Return False

        Return True
    End Function

    ''' <summary>
    ''' コンパイルデータ変換
    ''' </summary>
    Public Function ConvCompileData(ByRef compileData() As Byte,
                                    ByVal ConvFilePath As String,
                                    ByVal ResultFilePath As String,
                                    ByVal dllType As IL5A_Host.DLLType,
                                    ByVal paraVer As String,
                                    ByVal isDebug As Boolean,
                                    ByVal isShowErrList As Boolean,
                                    ByVal CompileMaxStep As Integer) As Boolean
        ' ret starts as False, so a failed ConvCompile returns False and compileData holds
        ' whatever the converter left in it.
        Dim ret As Boolean
        Dim errList() As COMP_ERROR_DATA = Nothing

        If LadderConvert.ConvCompile(compileData, errList, ConvFilePath, ResultFilePath, dllType, paraVer, isDebug, Host, CompileMaxStep) = False Then
            Return ret
        End If
        ret = True

        Return ret
    End Function

    ''' <summary>
    ''' コンパイルエラーリストへの追加
    ''' </summary>
    Public Shared Function AddErrListCompile(ByRef ErrList() As COMP_ERROR_DATA,
                                             ByVal ErrKey As String,
                                             ByVal ErrNo As Integer,
                                             Optional ByVal ErrType As Integer = 0) As Boolean
        Dim cnt As Integer = 0
        Dim msg As String = String.Empty

        ' If the key has no message resource, the list is left untouched and False is returned.
        msg = CNVErrMessage.GetErrMsgResource(ErrKey)
        If String.IsNullOrEmpty(msg) Then Return False

        If ErrList Is Nothing Then
            cnt = 0
        Else
            cnt = ErrList.Length
        End If

        ' Grows the array by exactly one. For example, a list of Length 2 is redimmed to upper
        ' bound 2, and the new entry goes at index 2. A Nothing list becomes a single-element
        ' array.
        ReDim Preserve ErrList(cnt)
        ' The numeric type is stored as its decimal text, so the default argument gives "0".
        ErrList(cnt).ErrType = ErrType.ToString
        ErrList(cnt).ErrLineNo = ErrNo
        ErrList(cnt).ErrKey = ErrKey
        ErrList(cnt).ErrMassage = msg

        Return True
    End Function

    ''' <summary>
    ''' 命令情報の取得
    ''' </summary>
    Public Function GetCommandInfo(ByVal commandNo As Integer,
                                   Optional ByVal paraVer As String = "",
                                   Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_LAD.TS_LADDER_COMMAND?
        ' An empty or missing paraVer falls back to the system's PARA_VER. This dereferences
        ' _WorkData, so WorkData must be set.
        If String.IsNullOrEmpty(paraVer) AndAlso Not IsNothing(_WorkData.SystemData) Then
            paraVer = _WorkData.SystemData.PARA_VER
        End If

        Dim cmdTable() As IL5A_LAD.TS_LADDER_COMMAND = Nothing
        Dim cmd As IL5A_LAD.TS_LADDER_COMMAND
        Dim ret As IL5A_LAD.TS_LADDER_COMMAND? = Nothing

        If IsNothing(Host) Then Return ret

        ' The requested series, None by default, goes to Host.GetDllType before the table is
        ' chosen.
        cmdTable = GetLadderCommandTable(Host.GetDllType(dllType), paraVer)
        If IsNothing(cmdTable) Then Return ret

        ' A linear scan returns the first entry whose CmdNo matches. Duplicates after it are never
        ' reached. No match gives an empty Nullable.
        For Each cmd In cmdTable
            If cmd.CmdNo = commandNo Then Return cmd
        Next

        Return ret
    End Function

    ''' <summary>
    ''' 中心となる命令情報の取得
    ''' </summary>
    Public Function GetCoreCommandInfo(ByVal LadCampasData As IL5A_LAD.LadderClass,
                                       ByVal RowNo As Integer,
                                       ByVal ColNo As Integer,
                                       Optional ByRef CoreCmdColNo As Integer = 0,
                                       Optional ByVal paraVer As String = "",
                                       Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_LAD.TS_LADDER_COMMAND?
        Dim cmdInfo As IL5A_LAD.TS_LADDER_COMMAND?
        cmdInfo = Nothing
        Dim isEnd As Boolean
        Dim isFound As Boolean = False
        isEnd = False

        ' myOrder is treated as the cell's offset inside its multi-cell command, so subtracting it
        ' gives the command's first column. For example, ColNo 5 with myOrder 2 starts the search
        ' at column 3. CoreCmdColNo is ByRef and ends at the column where the core command was
        ' found.
        CoreCmdColNo = ColNo - LadCampasData.CellInfo(RowNo, ColNo).myOrder

        Do While Not isFound And Not isEnd
            cmdInfo = GetCommandInfo(LadCampasData.CellInfo(RowNo, CoreCmdColNo).commandNo, paraVer, dllType)
            ' Any column whose command number has no table entry ends the search with Nothing at
            ' once.
            If Not cmdInfo.HasValue Then Return Nothing

            ' Entries flagged NoExistCommand are placeholders, so the search moves right until it
            ' finds an entry without that bit.
            If (cmdInfo.Value.SpecialProcess And IL5A_LAD.SpecialProcessNoBit.NoExistCommand) = 0 Then
                isFound = True
            Else
                ' The search stops at the last column of the matrix. It also stops when the next
                ' cell's myOrder is smaller, which is read as the start of another command. For
                ' example, orders 0,1,2 then 0 stop after the cell with order 2. The column still
                ' advances once before the loop exits, so on failure CoreCmdColNo points one past
                ' the last cell examined.
                If CoreCmdColNo + 1 > UBound(LadCampasData.CellInfo, 2) Then
                    isEnd = True
                ElseIf LadCampasData.CellInfo(RowNo, CoreCmdColNo).myOrder > LadCampasData.CellInfo(RowNo, CoreCmdColNo + 1).myOrder Then
                    isEnd = True
                End If
                CoreCmdColNo += 1
            End If
        Loop

        If isFound Then Return cmdInfo

        Return Nothing
    End Function

    ''' <summary>
    ''' ラダー命令テーブルの取得
    ''' </summary>
    Public Shared Function GetLadderCommandTable(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String) As IL5A_LAD.TS_LADDER_COMMAND()
        ' For example, series UT5xA gives the field name "R0_00_12_LadderCommand". If no public
        ' field of that name exists on LadderCommand, Nothing is returned.
        Dim tableType As Type = GetType(LadderCommand)
        Dim tableName As String = GetTableName(dllType, paraVer, tableType.Name)

        If String.IsNullOrEmpty(tableName) Then Return Nothing

        If tableType.GetField(tableName) IsNot Nothing Then
            ' Reads the field's value by reflection and casts it to the command-table array.
            Dim table As Object = tableType.InvokeMember(tableName, System.Reflection.BindingFlags.GetField, Nothing, tableType, Nothing)
            Return CType(table, IL5A_LAD.TS_LADDER_COMMAND())
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' テーブル名の取得
    ''' </summary>
    Public Shared Function GetTableName(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal moduleName As String) As String
        Dim tableName As String = String.Empty

        ' Prefixes the module name with the version-derived text. For example, "R0.00.12" and
        ' "CompileTable" give "R0_00_12_CompileTable".
        tableName = GetCompVer(dllType, paraVer)
        If String.IsNullOrEmpty(tableName) Then Return String.Empty

        tableName = ConvertVerDot(tableName) & moduleName

        Return tableName
    End Function

    ''' <summary>
    ''' テーブルバージョンの取得
    ''' </summary>
    Public Shared Function GetCompVer(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String) As String
        Dim verList As IList
        Dim firstVer As LadderTableVersion

        verList = GetCompVerDefine()
        firstVer = Nothing

        ' An exact series and paraVer match wins. Otherwise the first entry for the series is kept
        ' as its fallback. For example, UT3xA with an unlisted paraVer still yields that series'
        ' "R0.00.12".
        For Each ver As LadderTableVersion In verList
            If ver.dllType.Equals(dllType) Then
                If IsNothing(firstVer) Then
                    firstVer = ver
                End If
                If ver.paraVer.Equals(paraVer) Then
                    Return ver.tableVer
                End If
            End If
        Next

        ' A series with no entry at all, such as None, falls back to the first entry in the whole
        ' list. Since that list always has three entries with non-empty versions, a version string
        ' is always returned.
        If IsNothing(firstVer) Then
            firstVer = CType(verList(0), LadderTableVersion)
            Return firstVer.tableVer
        End If

        Return firstVer.tableVer
    End Function

    ''' <summary>
    ''' セルに命令が存在するか判定
    ''' </summary>
    Public Function IsExistCellCommand(ByVal TargetCellInfo As IL5A_LAD.CellInfomation,
                                       Optional ByVal isContainsLine As Boolean = False,
                                       Optional ByVal IsConteainsORLine As Boolean = False) As Boolean
        ' The order of these checks matters. With IsConteainsORLine, an up or down line counts
        ' even on an empty cell. With defaults, a ConnectLine cell gives False, while passing
        ' isContainsLine True makes it True. None is always False, and every other command number,
        ' Comment included, gives True.
        If IsConteainsORLine AndAlso (TargetCellInfo.isUpLine Or TargetCellInfo.isDownLine) Then Return True

        If Not isContainsLine AndAlso TargetCellInfo.commandNo = CommandNoList.ConnectLine Then Return False

        If TargetCellInfo.commandNo = CommandNoList.None Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Turns "R0.00.12" into "R0_00_12_". The trailing underscore separates the version from the
    ''' table class name.
    ''' </summary>
    Private Shared Function ConvertVerDot(ByVal value As String) As String
        Return value.Replace(".", "_") & "_"
    End Function

    ''' <summary>
    ''' コンパイルテーブルの取得
    ''' </summary>
    Public Shared Function GetCompileTable(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String) As TBL_COMPILE()
        ' Uses the same reflection lookup as GetLadderCommandTable, but against CompileTable
        ' fields, for example "R0_00_12_CompileTable".
        Dim tableType As Type = GetType(CompileTable)
        Dim tableName As String = GetTableName(dllType, paraVer, tableType.Name)

        If String.IsNullOrEmpty(tableName) Then Return Nothing

        If tableType.GetField(tableName) IsNot Nothing Then
            Dim table As Object = tableType.InvokeMember(tableName, System.Reflection.BindingFlags.GetField, Nothing, tableType, Nothing)
            Return CType(table, TBL_COMPILE())
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' ニーモニックテーブルの取得
    ''' </summary>
    Public Shared Function GetNimoniccTable(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String) As TBL_NIMONICC()
        ' Uses the same reflection lookup, but against NimoniccCmdTable fields, for example
        ' "R0_00_12_NimoniccCmdTable".
        Dim tableType As Type = GetType(NimoniccCmdTable)
        Dim tableName As String = GetTableName(dllType, paraVer, tableType.Name)

        If String.IsNullOrEmpty(tableName) Then Return Nothing

        If tableType.GetField(tableName) IsNot Nothing Then
            Dim table As Object = tableType.InvokeMember(tableName, System.Reflection.BindingFlags.GetField, Nothing, tableType, Nothing)
            Return CType(table, TBL_NIMONICC())
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' One row of the version map read by GetCompVer. It pairs a series and its parameter version
    ''' with the table-version text that names the tables.
    ''' </summary>
    Private Class LadderTableVersion
        Public dllType As IL5A_Host.DLLType
        Public paraVer As String
        Public tableVer As String

        Public Sub New(ByVal x_dllType As IL5A_Host.DLLType, ByVal x_paraVer As String, ByVal x_tableVer As String)
            dllType = x_dllType
            paraVer = x_paraVer
            tableVer = x_tableVer
        End Sub
    End Class

#Region "リスト一覧"

    ''' <summary>
    ''' ニーモニックリストテーブル用構造体
    ''' </summary>
    ''' <remarks>Welbetor</remarks>
    Public Structure TBL_NIMONICC

        '変換前命令No
        Dim NimoniccNo As Integer

        '命令No
        Dim CommandNo As Integer

        '不要データ
        Dim FlgValue As FlagList

        '変換有／無(ANDのみ)
        Dim IsConvFlg_And As Boolean

        'ニーモニック変換値
        Dim NimoniccValue As String

        ''' <summary>
        ''' The Integer flag becomes a FlagList through implicit conversion under Option Strict Off.
        ''' A value of -1 maps to NoRelation.
        ''' </summary>
        Public Sub New(ByVal x_NimoniccNo As Integer,
                       ByVal x_CommandNo As Integer,
                       ByVal x_FlgValue As Integer,
                       ByVal x_IsConvFlg_And As Integer,
                       ByVal x_NimoniccValue As String)

            NimoniccNo = x_NimoniccNo
            CommandNo = x_CommandNo
            FlgValue = x_FlgValue
            NimoniccValue = x_NimoniccValue

            ' Only 1 turns the AND-conversion flag on. 0 and every other integer leave it False.
            If x_IsConvFlg_And = 1 Then
                IsConvFlg_And = True
            Else
                IsConvFlg_And = False
            End If
        End Sub
    End Structure

    ''' <summary>
    ''' 逆ニーモニックリストテーブル用構造体
    ''' </summary>
    ''' <remarks>Welbetor</remarks>
    Public Structure TBL_RVSNIMONICC
        '逆ニーモニック変換No
        Dim RvsNimoniccNo As Integer
        'ニーモニックマーク
        Dim CmdMark As String
        '命令No
        Dim CmdNo As Integer
        '入出力区分
        Dim CmdPutType As IL5A_LAD.InputOrOutPut
        '使用可能範囲
        Dim UsefulRange As Integer
        '命令構造
        Dim CmdStruct As String
        '命令レジスタ種類構造
        Dim RegTypeStruct As String

        ''' <summary>
        ''' x_CmdPutType is an Integer that becomes an InputOrOutPut through implicit conversion.
        ''' </summary>
        Public Sub New(ByVal x_RvsNimoniccNo As Integer, _
                       ByVal x_CmdMark As String, _
                       ByVal x_CmdNo As Integer, _
                       ByVal x_CmdPutType As Integer, _
                       ByVal x_UsefulRange As Integer, _
                       ByVal x_CmdStruct As String, _
                       ByVal x_RegTypeStruct As String)

            RvsNimoniccNo = x_RvsNimoniccNo
            CmdMark = x_CmdMark
            CmdNo = x_CmdNo
            CmdPutType = x_CmdPutType
            UsefulRange = x_UsefulRange
            CmdStruct = x_CmdStruct
            RegTypeStruct = x_RegTypeStruct
        End Sub
    End Structure


    ''' <summary>
    ''' コンパイルテーブル用構造体
    ''' </summary>
    ''' <remarks>Welbetor</remarks>
    Public Structure TBL_COMPILE
        'コンパイルニーモニック
        Dim NimoniccCommand As String
        'オペコード
        Dim OpeCode As Integer
        'オペランド
        Dim Operand As OperandType
        '許容最小オペランド
        Dim MinOperand As Integer
        '許容最大オペランド
        Dim MaxOperand As Integer

        ''' <summary>
        ''' x_Operand becomes an OperandType implicitly. An argument of 0 is the shared value of なし
        ''' and Zero.
        ''' </summary>
        Public Sub New(ByVal x_NimoniccCommand As String, _
                       ByVal x_OpeCode As Integer, _
                       ByVal x_Operand As Integer, _
                       ByVal x_MinOperand As Integer, _
                       ByVal x_MaxOperand As Integer)
            NimoniccCommand = x_NimoniccCommand
            OpeCode = x_OpeCode
            Operand = x_Operand
            MinOperand = x_MinOperand
            MaxOperand = x_MaxOperand
        End Sub
    End Structure

    ''' <summary>
    ''' ニーモニックチェックエラー構造体
    ''' </summary>
    ''' <remarks>Welbetor</remarks>
    Public Structure Nimonicc_ERROR_DATA
        Dim ErrType As String               'エラー種類( 1: error 2:warning )
        Dim ErrSheet As String              'シート名( Operate,InTerminal,OutTerminal )
        Dim ErrRowNo As Integer             'エラー行
        Dim ErrColNo As Integer             'エラー列
        Dim ErrKey As String                'エラー識別キー
        Dim ErrMassage As String            'メッセージ
    End Structure

    ''' <summary>
    ''' ニーモニックコンパイルエラー構造体
    ''' </summary>
    ''' <remarks>Welbetor</remarks>
    Public Structure COMP_ERROR_DATA
        ''' <summary>
        ''' AddErrListCompile fills this with the decimal text of its integer ErrType argument.
        ''' </summary>
        Dim ErrType As String               'エラー種類( 1: error 2:warning )
        ''' <summary>
        ''' AddErrListCompile takes this from its ErrNo argument.
        ''' </summary>
        Dim ErrLineNo As Integer            'エラーステップNo
        Dim ErrKey As String                'エラー識別キー
        Dim ErrMassage As String            'メッセージ
    End Structure

    ''****命令フラグ
    Public Enum FlagList
        ''' <summary>
        ''' -1 marks table rows whose command has no LD, OR or AND relation.
        ''' </summary>
        NoRelation = -1              ' 関係なし
        LD_FLG = 0          ' LD
        OR_FLG = 1          ' OR
        AND_FLG = 2         ' AND
    End Enum

    ''****運転開始前スキャン用リスト
    Public Enum sheetType
        InputOperation = 0         ' 入力端子台の変換
        OutputOperation = 1         ' 出力端子台の変換
        UserOperation = 2         ' ユーザー定義回路の変換
    End Enum
    ''****コメントの入力内容
    Public Enum CommandContent
        none = 0         ' 未入力
        commandData = 1         ' 命令データ
        sign_equals = 2         ' "＝"
        commandSetAtr = 3         ' SET命令用付加情報
        commandRstAtr = 4         ' RST命令用付加情報
    End Enum

    ''')共通使用_Begin
    ''' 命令リスト 

    Public Enum CommandNoList
        ''' <summary>
        ''' These values are compared against CellInfo.commandNo. isCheckTargetRow ignores None and
        ''' Comment. IsExistCellCommand treats ConnectLine as a command only when asked to include
        ''' lines.
        ''' </summary>
        None = &H0 '"NOT USE"
        ConnectLine = &H1 '接続線
        UPLineImage = &H2 '上向き線
        DownLineImage = &H3 '下向き線
        ORLineImage = &H4 'OR線
        AppCommand_Att = &H9 'アプリケーションコマンド付属
        Comment = &H8 '注釈行
        EqualsCommand = &HA '＝コマンド
        AppCommand_First = &HC 'アプリケーションコマンド
        SetCommand_Att = &HE 'セットコマンド付属
        RstCommand_Att = &HF 'リセットコマンド付属
        aConnectCommand = &H32 'ａ接点コマンド
        bConnectCommand = &H33 'ｂ接点コマンド
        OUTCommand = &H36 'ＯＵＴコマンド
        SETCommand = &H37 'ＳＥＴコマンド
        ESETCommand = &H41F
        RSTCommand = &H38 'ＲＳＴコマンド
        ERSTCommand = &H420
        TIMCommand = &H39 'ＴＩＭコマンド
        CNTCommand = &H3A 'ＣＮＴコマンド
        ShiftCommand = &H476
    End Enum
    ''')共通使用_End

    'オペコード
    ' ・ワード先頭４ビット

    ' ・第一オペランド有無フラグ３ビット
    Public Enum OperandType
        ''' <summary>
        ''' -1 means no data, and it is kept apart from 0, which means an instruction that takes no
        ''' operand.
        ''' </summary>
        none = -1              ' データなし
        なし = &H0              ' オペランドなし 
        ''' <summary>
        ''' Shares value 0 with なし, so the two names are interchangeable when compared.
        ''' </summary>
        Zero = &H0              ' オペランドなし(Zero)
        CmdAfterValue = &H1              ' 付属値 
        CmdAfterValueMinus = &H2              ' 付属値(マイナス値も対応)
        CmdOperand = &H3              ' 命令オペランド値
        Order = &H4              ' 命令の順番（番号)
        LabelStep = &H5              ' ラベルステップ
        BitValue = &H6              ' ビット値

    End Enum

    ''' <summary>
    ''' Builds a new list on each call. The first element is GetCompVer's fallback for any series
    ''' not listed. Each series appears once, and all three carry "R0.00.12", so every lookup
    ''' resolves to the "R0_00_12_" table prefix.
    ''' </summary>
    Private Shared Function GetCompVerDefine() As IList
        Dim ver As List(Of LadderTableVersion) = New List(Of LadderTableVersion)

        With ver
            .Add(New LadderTableVersion(IL5A_Host.DLLType.UT5xA, "R1.01.02", "R0.00.12"))
            .Add(New LadderTableVersion(IL5A_Host.DLLType.UT3xA, "R1.02.02", "R0.00.12"))
            .Add(New LadderTableVersion(IL5A_Host.DLLType.UP5xA, "R1.01.03", "R0.00.12"))
        End With

        Return ver
    End Function

#End Region

End Class
