' Compiles a text instruction file into a list of (opecode, operand) records, and can then pack
' those records into a byte stream. ConvCompileClass reads the file and normalizes each line into
' KIRIDASI entries through GetKiridasiData. It then runs every pre-compile check in
' IsNoCompileErr, so all problems are collected in ErrList in one pass. Only when no check adds an
' error does ExeCompile resolve each non-label entry against the compile table. GetCompDataByClass
' then writes each record's fields as two bytes each. The compile table, parameter version and DLL
' type are fixed by the constructor and shared by all checks and operand lookups, and label
' entries take no step, so step numbers count only command entries.
Imports System.Text

Public Class ConvertCompile
    ' -- 定数定義 --------------------------------------------------
    Private Const AT_MARK As String = "@"
    Private Const CMD_SUB As String = "SUB"
    Private Const CMD_GO As String = "GO"
    Private Const CMD_GIF As String = "GIF"
    Private Const CMD_GOSUB As String = "GOSUB"
    Private Const CMD_GIFSUB As String = "GIFSUB"
    Private Const CMD_END As String = "END"
    Private Const CMD_RTN As String = "RTN"
    ''' <summary>
    ''' Lines starting with this text are dropped in GetKiridasiData before any check, so they take
    ''' no step and are never validated.
    ''' </summary>
    Private Const CMD_NLL As String = "NLL"
    ' -- メンバー変数 ---------------------------------------------
    Private ParaVer As String = String.Empty
    ''' <summary>
    ''' Loaded once by the constructor; both public methods return failure when it is Nothing, and
    ''' IsExistCommand returns the first row that matches.
    ''' </summary>
    Private compTable() As LAD_Base.TBL_COMPILE
    ''' <summary>
    ''' Passed together with ParaVer to Host.PAR_GetParameterNoBySign when symbolic operands are
    ''' checked and converted.
    ''' </summary>
    Private dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None

    Private Structure KIRIDASI
        Public RowNo As Integer
        Public CmdData As String
    End Structure


    ' -- 公開メソッド ---------------------------------------------

    ''' <summary>
    ''' コンストラクタ　コンパイルテーブルを取得
    ''' </summary>
    ''' <param name="ParameterVersion">パラメータバージョン</param>
    Public Sub New(ByVal SetDllType As IL5A_Host.DLLType, ByVal ParameterVersion As String)
        ParaVer = ParameterVersion
        dllType = SetDllType
        ' The table depends on both the DLL type and the parameter version, so compiling for
        ' another combination needs a new instance.
        compTable = LAD_Base.GetCompileTable(dllType, ParaVer)
    End Sub

    ''' <summary>
    ''' コンパイル実行メソッド（クラス出力用）
    ''' </summary>
    ''' <param name="compileData">出力するコンパイルデータ</param>
    ''' <param name="ErrList">出力する不正コメント一覧</param>
    ''' <param name="NimoniccFilePath">変換する訓令ファイルの場所</param>
    ''' <param name="Host">コンパイルパラメータを取得するIL5A_Host</param>
    ''' <param name="CompileMaxStep"></param>
    ''' <returns>True:成功、False:エラーあり</returns>
    ''' <remarks>訓令ファイルのバイナリーデータを出力する</remarks>
    Public Function ConvCompileClass(ByRef compileData() As LadderConvert.COMPILE_DATA, _
                                     ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, _
                                     ByVal NimoniccFilePath As String, _
                                     ByVal Host As IL5A_Host, _
                                     ByVal CompileMaxStep As Integer) As Boolean
        Dim ReadNimoniccdata() As String = Nothing
        Dim ReadNimoniccKiridasiData() As KIRIDASI = Nothing

        ' Cleared first, so failures before compilation leave it Nothing; a failure inside
        ' ExeCompile can leave a partly filled array.
        compileData = Nothing
        '訓令のロード
        ReadNimoniccdata = ReadFile(NimoniccFilePath)
        ' An unreadable file or a missing table returns False without adding anything to ErrList,
        ' so these cases cannot be told apart from the list alone.
        If IsNothing(ReadNimoniccdata) Then
            Return False
        End If
        'コンパイルテーブルのロード
        If IsNothing(compTable) Then
            Return False
        End If
        'コンパイル対象の読み込み
        ReadNimoniccKiridasiData = GetKiridasiData(ReadNimoniccdata, compTable)

        '＊＊＊  コンパイル前チェック  ＊＊＊
        If Not IsNoCompileErr(ReadNimoniccKiridasiData, ErrList, compTable, Host, CompileMaxStep) Then
            Return False
        End If
        'コンパイル実行
        If Not ExeCompile(compileData, ReadNimoniccKiridasiData, ErrList, compTable, Host) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' クラスをバイナリーデータに変換
    ''' </summary>
    ''' <param name="compileClassData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCompDataByClass(ByVal compileClassData() As LadderConvert.COMPILE_DATA) As Byte()
        ' Fixed 65536-byte buffer; each record takes four bytes, so at most 16384 records fit, and
        ' more would index past the end.
        Dim compDataList(65535) As Byte
        Dim nextDataIndex As Integer = 0
        Dim convData As LadderConvert.COMPILE_DATA

        'コンパイルテーブルのロード
        If IsNothing(compTable) Then
            Return Nothing
        End If
        If IsNothing(compileClassData) Then
            Return Nothing
        End If

        ' Each record is written operand first, then opecode, each as two bytes via SetInt16Data,
        ' which also advances nextDataIndex.
        For Each convData In compileClassData
            Me.SetInt16Data(compDataList, convData.Operand, nextDataIndex)
            Me.SetInt16Data(compDataList, convData.OpeCode, nextDataIndex)
        Next

        '残バイトをトリム
        ReDim Preserve compDataList(nextDataIndex - 1)

        ' After the trim the array holds exactly four bytes per record; for an empty input the
        ' upper bound -1 leaves a zero-length array.
        Return compDataList
    End Function

    ' -- プライベートメソッド -------------------------------------
    ' ■コンパイル中変換関連
    ''' <summary>
    ''' 成形したコンパイルデータの取得メソッド
    ''' </summary>
    ''' <param name="NimoniccData">訓令ファイルのバイナリデータ</param>
    ''' <param name="compTable">コンパイルテーブル</param>
    ''' <returns>成型したコンパイルデータ</returns>
    ''' <remarks>コンパイルデータの様に成型したものを返す</remarks>
    Private Function GetKiridasiData(ByVal NimoniccData() As String, ByVal compTable() As LAD_Base.TBL_COMPILE) As KIRIDASI()
        'コメントアウトされた部分の消去と"@label コマンド"を分割する。
        Dim KiridasiData() As KIRIDASI = Nothing
        ' Text from the first CR or semicolon onward is a comment and is removed.
        Dim targetChar() As Char = New Char() {vbCr, ";"}
        Dim KiridasiCmdData As String = String.Empty
        Dim nextLabelCmd As String = String.Empty
        Dim nextIndex As Integer = 0
        Dim tempString As String
        Dim commentStIndex As Integer
        Dim ii As Integer

        For ii = 0 To UBound(NimoniccData)
            ' Tabs become spaces first, so ConvSpaceOne and the later single-space splits only
            ' ever see one kind of separator.
            tempString = NimoniccData(ii).Replace(vbTab, Space(1))
            '▽ コメント削除
            commentStIndex = tempString.IndexOfAny(targetChar)
            If commentStIndex >= 0 Then
                tempString = Left(tempString, commentStIndex)
            End If
            tempString = tempString.Trim()
            ' After trimming and collapsing, tokens are separated by exactly one space. Later
            ' checks rely on this when they split on a single space or test prefixes such as 'SUB
            ' @'.
            tempString = ConvSpaceOne(tempString)
            If tempString.Trim().Length > 0 Then
                ' The match is case-sensitive and on the start of the trimmed text only.
                If tempString.StartsWith(CMD_NLL) Then
                    Continue For
                End If
                ' Example: '@LOOP  GO @LOOP ;x' becomes '@LOOP GO @LOOP' and is split into the
                ' entries '@LOOP' and 'GO @LOOP', both with this line's number. When the split
                ' fails, the whole text stays one entry.
                If SplitLabelCommand(tempString, KiridasiCmdData, nextLabelCmd, compTable) Then
                    ReDim Preserve KiridasiData(nextIndex)
                    KiridasiData(nextIndex).CmdData = KiridasiCmdData
                    KiridasiData(nextIndex).RowNo = ii + 1
                    nextIndex += 1
                    tempString = nextLabelCmd.Trim()
                End If
                ' The command part, or the whole line, is appended; ReDim Preserve grows the array
                ' one element at a time.
                ReDim Preserve KiridasiData(nextIndex)
                KiridasiData(nextIndex).CmdData = tempString
                KiridasiData(nextIndex).RowNo = ii + 1
                nextIndex += 1
            End If
        Next

        ' Nothing when no line has content, which IsNoCompileErr reports as ERMSG901. Every stored
        ' CmdData is non-empty, which the CmdData(0) tests elsewhere rely on.
        Return KiridasiData
    End Function

    ''' <summary>
    ''' 指定されたデータのニ個以上のスペースを1スペースに変換する
    ''' </summary>
    ''' <param name="targetData">処理する文字列</param>
    ''' <returns>処理後の文字列</returns>
    ''' <remarks></remarks>
    Private Function ConvSpaceOne(ByVal targetData As String) As String
        Dim ReturnString As String = String.Empty
        Dim spaceflg As Boolean = False
        Dim ii As Integer

        ' Keeps the first space of each run and drops the rest, e.g. 'A   B  C' becomes 'A B C';
        ' leading or trailing single spaces would survive, but the caller trims first.
        For ii = 0 To targetData.Length - 1
            If targetData(ii) = Space(1) Then
                If spaceflg = False Then
                    ReturnString = ReturnString + targetData(ii)
                    spaceflg = True
                End If
            Else
                ReturnString = ReturnString + targetData(ii)
                spaceflg = False
            End If
        Next
        Return ReturnString
    End Function

    ''' <summary>
    ''' ラベルを分離する
    ''' </summary>
    ''' <param name="targetCmd">分割対象</param>
    ''' <param name="FirstCmd">ラベル</param>
    ''' <param name="SecondCmd">分離後の訓令</param>
    ''' <param name="compTable"></param>
    ''' <returns>成否</returns>
    ''' <remarks>ラベルと訓令を分離する</remarks>
    Private Function SplitLabelCommand(ByVal targetCmd As String, _
                                       ByRef FirstCmd As String, _
                                       ByRef SecondCmd As String, _
                                       ByVal compTable() As LAD_Base.TBL_COMPILE) As Boolean
        Dim AtIndex As Integer
        Dim SpaceIndex As Integer
        ' Only text beginning with '@', or with 'SUB' in any case, is considered for splitting.
        If Not (Left(targetCmd, 1) = "@" Or Left(UCase(targetCmd), 3) = CMD_SUB) Then
            Return False
        End If
        ' InStr and Mid are 1-based here. Trace for '@LOOP GO @LOOP': AtIndex is 1 and the space
        ' is at 5 within 'LOOP GO @LOOP'. FirstCmd is the first 5 characters, '@LOOP', and
        ' SecondCmd is the text from position 7, 'GO @LOOP'.
        AtIndex = InStr(targetCmd, "@")
        If AtIndex > 0 Then
            SpaceIndex = InStr(targetCmd.Substring(AtIndex), Space(1))
            ' For 'SUB @P' the text after '@' has no space, so such a header is never split and
            ' stays one entry.
            If SpaceIndex > 0 Then
                FirstCmd = Trim(Left(targetCmd, AtIndex + SpaceIndex - 1))
                SecondCmd = Mid(targetCmd, AtIndex + SpaceIndex + 1)
                ' The split is accepted only if the remainder is a known command; otherwise False
                ' is returned and the caller ignores the ByRef outputs it was already given.
                If (IsExistCommand(SecondCmd, compTable)) Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' 存在訓令調査メソッド（格納先インデックス付）
    ''' </summary>
    ''' <param name="TargetCmdData">調査対象訓令文字列</param>
    ''' <param name="compTable">コンパイルテーブル</param>
    ''' <param name="Index">訓令の番号</param>
    ''' <returns>存在検索結果</returns>
    ''' <remarks>訓令が存在を調査するコンパイル時に必ず使われる</remarks>
    Private Function IsExistCommand(ByVal TargetCmdData As String, ByVal compTable() As LAD_Base.TBL_COMPILE, _
                                    Optional ByRef Index As Integer = (-1)) As Boolean
        Dim ii As Integer
        Dim cmdSplit() As String
        Dim tempOperand As String

        ' Rows are tried in table order and the first match wins and sets Index; when nothing
        ' matches, Index keeps the caller's value.
        For ii = 0 To UBound(compTable)
            cmdSplit = Split(TargetCmdData, Space(1))
            If compTable(ii).Operand = LAD_Base.OperandType.CmdAfterValue _
                Or compTable(ii).Operand = LAD_Base.OperandType.CmdAfterValueMinus Then
                ' Value-suffixed commands: the upper-cased first token must start with the table
                ' text and the rest must be an in-range integer. For a table text 'X' with range 1
                ' to 8, 'x3' matches (rest '3'), while 'X9' and 'XA' do not; the rest is taken
                ' from the original-case token.
                If UCase(cmdSplit(0)).StartsWith(compTable(ii).NimoniccCommand) Then
                    tempOperand = cmdSplit(0).Substring(compTable(ii).NimoniccCommand.Length)
                    If isEffectiveOperand(tempOperand, compTable(ii).Operand, _
                             compTable(ii).MinOperand, compTable(ii).MaxOperand) Then
                        Index = ii
                        Return True
                    End If
                End If
            Else
                ' Other commands need an exact match of the upper-cased first token.
                If compTable(ii).NimoniccCommand.Equals(UCase(cmdSplit(0))) Then
                    Index = ii
                    Return True
                ElseIf IsJumpCommand(compTable(ii).NimoniccCommand, False) Then
                    Dim cmdSplitTmp() As String
                    cmdSplitTmp = Split(cmdSplit(0), "@")
                    If UCase(cmdSplitTmp(0)).Trim().Equals(compTable(ii).NimoniccCommand) Then
                        Index = ii
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function

    ' ■コンパイル前チェック
    ''' <summary>
    ''' コンパイル可能かどうかを調査するメソッド
    ''' </summary>
    ''' <param name="kiridasiData">調査する訓令文字列</param>
    ''' <param name="ErrList">一覧を格納するリスト</param>
    ''' <param name="compTable">コンパイルテーブル</param>
    ''' <param name="Host">パラメータを比較するHost</param>
    ''' <returns>エラーがあるかどうか</returns>
    ''' <remarks>コンパイル可能かどうかを
    ''' “全てのエラー一覧を格納したリスト”をコンパイルロジックに渡す
    ''' </remarks>
    Private Function IsNoCompileErr(ByVal kiridasiData() As KIRIDASI, _
                                    ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, _
                                    ByVal compTable() As LAD_Base.TBL_COMPILE, _
                                    ByVal Host As IL5A_Host, _
                                    ByVal CompileMaxStep As Integer) As Boolean
        ' GetKiridasiData returns Nothing when the file had no content lines.
        If kiridasiData Is Nothing Then
            'コンパイルデータがありません。
            LAD_Base.AddErrListCompile(ErrList, "ERMSG901", 1)
            Return False
        End If

        ' Every check runs regardless of earlier findings, so the list collects all problems at
        ' once; each adds through LAD_Base.AddErrListCompile, normally with the entry's RowNo.
        CheckDblLabel(ErrList, kiridasiData, "ERMSG1")              'このラベル名は既に使用されています。
        CheckDblSub(ErrList, kiridasiData, "ERMSG2")                'このサブルーチン名は既に使用されています。
        ' Unlike the other checks, this one passes the step limit itself in place of a row number.
        CheckOverStep(ErrList, kiridasiData, "ERMSG11", CompileMaxStep)             'ステップ数が一定数を超えました。
        CheckUndefindCommand(ErrList, kiridasiData, compTable, "ERMSG21", ParaVer, Host)   '定義されていない訓令設定です。
        CheckIllegalLableChar(ErrList, kiridasiData, "ERMSG22")      '不正なラベルの文字が設定されています。
        CheckIllegalCommand(ErrList, kiridasiData, compTable, "ERMSG23")    '訓令に不要なラベルの設定があります。
        CheckIllegalLabel(ErrList, kiridasiData, "ERMSG24")         'ラベルの使い方が不正です。
        CheckNoExistLabel(ErrList, kiridasiData, "ERMSG25")         'ラベル以後の訓令がありません。

        CheckNoExistEnd(ErrList, kiridasiData, "ERMSG31")                   '内部にEND訓令がありません。
        CheckBeforeSubForEnd(ErrList, kiridasiData, "ERMSG32")              'END訓令がSUB訓令より先にありSUB処理がありません。
        CheckExistSubEnd(ErrList, kiridasiData, "ERMSG33")                  '内部にEND訓令があるのにSUB訓令があります。
        CheckUndefinedLabel(ErrList, kiridasiData, "ERMSG41")               '使用されていないラベルがあります。
        CheckUndefinedSub(ErrList, kiridasiData, "ERMSG51")                 '使用されていないサブラベルがあります。
        CheckExistMainRtn(ErrList, kiridasiData, "ERMSG52")                 'サブルーチンで無いのにRTN訓令があります。

        CheckNoExistSubRtn(ErrList, kiridasiData, "ERMSG61")                'sub内部にRTN訓令がありません。
        CheckUseSubGosub(ErrList, kiridasiData, "ERMSG63")                  'サブルーチン内部でGOSUB訓令を使用しています。
        CheckBetweenGo_MainSub(ErrList, kiridasiData, "ERMSG71")            'go訓令からSUBの間にSUB訓令があります。

        ' A program whose first entry is a subroutine header ('SUB @...') is rejected;
        ' kiridasiData has at least one element here because it was not Nothing.
        If kiridasiData(0).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then    'SUBROUTINEをYL.W-LIBに適合するため、追加しました。
            LAD_Base.AddErrListCompile(ErrList, "ERMSG81", kiridasiData(0).RowNo)
        End If

        CheckOverLabelChar(ErrList, kiridasiData, "ERMSG92")                ' ラベルが11文字を超えるものがあります。

        ' Success means ErrList is still Nothing, so a list that already held entries on entry
        ' also yields False.
        If ErrList Is Nothing Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' ラベル重複チェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckDblLabel(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim nowIndex As Integer = 0
        Dim ii As Integer = 0                   'カウンター
        Dim jj As Integer = 0                   'カウンター

        For ii = 0 To UBound(kiridasi)
            ' Only entries beginning with '@' are label definitions; they are compared as whole
            ' strings, case-sensitively.
            If kiridasi(ii).CmdData(0) = "@" Then
                For jj = ii + 1 To UBound(kiridasi)
                    If kiridasi(jj).CmdData(0) = "@" Then
                        If kiridasi(ii).CmdData.Equals(kiridasi(jj).CmdData) Then
                            ' The later duplicate is reported and the inner scan stops. For three
                            ' '@A' entries, the first reports the second and the second reports
                            ' the third, so each repeat appears once.
                            LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(jj).RowNo)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' サブルーチン重複チェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckDblSub(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim nowThisSubName As String = String.Empty
        Dim nextThisSubName As String = String.Empty
        Dim thisAtMarkIndex As Integer = 0
        Dim nextAtMarkIndex As Integer = 0

        For ii As Integer = 0 To UBound(kiridasi)
            ' InStr is 1-based, so thisAtMarkIndex - 2 indexes the character just before '@';
            ' requiring a space there accepts 'SUB @P' but not 'SUB@P'. When '@' is the first
            ' character, Left(..., 0) is empty and the SUB test fails first.
            thisAtMarkIndex = InStr(kiridasi(ii).CmdData, "@")
            If thisAtMarkIndex = 0 Then
                Continue For
            ElseIf UCase(Left(kiridasi(ii).CmdData, thisAtMarkIndex - 1)).Trim().Equals(CMD_SUB) Then
                If kiridasi(ii).CmdData(thisAtMarkIndex - 2) = Space(1) Then
                    ' The stored name includes the '@', e.g. '@P' from 'SUB @P'.
                    nowThisSubName = Mid(kiridasi(ii).CmdData, thisAtMarkIndex)
                Else
                    Continue For
                End If
                For jj As Integer = ii + 1 To UBound(kiridasi)
                    nextAtMarkIndex = InStr(kiridasi(jj).CmdData, "@")
                    If nextAtMarkIndex = 0 Then
                        Continue For
                    ElseIf UCase(Left(kiridasi(jj).CmdData, nextAtMarkIndex - 1)).Trim() = CMD_SUB Then
                        If kiridasi(jj).CmdData(thisAtMarkIndex - 2) = Space(1) Then
                            nextThisSubName = Mid(kiridasi(jj).CmdData, nextAtMarkIndex)
                        Else
                            Continue For
                        End If
                        ' Names compare case-sensitively, and only the first later duplicate of
                        ' each header is reported.
                        If nowThisSubName.Equals(nextThisSubName) Then
                            LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(jj).RowNo)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' 256以上ステップ数チェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <param name="CompileMaxStep">設定されているコンパイルマックスステップ数</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckOverStep(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String, ByVal CompileMaxStep As Integer)
        Dim nowStep As Integer = 0

        For ii As Integer = 0 To UBound(kiridasi)
            ' Label entries take no step, matching ExeCompile, which emits no record for them.
            If kiridasi(ii).CmdData(0) = "@" Then
                Continue For
            Else
                nowStep = nowStep + 1
                ' With a limit of 256, the 257th command entry adds one error and the scan stops.
                If nowStep > CompileMaxStep Then            '設定されているコンパイルマックスステップ
                    LAD_Base.AddErrListCompile(ErrList, errKey, CompileMaxStep)
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 未定義訓令使用チェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckUndefindCommand(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal compTable() As LAD_Base.TBL_COMPILE, ByVal errKey As String, ByVal paraVer As String, ByVal Host As IL5A_Host)
        Dim splitCmd() As String = Nothing
        Dim requiredLength As Integer = 0
        Dim thisCmdNo As Integer = 0
        Dim targetCommand As String
        Dim tempCmd() As String
        Dim tempIndex As Int32
        Dim ii As Integer
        Dim jj As Integer

        For ii = 0 To UBound(kiridasi)
            ' A label entry needs one token. A known command needs two tokens when its operand
            ' type takes a separate argument (CmdOperand, Order, LabelStep, BitValue). An unknown
            ' command is reported and skipped.
            If kiridasi(ii).CmdData.IndexOf("@") = 0 Then
                requiredLength = 1
            ElseIf IsExistCommand(kiridasi(ii).CmdData, compTable, thisCmdNo) Then
                If compTable(thisCmdNo).Operand = LAD_Base.OperandType.CmdOperand _
                        Or compTable(thisCmdNo).Operand = LAD_Base.OperandType.Order _
                        Or compTable(thisCmdNo).Operand = LAD_Base.OperandType.LabelStep _
                        Or compTable(thisCmdNo).Operand = LAD_Base.OperandType.BitValue Then
                    requiredLength = 2
                Else
                    requiredLength = 1
                End If
            Else
                LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                Continue For
            End If
            ' For jump commands an attached label counts as its own token: 'GO@LOOP' becomes
            ' ['GO', '@LOOP'] through a Left/Mid split at the '@', so it meets a two-token
            ' requirement.
            If IsJumpCommand(kiridasi(ii).CmdData) Then
                tempCmd = Split(kiridasi(ii).CmdData, Space(1))
                tempIndex = tempCmd(0).IndexOf("@")
                If tempIndex >= 0 Then
                    ReDim splitCmd(1)
                    splitCmd(0) = Left(tempCmd(0), tempIndex)
                    splitCmd(1) = Mid(tempCmd(0), tempIndex + 1)
                    If tempCmd.Length > 1 Then
                        For jj = 1 To tempCmd.Length - 1
                            ReDim Preserve splitCmd(jj + 1)
                            splitCmd(jj + 1) = tempCmd(jj)
                        Next
                    End If
                Else
                    splitCmd = CType(tempCmd.Clone, String())
                End If
            Else
                splitCmd = Split(kiridasi(ii).CmdData, Space(1))
            End If

            ' Too few tokens, such as a bare 'GO', is reported; the operand check below can add a
            ' second error for the same row.
            If splitCmd.Length < requiredLength Then
                LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
            End If

            If requiredLength <> 1 Then
                ' The operand is everything after the table's command text, trimmed: 'GO @LOOP'
                ' gives '@LOOP'. isEffectiveOperand accepts LabelStep and Order without checking
                ' and needs a Host for CmdOperand.
                targetCommand = kiridasi(ii).CmdData.Substring(compTable(thisCmdNo).NimoniccCommand.Length).Trim()
                If Not isEffectiveOperand(targetCommand, compTable(thisCmdNo).Operand, compTable(thisCmdNo).MinOperand, compTable(thisCmdNo).MaxOperand, Host) Then
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' 不正ラベル使用チェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckIllegalLableChar(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim splitCmd() As String = Nothing

        For ii As Integer = 0 To UBound(kiridasi)
            splitCmd = Split(kiridasi(ii).CmdData, Space(1))
            For Each labelName As String In splitCmd
                ' Every '@' token, whether definition or reference, may hold only ASCII letters,
                ' digits, '_', '@' and characters that StringCheck.IsZenkaku accepts.
                If labelName(0) = "@" Then
                    For Each ch As Char In labelName
                        If (ch < "0" Or ch > "9") And (ch < "A" Or ch > "Z") And (ch < "a" Or ch > "z") And Not (ch = "_") And Not (ch = "@") And Not StringCheck.IsZenkaku(CStr(ch)) Then
                            LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                            ' One error per offending token, so an entry with two bad tokens is
                            ' reported twice.
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
    End Sub
    
    ''' <summary>
    ''' ラベル不要訓令使用チェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckIllegalCommand(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal compTable() As LAD_Base.TBL_COMPILE, ByVal errKey As String)
        Dim splitCmd() As String = Nothing
        Dim iIndex As Integer
        Dim requiredLength As Integer = 0

        For ii As Integer = 0 To UBound(kiridasi)
            ' Same token requirements as CheckUndefindCommand; unknown commands are skipped here
            ' because that check already reports them.
            If kiridasi(ii).CmdData.IndexOf("@") = 0 Then
                requiredLength = 1
            ElseIf IsExistCommand(kiridasi(ii).CmdData, compTable, iIndex) Then
                If compTable(iIndex).Operand = LAD_Base.OperandType.CmdOperand Or _
                        compTable(iIndex).Operand = LAD_Base.OperandType.Order Or _
                        compTable(iIndex).Operand = LAD_Base.OperandType.LabelStep Or _
                        compTable(iIndex).Operand = LAD_Base.OperandType.BitValue Then
                    requiredLength = 2
                Else
                    requiredLength = 1
                End If
            Else
                Continue For
            End If

            splitCmd = Split(kiridasi(ii).CmdData, Space(1))
            ' Extra tokens are an error unless the first extra one starts with '@'. So 'END @X'
            ' passes here and is left to CheckIllegalLabel, while 'END X' is reported.
            If splitCmd.Length > requiredLength Then
                Dim partFalse As Boolean = True
                If splitCmd.Length > requiredLength Then
                    If splitCmd(requiredLength).IndexOf("@") = 0 Then
                        partFalse = False
                    End If
                End If
                If partFalse Then
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 不正ラベルチェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckIllegalLabel(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim atMarkIndex As Integer = -1
        Dim firstLabelName As String = String.Empty
        Dim spaceIndex As Integer
        Dim thisCmd As String
        For ii As Integer = 0 To UBound(kiridasi)
            atMarkIndex = kiridasi(ii).CmdData.IndexOf("@")
            If atMarkIndex >= 0 Then
                ' The trimmed text before the first '@', e.g. 'GO' in 'GO @LOOP'.
                firstLabelName = Trim(Left(kiridasi(ii).CmdData, atMarkIndex))
                ' A label entry followed by a token starting with '@', such as '@A @B', holds two
                ' labels and is reported.
                If kiridasi(ii).CmdData(0) = "@" Then
                    spaceIndex = -1
                    thisCmd = String.Empty
                    thisCmd = kiridasi(ii).CmdData
                    spaceIndex = InStr(thisCmd, Space(1))
                    If spaceIndex > 0 Then
                        If Mid(thisCmd, spaceIndex + 1)(0) = "@" Then
                            LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                        End If
                    End If
                Else
                    ' Otherwise '@' may follow only a jump command or SUB, so 'END @X' is reported
                    ' here.
                    If Not IsJumpCommand(kiridasi(ii).CmdData) And Not CMD_SUB.Equals(UCase(firstLabelName)) Then
                        LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ラベル以後の訓令がありませんチェック
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckNoExistLabel(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim firstCmd As String
        Dim spaceIndex As Integer

        For ii As Integer = 0 To UBound(kiridasi)
            firstCmd = String.Empty
            ' Entries without a space are skipped; a bare 'GO' is caught by the token count in
            ' CheckUndefindCommand.
            spaceIndex = kiridasi(ii).CmdData.IndexOf(Space(1))
            If spaceIndex <> -1 Then
                firstCmd = Left(kiridasi(ii).CmdData, spaceIndex).Trim()
                If Not IsJumpCommand(UCase(firstCmd), False) And Not UCase(firstCmd).Equals(CMD_SUB) Then
                    Continue For
                End If
                ' spaceIndex is 0-based, so Mid position spaceIndex + 2 is the first character
                ' after the space. 'GO LOOP' gives 'LOOP', which lacks the '@' and is reported.
                If Mid(kiridasi(ii).CmdData, spaceIndex + 2).IndexOf("@") <> 0 Then
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 内部にEND訓令がありません
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckNoExistEnd(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        For ii As Integer = 0 To UBound(kiridasi)
            ' Either an exact 'END' entry or any subroutine header satisfies this check; kiridasi
            ' is non-empty here, so its last element exists.
            If kiridasi(ii).CmdData.Equals(CMD_END) Or kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                Return
            End If
        Next

        ' The error is placed on the last entry's row.
        LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(UBound(kiridasi)).RowNo)
    End Sub


    ''' <summary>
    ''' END訓令がSUB訓令より先にありSUB処理がありません
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckBeforeSubForEnd(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim mainAppli As Boolean = False

        For ii As Integer = 0 To UBound(kiridasi)
            If kiridasi(ii).CmdData.Equals(CMD_END) Then
                mainAppli = True
            ElseIf kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                If mainAppli Then
                    Exit For
                Else
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 内部にEND訓令があるのにSUB訓令があります
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckExistSubEnd(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim mainAppli As Boolean = False

        For ii As Integer = 0 To UBound(kiridasi)
            ' Each END that appears after a subroutine header is reported, one error per such END.
            If kiridasi(ii).CmdData.Equals(CMD_END) Then
                If mainAppli Then
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                End If
            ElseIf kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                mainAppli = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' 使用されていないラベルがあります
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckUndefinedLabel(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim useLabel() As String
        Dim findLabel As Boolean = False

        For ii As Integer = 0 To UBound(kiridasi)
            useLabel = Nothing
            findLabel = False

            ' Splitting on '@' gives the command before the label and the name after it. Only GO
            ' and GIF references are checked here; subroutine calls are checked in
            ' CheckUndefinedSub.
            useLabel = Split(kiridasi(ii).CmdData, "@")
            If useLabel.Length = 1 Then
                Continue For
            Else
                If Not UCase(useLabel(0)).Trim().Equals(CMD_GO) And Not UCase(useLabel(0)).Trim().Equals(CMD_GIF) Then
                    Continue For
                End If
                ' The '@' is put back so the name matches label entries: 'GO @LOOP' looks for
                ' '@LOOP'.
                useLabel(1) = "@" + useLabel(1)
                findLabel = True

                ' A definition is an entry equal to the name, or starting with it followed by a
                ' space, so '@LOOP2' does not define '@LOOP'. The StartsWith branch runs only when
                ' the entry is longer than the name, so the index is in range.
                For jj As Integer = 0 To UBound(kiridasi)
                    If kiridasi(jj).CmdData.Equals(useLabel(1)) Then
                        findLabel = False
                    ElseIf kiridasi(jj).CmdData.StartsWith(useLabel(1)) Then
                        If kiridasi(jj).CmdData(useLabel(1).Length) = Space(1) Then
                            findLabel = False
                        End If
                    End If
                Next
                If findLabel Then
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' 使用されていないサブラベルがあります
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckUndefinedSub(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim useSub() As String
        Dim findSub As Boolean = False

        For ii As Integer = 0 To UBound(kiridasi)
            useSub = Nothing
            findSub = False

            useSub = Split(kiridasi(ii).CmdData, Space(1))
            If useSub.Length = 1 Then
                Continue For
            Else
                ' First tokens are compared case-sensitively with GOSUB and GIFSUB; only targets
                ' starting with '@' are checked here, and others are left to CheckNoExistLabel.
                If Not useSub(0).Equals(CMD_GOSUB) And Not useSub(0).Equals(CMD_GIFSUB) Then
                    Continue For
                End If
                If useSub(1).IndexOf("@") = 0 Then
                    findSub = True
                    Dim sub_() As String
                    For jj As Integer = 0 To UBound(kiridasi)
                        sub_ = Nothing
                        sub_ = Split(kiridasi(jj).CmdData, Space(1))
                        If sub_.Length = 1 Then
                            Continue For
                        Else
                            ' A call to '@P' is satisfied only by an entry whose first two tokens
                            ' are exactly 'SUB' and '@P'.
                            If sub_(0).Equals(CMD_SUB) And sub_(1).Equals(useSub(1)) Then
                                findSub = False
                            End If
                        End If
                    Next
                    If findSub Then
                        LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' サブルーチンで無いのにRTN訓令があります
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckExistMainRtn(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        For ii As Integer = 0 To UBound(kiridasi)
            ' Only the main part before the first subroutine header is scanned, and every RTN
            ' there is reported.
            If kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                Return
            End If
            If kiridasi(ii).CmdData.StartsWith(CMD_RTN) Then
                LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' sub内部にRTN訓令がありません
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckNoExistSubRtn(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)

        Dim subApp As Boolean = False

        For ii As Integer = 0 To UBound(kiridasi)
            ' Once a header has been seen, the first RTN after it ends the check, so one RTN
            ' anywhere after the first header satisfies all subroutines.
            If kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                subApp = True
            ElseIf kiridasi(ii).CmdData.StartsWith(CMD_RTN) Then
                If subApp Then
                    Return
                End If
            End If
        Next

        ' When headers exist but no RTN follows, the error goes on the last entry's row; without
        ' subroutines nothing is reported.
        If subApp Then
            LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(UBound(kiridasi)).RowNo)
        End If
    End Sub

    ''' <summary>
    ''' サブルーチン内部でGOSUB訓令を使用しています
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckUseSubGosub(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)

        Dim flg As Boolean = False

        For ii As Integer = 0 To UBound(kiridasi)
            ' flg marks the span from a subroutine header up to the next RTN.
            If kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                flg = True
            ElseIf kiridasi(ii).CmdData.StartsWith(CMD_RTN) Then
                flg = False
            ElseIf kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_GOSUB)) Or _
                    kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_GIFSUB)) Then
                ' Only the first GOSUB or GIFSUB inside such a span is reported; the method then
                ' returns.
                If flg Then
                    LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                    Return
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' go文から次のsubまでの間にsub文がある
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckBetweenGo_MainSub(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, _
                                        ByVal kiridasi() As KIRIDASI, _
                                        ByVal errKey As String)
        Dim labelIsSub As Integer = 0
        Dim subApp As Integer = 0
        Dim gotoCall() As String = Nothing
        Dim labelSubCheck As Integer = 0

        For ii As Integer = 0 To UBound(kiridasi)
            gotoCall = Nothing
            ' subApp becomes 1 once a subroutine header has been passed and stays 1, so everything
            ' after the first header counts as one subroutine region.
            If kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                subApp = 1
            End If
            If kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_GO)) Or _
                    kiridasi(ii).CmdData.StartsWith(GetAddCmdAt(CMD_GIF)) Then
                labelSubCheck = 0
                gotoCall = Split(kiridasi(ii).CmdData, Space(1))
                ' The inner scan sets labelSubCheck to 1 after the first header, recording which
                ' region the matching label entry lies in.
                For jj As Integer = 0 To UBound(kiridasi)
                    If kiridasi(jj).CmdData.StartsWith(GetAddCmdAt(CMD_SUB)) Then
                        labelSubCheck = 1
                    End If
                    ' gotoCall(1) is the target token, e.g. '@A' from 'GO @A'. It is compared with
                    ' whole entries, so it matches the split label entry '@A'.
                    If gotoCall(1).Equals(kiridasi(jj).CmdData) Then
                        ' A jump to a label in the other region is reported: 'GO @A' before the
                        ' first header, with '@A' after it, gives labelSubCheck 1 against subApp
                        ' 0.
                        If labelSubCheck <> subApp Then
                            LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                        End If

                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' ラベルが11文字を超えるものがあります
    ''' </summary>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="kiridasi">確認するコンパイルデータの文字列</param>
    ''' <param name="errKey">表示するエラーメッセージ用キー</param>
    ''' <remarks>メッセージIDでエラーを設定</remarks>
    Private Sub CheckOverLabelChar(ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal kiridasi() As KIRIDASI, ByVal errKey As String)
        Dim splitCmd() As String = Nothing

        For ii As Integer = 0 To UBound(kiridasi)
            splitCmd = Split(kiridasi(ii).CmdData, Space(1))
            For Each labelName As String In splitCmd
                If labelName(0) = "@" Then
                    ' The length includes the '@', so at most ten name characters are allowed:
                    ' '@ABCDEFGHIJ' (11) passes and '@ABCDEFGHIJK' (12) is reported.
                    If labelName.Length > 11 Then
                        LAD_Base.AddErrListCompile(ErrList, errKey, kiridasi(ii).RowNo)
                    End If
                End If
            Next
        Next
    End Sub


    '''<summary>
    ''' コマンドがjump訓令かを確認
    ''' </summary>
    ''' <param name="TargetCommand">調査対象訓令文字列</param>
    ''' <returns>Jump訓令かどうか</returns>
    ''' <remarks>調査するコマンドライン込のコマンドもしくはコマンド記行の「@」以後の文字列</remarks>
    Private Function IsJumpCommand(ByVal TargetCommand As String, Optional ByVal isAtMark As Boolean = True) As Boolean
        Dim splitCmd() As String
        TargetCommand = UCase(TargetCommand)
        ' With isAtMark, the text before the first '@' is tested, so 'gosub @p' and 'GO@L' both
        ' count. Without it, the whole string must equal the keyword after upper-casing and
        ' trimming.
        If isAtMark Then
            splitCmd = Split(TargetCommand, "@")
        Else
            ReDim splitCmd(0)
            splitCmd(0) = TargetCommand
        End If
        If UCase(splitCmd(0)).Trim().Equals(CMD_GO) Or UCase(splitCmd(0)).Trim().Equals(CMD_GIF) Or _
                UCase(splitCmd(0)).Trim().Equals(CMD_GOSUB) Or UCase(splitCmd(0)).Trim().Equals(CMD_GIFSUB) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 訓令に@を末尾につけて返す。
    ''' </summary>
    ''' <param name="TargetCommand">@をつけた訓令を返すコマンド</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetAddCmdAt(ByVal TargetCommand As String) As String
        ' 'SUB' gives 'SUB @'. Callers use the result with StartsWith, which is case-sensitive and
        ' relies on ConvSpaceOne leaving exactly one space.
        Return TargetCommand & Space(1) & "@"
    End Function

    ' ■コンパイル実行関連メソッド
    ''' <summary>
    ''' コンパイル実行メソッド
    ''' </summary>
    ''' <param name="compData">コンパイルデータを格納する変数（参照渡し）</param>
    ''' <param name="kiridasiData">コンパイルデータ文字列</param>
    ''' <param name="ErrList">不正訓令リスト</param>
    ''' <param name="compTable">コンパイルテーブル</param>
    ''' <param name="Host">パラメータを比較するHost</param>
    ''' <returns>成否</returns>
    ''' <remarks>コンパイルデータを配列に格納する</remarks>
    Private Function ExeCompile(ByRef compData() As LadderConvert.COMPILE_DATA, ByVal kiridasiData() As KIRIDASI, ByRef ErrList() As LAD_Base.COMP_ERROR_DATA, ByVal compTable() As LAD_Base.TBL_COMPILE, ByVal Host As IL5A_Host) As Boolean
        Dim mainLoopCount As Integer = 0
        Dim subLoopCount As Integer = 0
        Dim compCmdNum As Integer = -1

        ' compData starts with one element, so it is not Nothing after this call even when every
        ' entry is a label.
        ReDim compData(mainLoopCount)
        For ii As Integer = 0 To kiridasiData.Length() - 1

            ' Labels produce no record, matching the step numbering in GetLableStepNum and
            ' CheckOverStep.
            If kiridasiData(ii).CmdData(0) = "@" Then
                Continue For
            End If
            ReDim Preserve compData(mainLoopCount)
            compCmdNum = -1

            ' IsNoCompileErr already reports unknown commands as ERMSG21, so a miss here is
            ' reported with the generic ERMSG99 and compilation stops.
            If Not IsExistCommand(kiridasiData(ii).CmdData, compTable, compCmdNum) Then
                LAD_Base.AddErrListCompile(ErrList, "ERMSG99", kiridasiData(ii).RowNo)     '「考えられない、何かのエラー」
                Return False
            End If

            compData(mainLoopCount).OpeCode = compTable(compCmdNum).OpeCode
            ' -1 is the failure marker, so an operand that legitimately computes to -1, such as a
            ' CmdAfterValueMinus value of 0, is also rejected here.
            compData(mainLoopCount).Operand = GetOperand(compTable(compCmdNum).Operand, kiridasiData, ii, compTable(compCmdNum), subLoopCount, ParaVer, Host)
            If compData(mainLoopCount).Operand = -1 Then
                LAD_Base.AddErrListCompile(ErrList, "ERMSG99", kiridasiData(ii).RowNo)       '「考えられない、何かのエラー」
                Return False
            End If

            compData(mainLoopCount).Command = kiridasiData(ii).CmdData

            ' Each Order-type command takes the next sequence number across the whole program: the
            ' first gets 0, the second 1, and so on.
            If compTable(compCmdNum).Operand = LAD_Base.OperandType.Order Then
                subLoopCount += 1
            End If
            mainLoopCount += 1
        Next
        Return True
    End Function

    ''' <summary>
    ''' 指定されたオペランドが有効かを調査
    ''' </summary>
    ''' <param name="Operand">調査対象のオペランド</param>
    ''' <param name="OperandType">オペランドの種類</param>
    ''' <param name="MinValue">オペランドの許容最小値</param>
    ''' <param name="MaxValue">オペランドの許容最大値</param>
    ''' <param name="Host">パラメータ確認を行うHost</param>
    ''' <returns>オペランドが有効かどうか</returns>
    ''' <remarks></remarks>
    Private Function isEffectiveOperand(ByVal Operand As String, _
                                        ByVal OperandType As LAD_Base.OperandType, _
                                        ByVal MinValue As Integer, _
                                        ByVal MaxValue As Integer, _
                                        Optional ByVal Host As IL5A_Host = Nothing) As Boolean
        Dim tempInt As Integer = 0
        Dim tempIndex As Integer = 0

        Select Case OperandType
            ' These types are not range-checked here; Order is limited in GetOperand, and labels
            ' are resolved there.
            Case LAD_Base.OperandType.none, LAD_Base.OperandType.なし, LAD_Base.OperandType.Order, LAD_Base.OperandType.LabelStep
                Return True
            Case LAD_Base.OperandType.CmdAfterValue, LAD_Base.OperandType.CmdAfterValueMinus, LAD_Base.OperandType.BitValue
                ' Numeric types need an integer within MinValue to MaxValue inclusive: a range of
                ' 1 to 8 accepts '8' and rejects '0'. Text that does not parse falls through to
                ' the final False.
                If Int32.TryParse(Operand, tempInt) Then
                    If MinValue <= tempInt And tempInt <= MaxValue Then
                        Return True
                    Else
                        Return False
                    End If
                End If

            Case LAD_Base.OperandType.CmdOperand
                ' A symbolic operand is valid only if Host resolves it to a parameter number of 1
                ' or more, using this instance's ParaVer and dllType.
                If IsNothing(Host) Then
                    Return False
                End If
                If Not Host.PAR_GetParameterNoBySign(Operand, tempIndex, ParaVer, dllType) Then
                    Return False
                End If
                If tempIndex >= 1 Then
                    Return True
                Else
                    Return False
                End If

            Case Else
        End Select

        Return False
    End Function

    ''' <summary>
    ''' 指定されたラベルからコマンドへの参照をReturnする
    ''' </summary>
    ''' <param name="operandType">コマンドへの参照を求めるコマンド等のオペランドタイプ</param>
    ''' <param name="kiridasiData">検索するコンパイルデータの文字列</param>
    ''' <param name="kiridasiIndex">基準とする行index</param>
    ''' <param name="compCmd">code一覧を持つクラス</param>
    ''' <param name="SubCmdNum">sub name一覧を持つクラス</param>
    ''' <param name="paraVer">code番号取得に使うパラメータバージョン</param>
    ''' <param name="Host">パラメータを持つIL5A_Host</param>
    ''' <returns></returns>
    ''' <remarks>コマンドに対して、コンパイル時必要な数値を返す</remarks>
    Private Function GetOperand(ByVal operandType As LAD_Base.OperandType, ByVal kiridasiData() As KIRIDASI, ByVal kiridasiIndex As Integer, ByVal compCmd As LAD_Base.TBL_COMPILE, ByVal SubCmdNum As Integer, ByVal paraVer As String, ByVal Host As IL5A_Host) As Integer
        Dim splitStringArray() As String
        Dim labelSearchIndex As Integer = -1
        Dim targetSubIndexNum As Integer
        Select Case operandType
            Case LAD_Base.OperandType.none
                ' none yields the failure marker, so a command of that type never compiles, while
                ' なし compiles with operand 0.
                Return (-1)
            Case LAD_Base.OperandType.なし
                Return 0
            Case LAD_Base.OperandType.CmdAfterValue
                '各コマンドにおいて、値がコマンドの直後に設定可能なもので"数値"を返す
                Dim addCmdNum As String = kiridasiData(kiridasiIndex).CmdData.Substring(compCmd.NimoniccCommand.Length)
                If IsNumeric(addCmdNum) Then
                    Return Int32.Parse(addCmdNum)
                Else
                    Return -1
                End If
            Case LAD_Base.OperandType.CmdAfterValueMinus
                Dim addCmdNum As String = kiridasiData(kiridasiIndex).CmdData.Substring(compCmd.NimoniccCommand.Length)
                If IsNumeric(addCmdNum) Then
                    Return (Int32.Parse(addCmdNum) - 1)
                Else
                    Return -1
                End If
            Case LAD_Base.OperandType.CmdOperand
                ''Mov	( 2k	20	) D0001	G1001　の場合
                ''D0001の「D0001」を返す
                splitStringArray = Split(kiridasiData(kiridasiIndex).CmdData, Space(1))
                If splitStringArray.Length >= 2 Then
                    Dim GetIndex As Integer = 0
                    If Not Host.PAR_GetParameterNoBySign(splitStringArray(1), GetIndex, paraVer, dllType) Then
                        Return (-1)
                    End If
                    Return GetIndex
                Else
                    Return (-1)

                End If
            Case LAD_Base.OperandType.Order
                'SUBと訓令用の番号を返す
                If SubCmdNum <= compCmd.MaxOperand Then
                    Return SubCmdNum
                Else
                    Return (-1)
                End If
            Case LAD_Base.OperandType.LabelStep
                targetSubIndexNum = -1
                splitStringArray = Split(kiridasiData(kiridasiIndex).CmdData, "@")
                If splitStringArray.Length < 2 Then
                    Return (-1)
                End If
                ' GO and GIF look for a label entry (token 0 equal to '@name'), while GOSUB and
                ' GIFSUB look for 'SUB @name' (token 1). Only the text between the first and
                ' second '@' becomes the name.
                If UCase(splitStringArray(0)).Trim().Equals(CMD_GO) Or UCase(splitStringArray(0)).Trim().Equals(CMD_GIF) Then
                    targetSubIndexNum = 0
                Else
                    targetSubIndexNum = 1
                End If
                labelSearchIndex = GetLableStepNum("@" + splitStringArray(1), kiridasiData, targetSubIndexNum)
                Return labelSearchIndex

            Case LAD_Base.OperandType.BitValue
                Dim addCmdNum As String
                splitStringArray = Split(kiridasiData(kiridasiIndex).CmdData, Space(1))
                If splitStringArray.Length >= 2 Then
                    addCmdNum = splitStringArray(1)
                Else
                    Return (-1)
                End If

                If IsNumeric(addCmdNum) Then
                    ' The second token is read as 1-based and returned 0-based: '5' gives 4.
                    Return (Int32.Parse(addCmdNum) - 1)
                Else
                    Return -1
                End If

            Case Else
                'ないはず
                Return (-1)
        End Select
    End Function

    ''' <summary>
    ''' Int16の値をキャストしながらbyte配列にいれて"2"増加する
    ''' </summary>
    ''' <param name="SourceArray">格納するbyte配列</param>
    ''' <param name="intValue">格納する二バイト分のint変数</param>
    ''' <param name="index">格納を開始する"byte配列"のindex</param>
    ''' <remarks></remarks>
    Private Sub SetInt16Data(ByRef SourceArray() As Byte, ByVal intValue As Integer, ByRef index As Integer)
        ' BitConverter.GetBytes returns the Integer's four bytes in machine byte order, and only
        ' the first two are stored. On little-endian machines that is the low 16 bits: 300 gives
        ' 2C 01 and -1 gives FF FF.
        Dim byteArray() As Byte = BitConverter.GetBytes(intValue)

        ' index is ByRef and advances by two, so consecutive calls fill the buffer back to back.
        SourceArray(index) = byteArray(0)
        index += 1
        SourceArray(index) = byteArray(1)
        index += 1

    End Sub

    ''' <summary>
    ''' ステップ数を取得する
    ''' </summary>
    ''' <param name="LabelName">検索するラベル名</param>
    ''' <param name="kiridasiData">検索するコマンドファイル</param>
    ''' <param name="FindIndex">検索する場所の要素番号</param>
    ''' <returns></returns>
    ''' <remarks>指定されたオペランドが存在する行数を返す</remarks>
    Private Function GetLableStepNum(ByVal LabelName As String, ByVal kiridasiData() As KIRIDASI, ByVal FindIndex As Integer) As Integer
        Dim stepIndex As Integer = 0
        Dim splitString() As String = Nothing
        For ii As Integer = 0 To kiridasiData.Length - 1
            ' stepIndex counts the command entries up to and including this one; labels are not
            ' counted.
            If kiridasiData(ii).CmdData(0) <> "@" Then
                stepIndex += 1
            End If
            splitString = Split(kiridasiData(ii).CmdData, Space(1))
            If splitString.Length > FindIndex Then
                If LabelName.Equals(splitString(FindIndex)) Then
                    If FindIndex = 0 Then
                        ' At a label entry that count is the 0-based position of the next command
                        ' record: for entries A, B, '@L', C it returns 2, the index of C in
                        ' compData.
                        Return stepIndex
                    ElseIf FindIndex = 1 Then
                        If splitString(0).Equals(CMD_SUB) Then
                            ' A 'SUB @P' header is itself a command and is already counted, so one
                            ' is subtracted to return its own position: for entries A, 'SUB @P'
                            ' the result is 1.
                            Return (stepIndex - 1)          '' SUBとして認める
                        End If
                    End If
                End If
            End If
        Next
        ' Not found gives -1, which ExeCompile treats as failure.
        Return (-1)
    End Function

    ' ■ファイルアクセス関連
    ''' <summary>
    ''' ファイルを全て読み込む関数
    ''' </summary>
    ''' <param name="FilePath">読み込むファイル名</param>
    ''' <returns>読み込まれたデータ配列／Nothing：例外発生</returns>
    ''' <remarks>ファイルにアクセスして全てのデータをReturnする</remarks>
    Private Function ReadFile(ByVal FilePath As String) As String()
        Try
            ' Reads with the platform's default encoding; any exception, such as a missing file,
            ' yields Nothing, and ConvCompileClass then returns False.
            Dim FILEDATA As String() = System.IO.File.ReadAllLines(FilePath, System.Text.Encoding.Default)
            Return FILEDATA
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
