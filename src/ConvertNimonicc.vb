''' <summary>
''' Converts ladder sheets into a flat array of mnemonic text lines; a sheet is a grid of command
''' cells joined by vertical up and down lines. ConvNimoniccData walks each sheet,
''' GetNimoniccSheetData splits a sheet into circuits, and GetNimoniccCircuitData scans one circuit
''' cell by cell, emitting each command's text from a table through GetCommandNimonicc. At vertical
''' lines, SearchElementStartColIndex (line going down) or CircuitElementEnd (line going up) emit
''' ORLDL or ANDLDL to combine blocks and PUSHL at branch points. After an output, AddPUSHCmd moves
''' the cursor to the next output branch, emitting STCRDL or POPL. All of these share one
''' NimoniccConvElement passed ByRef, and any False return aborts the whole conversion.
''' </summary>
Public Class ConvertNimonicc

    ''' <summary>
    ''' Fixed mnemonic lines written directly rather than through the command table: block
    ''' combination (ORLDL, ANDLDL), branch stack (PUSHL, STCRDL, POPL), comment lines (NLL) and
    ''' section terminators.
    ''' </summary>
    Private Const CMD_ORLDL As String = "ORLDL"
    Private Const CMD_PUSHL As String = "PUSHL"
    Private Const CMD_POPL As String = "POPL"
    Private Const CMD_STCRDL As String = "STCRDL"
    Private Const CMD_ANDLDL As String = "ANDLDL"
    Private Const CMD_INENDL As String = "INENDL"
    Private Const CMD_USER_START As String = "USER_START"
    Private Const CMD_OUTENDL As String = "OUTENDL"
    Private Const CMD_END As String = "END"
    Private Const CMD_NLL As String = "NLL"

    ''' <summary>
    ''' Supplies the cell and command queries: target-row check, core command info and cell command
    ''' test. It is created in New and can be replaced through SubOwner.
    ''' </summary>
    Dim substanceOwner As LAD_Base
    Dim NimoniccFilaPath As String = String.Empty
    ''' <summary>
    ''' Selects, together with the parameter version, which mnemonic table GetNimoniccValue loads.
    ''' </summary>
    Dim dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None

    Public WriteOnly Property SubOwner() As LAD_Base
        Set(ByVal value As LAD_Base)
            substanceOwner = value
        End Set
    End Property

    ''' <summary>
    ''' The DLL type can only be set here, so it stays fixed for the lifetime of the instance.
    ''' </summary>
    Public Sub New(ByVal setDllType As IL5A_Host.DLLType)
        substanceOwner = New LAD_Base
        dllType = setDllType
    End Sub

    ''' <summary>
    ''' Appends the mnemonics of every sheet to NimoniccData in order and closes with one END line.
    ''' Existing contents of NimoniccData are kept and extended. Returns False as soon as a sheet
    ''' fails, and lines already appended stay in the array.
    ''' </summary>
    Public Function ConvNimoniccData(ByRef NimoniccData() As String, ByRef errNimonicc() As LAD_Base.Nimonicc_ERROR_DATA _
                                     , ByVal LadderCampasData() As IL5A_LAD.LadderClass, ByVal ParaVer As String) As Boolean

        Dim Cnt As Integer
        ' Terminator per sheet index: sheet 0 ends with INENDL, sheet 1 with USER_START and sheet
        ' 2 with OUTENDL, so at most three sheets can be converted.
        Dim EndCmd() As String = {CMD_INENDL, CMD_USER_START, CMD_OUTENDL}

        For Cnt = 0 To LadderCampasData.Length - 1

            If Not GetNimoniccSheetData(NimoniccData, errNimonicc, LadderCampasData(Cnt), Cnt, ParaVer) Then
                Return False
            End If

            If Not AddNimoniccData(NimoniccData, EndCmd(Cnt)) Then
                Return False
            End If

        Next

        ' Can only still be Nothing when no sheets were given and the caller passed Nothing, since
        ' every append allocates the array.
        If IsNothing(NimoniccData) Then
            Return False
        End If

        If Not AddNimoniccData(NimoniccData, CMD_END) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Scans rows top to bottom. A row that is not a conversion target advances by one; if column 0
    ''' of that row holds a comment command with text, it produces an "NLL &lt;comment&gt;" line. A
    ''' target row starts a circuit, and GetNimoniccCircuitData receives cnt ByRef and sets it to
    ''' the row after the circuit's last row, which is how this loop skips the rows it consumed.
    ''' </summary>
    Private Function GetNimoniccSheetData(ByRef NimoniccData() As String, ByRef errNimonicc() As LAD_Base.Nimonicc_ERROR_DATA _
                                          , ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal LadSheetType As Integer, ByVal ParaVer As String) As Boolean

        Dim Ret As Boolean = True
        Dim cnt As Integer = 0

        While cnt < LadCampasData.MaxInputRow

            If substanceOwner.isCheckTargetRow(LadCampasData, cnt) = False Then

                If LadCampasData.CellInfo(cnt, 0).commandNo = LAD_Base.CommandNoList.Comment Then
                    If String.IsNullOrEmpty(LadCampasData.RowComment(cnt)) = False Then
                        AddNimoniccData(NimoniccData, CMD_NLL & Space(1) & LadCampasData.RowComment(cnt))
                    End If
                End If

                cnt += 1
            Else
                ' Each circuit gets a fresh cursor at column 0 of its first row in LD state.
                Dim NimoniccConvElement As New NimoniccConvElement(cnt)

                If GetNimoniccCircuitData(NimoniccConvElement, NimoniccData, cnt, LadCampasData, ParaVer) = False Then
                    Return False
                End If
            End If
        End While

        Return True

    End Function

    ''' <summary>
    ''' Walks one circuit left to right, starting at its first row, and appends each cell's command
    ''' text. An input advances the column by its cell width, and a vertical line at its last cell
    ''' hands control to the down-branch or up-join routine, which moves RowNo and ColNo itself. An
    ''' output triggers AddPUSHCmd, which either ends the circuit or repositions the cursor onto the
    ''' next output branch. startRowNo is both the lowest row an output may sit on and, on success,
    ''' the caller's next row.
    ''' </summary>
    Private Function GetNimoniccCircuitData(ByRef ConvElement As NimoniccConvElement, ByRef NimoniccData() As String, ByRef startRowNo As Integer, ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal ParaVer As String) As Boolean
        Dim a() As String = Nothing
        Dim b As Nullable(Of IL5A_LAD.TS_LADDER_COMMAND)
        Dim Up As Boolean = False
        Dim Down As Boolean = False
        Dim row As IList(Of Integer)
        Dim checkNum As Integer = 0
        Dim result As PushResult

        ' Elements 0 and 1 are the first and last rows of the circuit; the last row bounds the row
        ' scans done by IsExistPush.
        row = LadCampasData.GetOneCircuitRowArea(ConvElement.RowNo)
        ConvElement.ConvertStartRowNo = row(0)
        ConvElement.ConvertEndRowNo = row(1)
        ConvElement.InitData()

        While UBound(LadCampasData.CellInfo, 2) >= ConvElement.ColNo And _
            UBound(LadCampasData.CellInfo, 1) >= ConvElement.RowNo

            b = substanceOwner.GetCoreCommandInfo(LadCampasData, ConvElement.RowNo, ConvElement.ColNo)

            ' Returns Nothing when there is no template or the template is @NO_CONVERT@; nothing
            ' is appended then, but the cell is still traversed. The table lookup may also change
            ' FLAGState.
            a = GetCommandNimonicc(LadCampasData, ConvElement.RowNo, ConvElement.ColNo, ConvElement.FLAGState, b, ParaVer)

            If (IsNothing(a) = False) Then

                If AddNimoniccData(NimoniccData, a) = False Then
                    Return False
                End If

            End If

            ' An output must lie on startRowNo or above it; reaching one on a lower row means the
            ' branch structure could not be expressed.
            If b.Value.CmdPutType = IL5A_LAD.InputOrOutPut.output Then
                If ConvElement.RowNo > startRowNo Then
                    Return False
                End If
                result = AddPUSHCmd(NimoniccData, ConvElement, startRowNo, LadCampasData)
                If result = PushResult.ErrorResult Then
                    Return False
                ElseIf result = PushResult.EndResult Then
                    Exit While
                Else
                    Continue While
                End If
            Else
                If b.Value.CmdNo = LAD_Base.CommandNoList.None Then

                    ' For an empty cell the vertical-line test is made at origin plus UseCellNum,
                    ' e.g. ColNo 4, myOrder 0, UseCellNum 1 tests column 5. An empty cell with no
                    ' vertical line there ends the conversion with False.
                    checkNum = ConvElement.ColNo - LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo).myOrder + b.Value.UseCellNum

                    Up = LadCampasData.CellInfo(ConvElement.RowNo, checkNum).isUpLine
                    Down = LadCampasData.CellInfo(ConvElement.RowNo, checkNum).isDownLine

                    ConvElement.ColNo = ConvElement.ColNo + 1

                    If Up = False And Down = False Then
                        Return False
                    End If
                Else
                    ' For a command the test is made at its last cell, e.g. ColNo 3, myOrder 0,
                    ' UseCellNum 2 tests column 4 and then moves the cursor to column 5. With no
                    ' vertical line there, the next command on the same row follows in series.
                    checkNum = ConvElement.ColNo - LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo).myOrder + b.Value.UseCellNum - 1
                    Up = LadCampasData.CellInfo(ConvElement.RowNo, checkNum).isUpLine
                    Down = LadCampasData.CellInfo(ConvElement.RowNo, checkNum).isDownLine

                    ConvElement.ColNo = ConvElement.ColNo + b.Value.UseCellNum

                    If Up = False And Down = False Then
                        Continue While
                    End If
                End If

                ' A down line takes precedence over an up line on the same cell.
                If Down = True Then
                    b = substanceOwner.GetCoreCommandInfo(LadCampasData, ConvElement.RowNo, ConvElement.ColNo)

                    ' When the command after the junction is a counter or shift command, -1 tells
                    ' SearchElementStartColIndex to treat the lower row as an independent block
                    ' rather than an OR branch.
                    If b.Value.CmdNo = LAD_Base.CommandNoList.CNTCommand Or b.Value.CmdNo = LAD_Base.CommandNoList.ShiftCommand Then
                        startRowNo = -1
                    End If
                    If SearchElementStartColIndex(NimoniccData, ConvElement, LadCampasData, startRowNo) = False Then
                        Return False
                    End If
                Else
                    If CircuitElementEnd(NimoniccData, ConvElement, LadCampasData, startRowNo) = False Then
                        Return False
                    End If
                End If
            End If
        End While

        ' Leaving the loop because the column ran past the grid means no output closed the
        ' circuit.
        If UBound(LadCampasData.CellInfo, 2) < ConvElement.ColNo Then
            Return False
        End If

        ' Hands the next unscanned row back to GetNimoniccSheetData.
        startRowNo = ConvElement.ConvertEndRowNo + 1

        Return True

    End Function

    ''' <summary>
    ''' Scans the cursor's row rightward from the cursor column without moving the cursor. Returns
    ''' ExistPush if an output is reached first, and NotExistPush if an input whose last cell
    ''' carries an up line comes first or the start cell itself is empty or outside the circuit.
    ''' Returns ErrorPush when an empty cell or the circuit end is hit after at least one command.
    ''' In the up-line case it keeps the rightmost such end column in EndColNo and sets Flg_LD,
    ''' which CircuitElementEnd uses to open a new LD block.
    ''' </summary>
    Private Function IsExistPush(ByVal LadCampasData As IL5A_LAD.LadderClass, ByRef ConvElement As NimoniccConvElement) As PushState
        Dim RowNo As Integer = ConvElement.RowNo
        Dim ColNo As Integer = ConvElement.ColNo
        Dim row As IList(Of Integer)
        Dim ret As PushState
        Dim nowCmdInfo As Nullable(Of IL5A_LAD.TS_LADDER_COMMAND)
        Dim retFLG As Boolean = False
        Dim LineCheckColNo As Integer
        Dim endColNo As Integer

        row = LadCampasData.GetOneCircuitRowArea(ConvElement.RowNo)

        While RowNo < IL5A_LAD.L5A_DataLadder.LADDER_ROW_COUNT

            If LadCampasData.CellInfo(RowNo, ColNo).commandNo = LAD_Base.CommandNoList.None Or RowNo > ConvElement.ConvertEndRowNo Then
                If ColNo = ConvElement.ColNo Then
                    Return PushState.NotExistPush
                Else
                    Return PushState.ErrorPush
                End If
            Else
                nowCmdInfo = substanceOwner.GetCoreCommandInfo(LadCampasData, RowNo, ColNo)

                If nowCmdInfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.input Then
                    ' Last cell of the input, e.g. ColNo 6, myOrder 0, UseCellNum 3 checks column
                    ' 8 and records 8 as its end column.
                    LineCheckColNo = ColNo - LadCampasData.CellInfo(RowNo, ColNo).myOrder + (nowCmdInfo.Value.UseCellNum - 1)
                    If LadCampasData.CellInfo(RowNo, LineCheckColNo).isUpLine Then
                        endColNo = ColNo + nowCmdInfo.Value.UseCellNum - 1
                        If ConvElement.EndColNo < endColNo Then
                            ConvElement.EndColNo = endColNo
                            ConvElement.Flg_LD = True
                        End If
                        Return PushState.NotExistPush
                    Else
                        ColNo += nowCmdInfo.Value.UseCellNum
                    End If
                ElseIf nowCmdInfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.output Then
                    Return PushState.ExistPush
                End If
            End If
        End While

        ' Only reached when the start row is already at or past LADDER_ROW_COUNT; ret then keeps
        ' its default 0, which is NotExistPush.
        If RowNo > row(1) Then
            Return PushState.ErrorPush
        End If
        Return ret

    End Function

    ''' <summary>
    ''' Pushes the cursor column as a branch point, e.g. from PushCount 0 the column goes to
    ''' PushBuffer(0) and the count becomes 1. Past PUSH_MAXCOUNT it returns False, with the count
    ''' already incremented.
    ''' </summary>
    Private Function AddPushBuffer(ByRef ConvElement As NimoniccConvElement) As Boolean

        ConvElement.PushCount += 1

        If ConvElement.PushCount <= LAD_Base.PUSH_MAXCOUNT Then
            ReDim Preserve ConvElement.PushBuffer(ConvElement.PushCount - 1)

            ConvElement.PushBuffer(ConvElement.PushCount - 1) = ConvElement.ColNo
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Lets the cursor reach a new lowest row only while it stays fewer than CIRCUIT_MAXROWNUM rows
    ''' below StartRowNo; rows not below MaxRowNo are always accepted. If CIRCUIT_MAXROWNUM were 5,
    ''' StartRowNo 10 would accept row 14 but reject row 15.
    ''' </summary>
    Private Function UpdateMaxRowNo(ByRef ConvElement As NimoniccConvElement, ByVal StartRowNo As Integer) As Boolean

        If ConvElement.RowNo > ConvElement.MaxRowNo Then
            If ConvElement.RowNo - StartRowNo < LAD_Base.CIRCUIT_MAXROWNUM Then
                ConvElement.MaxRowNo = ConvElement.RowNo
                Return True
            Else
                Return False
            End If
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Handles a down line at the end of an input. It moves one row down and walks left to where
    ''' the lower branch leaves the upper row (an up line or column 0), leaving ColNo at the
    ''' branch's first column. Along the way each non-line command steps FLAGState back from OR to
    ''' LD or from AND to OR. Depending on how this branch lies against the previous block, it then
    ''' emits pending ORLDL and ANDLDL lines or treats the branch as nested, and finally records the
    ''' branch as the new previous block.
    ''' </summary>
    Private Function SearchElementStartColIndex(ByRef NimoniccData() As String, ByRef ConvElement As NimoniccConvElement, ByVal LadCampasData As IL5A_LAD.LadderClass, ByRef StartRowNo As Integer) As Boolean
        Dim beforeEndColNumber As Integer
        Dim b As Nullable(Of IL5A_LAD.TS_LADDER_COMMAND) = New Nullable(Of IL5A_LAD.TS_LADDER_COMMAND)
        Dim Up As Boolean = False
        Dim ReturnFlg As Boolean = False
        Dim hikka_ColNo_flg As Boolean = False

        ' When StartRowNo is -1, the row limit is counted from the new row itself.
        ConvElement.RowNo = ConvElement.RowNo + 1
        Dim limitStartRowNo As Integer = StartRowNo
        If StartRowNo = -1 Then
            limitStartRowNo = ConvElement.RowNo
        End If
        If UpdateMaxRowNo(ConvElement, limitStartRowNo) = False Then
            Return False
        End If
        ' Column of the junction, i.e. the last cell of the command just passed.
        beforeEndColNumber = ConvElement.ColNo - 1

        Do
            ConvElement.ColNo = ConvElement.ColNo - 1
            b = substanceOwner.GetCoreCommandInfo(LadCampasData, ConvElement.RowNo, ConvElement.ColNo)

            ' An empty cell on the first step means nothing joins from the left, which is
            ' accepted; meeting one after walking past commands means the branch never rejoined,
            ' which fails.
            If (b.Value.CmdNo = LAD_Base.CommandNoList.None) Then
                If (hikka_ColNo_flg) Then
                    Return False
                Else
                    Return True
                End If

            End If

            If (b.Value.CmdNo <> LAD_Base.CommandNoList.ConnectLine) Then
                If (ConvElement.FLAGState = LAD_Base.FlagList.OR_FLG) Then
                    ConvElement.FLAGState = LAD_Base.FlagList.LD_FLG
                ElseIf (ConvElement.FLAGState = LAD_Base.FlagList.AND_FLG) Then
                    ConvElement.FLAGState = LAD_Base.FlagList.OR_FLG
                End If
            End If

            ' The up line is tested one column left of the command's first cell, e.g. ColNo 7 on a
            ' two-cell command tests column 5 and leaves ColNo at 6.
            Dim checkNum As Integer = ConvElement.ColNo - b.Value.UseCellNum

            If checkNum >= 0 Then
                Up = LadCampasData.CellInfo(ConvElement.RowNo, checkNum _
                                            ).isUpLine
            Else
                Up = False
            End If

            ConvElement.ColNo = ConvElement.ColNo - b.Value.UseCellNum + 1
            If ConvElement.ColNo <= 0 Or Up = True Then
                Exit Do
            End If
            hikka_ColNo_flg = True
        Loop

        ' A walk that ends in AND state cannot be expressed as an OR branch and fails.
        If ConvElement.FLAGState = LAD_Base.FlagList.AND_FLG Then
            Return False
        End If

        ' An independent block (the counter or shift case) must reach column 0. It becomes the new
        ' start row with reset block state, and ReturnFlg keeps it from counting as an OR block.
        If StartRowNo = -1 Then
            If ConvElement.ColNo > 0 Then
                Return False
            End If
            StartRowNo = ConvElement.RowNo
            ConvElement.InitData()
            ReturnFlg = True
        End If

        ' The previous block ends at or left of this junction, so finished blocks are closed by
        ' emitting ORLDL and ANDLDL while their counters exceed the saved check values. This stops
        ' at the previous block's start or the element start column, or when nothing is open.
        ' RowNo_Buffer records the row of the last ANDLDL, otherwise the start row.
        If ConvElement.BeforeCircuitEndColNo <= beforeEndColNumber Then

            Do
                If ConvElement.ORLDState > ConvElement.ORLD_CheckNum Then
                    AddNimoniccData(NimoniccData, CMD_ORLDL)
                    ConvElement.ORLDState = ConvElement.ORLDState - 1
                End If

                If ConvElement.BeforeCircuitStartColNo <= ConvElement.ColNo Then
                    Exit Do
                End If

                If ConvElement.ANDLDState > ConvElement.ANDLD_CheckNum Then
                    AddNimoniccData(NimoniccData, CMD_ANDLDL)
                    ConvElement.ANDLDState = ConvElement.ANDLDState - 1
                    ConvElement.RowNo_Buffer = ConvElement.RowNo
                Else
                    ConvElement.RowNo_Buffer = StartRowNo
                    ConvElement.ElementStartColNo = ConvElement.ColNo
                End If

                If ConvElement.ANDLDState <= ConvElement.ORLDState Then
                    If ConvElement.ANDLDState = 0 And ConvElement.ORLDState = 0 Then
                        Exit Do
                    ElseIf beforeEndColNumber >= ConvElement.ElementEndColNo Then
                        If ConvElement.ORLDState > 0 Then
                            ConvElement.ORLD_CheckNum = ConvElement.ORLDState - 1
                        End If

                        If ConvElement.ElementStartColNo <= ConvElement.ColNo Then
                            Continue Do
                        Else
                            If ConvElement.ANDLDState > 0 Then
                                ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState - 1
                            End If
                        End If
                    Else
                        Return False
                    End If
                Else
                    If ConvElement.ANDLDState = 0 Then
                        Exit Do
                    End If
                    If ConvElement.ANDLDState > 0 Then
                        ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState - 1
                    End If
                End If

                If ConvElement.ElementStartColNo <= ConvElement.ColNo Then
                    Exit Do
                End If
            Loop
        ElseIf ConvElement.BeforeCircuitStartColNo <= ConvElement.ColNo Then

            If ConvElement.ElementEndColNo < ConvElement.BeforeCircuitEndColNo Then
                ConvElement.ElementEndColNo = ConvElement.BeforeCircuitEndColNo
            End If

            ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState

            ConvElement.ORLD_CheckNum = ConvElement.ORLDState

            ConvElement.ElementStartColNo = ConvElement.ColNo

        Else
            ' A branch that starts left of the previous block but joins inside it cannot be nested
            ' and fails.
            Return False
        End If

        ' Each OR branch starting with LD adds one pending ORLDL.
        If ReturnFlg = False Then
            If ConvElement.FLAGState = LAD_Base.FlagList.LD_FLG Then
                ConvElement.ORLDState = ConvElement.ORLDState + 1
            End If
        End If

        ' This branch becomes the previous block for the next junction.
        ConvElement.BeforeCircuitStartColNo = ConvElement.ColNo
        ConvElement.BeforeCircuitEndColNo = beforeEndColNumber

        Return True

    End Function

    ''' <summary>
    ''' Handles an up line after an input. It climbs the vertical line from the current row,
    ''' scanning each row it leaves with IsExistPush, and pushes the junction column once when any
    ''' of those rows reaches an output. It then emits ORLDL or ANDLDL for blocks closing at this
    ''' column, or widens the element when the join is inside the previous block. PUSHL is written
    ''' after those lines, so the push follows the combined result.
    ''' </summary>
    Private Function CircuitElementEnd(ByRef NimoniccData() As String, ByRef ConvElement As NimoniccConvElement, ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal StartRowNo As Integer) As Boolean
        Dim UpPushFlg As Boolean = False
        Dim ret As PushState

        ConvElement.Flg_LD = False
        ' Last column of the element just passed; IsExistPush may raise it when a lower row ends
        ' further right.
        ConvElement.EndColNo = ConvElement.ColNo - 1

Start_Return:
        ret = IsExistPush(LadCampasData, ConvElement)

        If ret = PushState.ErrorPush Then
            Return False
        ElseIf ret = PushState.ExistPush Then
            ConvElement.Flg_LD = False
            If UpPushFlg = False Then
                If (AddPushBuffer(ConvElement) = False) Then
                    Return False
                End If
                UpPushFlg = True
            End If
        End If

        ' The row is decremented after scanning, so the topmost row of the line is not scanned.
        ' Climbing continues while the cell left of the cursor on the new row also carries an up
        ' line.
        ConvElement.RowNo -= 1

        If LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - 1).isUpLine = True Then
            GoTo Start_Return
        End If

        ' The join lies right of the previous block's end, so blocks ending here are collapsed.
        If ConvElement.BeforeCircuitEndColNo < ConvElement.ColNo Then

            Dim FirstStartFlg As Boolean

            If ConvElement.ORLDState > ConvElement.ORLD_CheckNum Then
                AddNimoniccData(NimoniccData, CMD_ORLDL)
                ConvElement.ORLDState = ConvElement.ORLDState - 1
            End If

            FirstStartFlg = False

            Do
                If (FirstStartFlg = True) Then
                    AddNimoniccData(NimoniccData, CMD_ORLDL)
                    ConvElement.ORLDState = ConvElement.ORLDState - 1
                End If
                FirstStartFlg = True

                ' When the join is right of the whole element, the baselines and buffer row are
                ' reset so that every open block may close.
                If ConvElement.ElementEndColNo < ConvElement.ColNo Then
                    ConvElement.ANDLD_CheckNum = 0
                    ConvElement.ElementStartColNo = 0
                    ConvElement.ORLD_CheckNum = 0
                    ConvElement.RowNo_Buffer = StartRowNo
                Else
                    If ConvElement.EndColNo < ConvElement.ColNo Then
                        If ConvElement.ORLDState > 0 Then
                            ConvElement.ORLD_CheckNum = ConvElement.ORLDState - 1
                        Else
                            ConvElement.ORLD_CheckNum = 0
                            ConvElement.RowNo_Buffer = StartRowNo
                        End If
                    End If
                End If

                ' An emitted ANDLDL may raise ANDLD_CheckNum to keep one outer AND block pending
                ' while ORLD blocks remain above the baseline.
                If ConvElement.ANDLDState > ConvElement.ANDLD_CheckNum Then
                    AddNimoniccData(NimoniccData, CMD_ANDLDL)
                    ConvElement.ANDLDState = ConvElement.ANDLDState - 1
                    If ConvElement.ORLDState > ConvElement.ORLD_CheckNum Then
                        If ConvElement.ANDLDState > ConvElement.ORLD_CheckNum Then
                            If ConvElement.ORLD_CheckNum > 0 Or ConvElement.ANDLDState > 1 Then
                                ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState - 1
                            End If
                        End If
                    Else
                        If ConvElement.RowNo_Buffer > ConvElement.RowNo Then
                            ConvElement.RowNo_Buffer = ConvElement.RowNo
                        Else
                            Exit Do
                        End If
                    End If
                Else
                    If ConvElement.RowNo_Buffer > ConvElement.RowNo Then
                        ConvElement.RowNo_Buffer = ConvElement.RowNo
                    Else
                        Exit Do
                    End If

                End If
            Loop While (ConvElement.ORLDState > (ConvElement.RowNo - ConvElement.RowNo_Buffer))
        Else
            ' The join lies inside the previous block, so the element is extended and the current
            ' counts become the baseline, with the element starting one column left of the cursor.
            If ConvElement.ElementEndColNo < ConvElement.BeforeCircuitEndColNo Then
                ConvElement.ElementEndColNo = ConvElement.BeforeCircuitEndColNo
            End If

            ConvElement.ElementStartColNo = ConvElement.ColNo - 1
            ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState
            ConvElement.ORLD_CheckNum = ConvElement.ORLDState
        End If

        If UpPushFlg = True Then
            AddNimoniccData(NimoniccData, CMD_PUSHL)
            UpPushFlg = False
        End If

        ' A lower row ended an input with its own up line, so a new LD block spanning ColNo to
        ' EndColNo begins and adds one pending ANDLDL.
        If ConvElement.Flg_LD = True Then

            ConvElement.FLAGState = LAD_Base.FlagList.LD_FLG
            ConvElement.Flg_LD = False
            ConvElement.BeforeCircuitStartColNo = ConvElement.ColNo
            ConvElement.BeforeCircuitEndColNo = ConvElement.EndColNo

            ConvElement.ANDLDState = ConvElement.ANDLDState + 1

        End If

        Return True
    End Function

    ''' <summary>
    ''' Runs after an output has been emitted; with no stored push point it reports that the circuit
    ''' is finished. Otherwise the cursor goes to the latest pushed column and steps down row by
    ''' row, skipping rows where a command or a down line continues the branch. The first row with
    ''' an output becomes StartRowNo. If no further down line leaves the push column there, POPL is
    ''' emitted and the point is dropped. If one does, the scan continues, and the next output row
    ''' emits STCRDL and keeps the point for that later branch.
    ''' </summary>
    Private Function AddPUSHCmd(ByRef NimoniccData() As String, ByRef ConvElement As NimoniccConvElement _
                                , ByRef StartRowNo As Integer, ByVal LadCampasData As IL5A_LAD.LadderClass) As PushResult
        Dim pushingFlg As Boolean = False
        Dim retPush As PushState = Nothing

        If ConvElement.PushCount <= 0 Then
            Return PushResult.EndResult
        End If

        ConvElement.ColNo = ConvElement.PushBuffer(ConvElement.PushCount - 1)

        While True

            ConvElement.RowNo = ConvElement.RowNo + 1

            retPush = IsExistPush(LadCampasData, ConvElement)

            If retPush = PushState.NotExistPush Then

                If substanceOwner.IsExistCellCommand(LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo) _
                                                     , True, False) Then
                    Continue While
                Else

                    If ConvElement.ColNo > 0 Then
                        If (LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - 1).isDownLine) Then
                            Continue While
                        End If
                    End If

                    If pushingFlg Then
                        AddNimoniccData(NimoniccData, CMD_POPL)
                        ConvElement.PushCount = ConvElement.PushCount - 1

                        Exit While
                    Else

                        Return PushResult.ErrorResult

                    End If
                End If
            ElseIf retPush = PushState.ExistPush Then
                If pushingFlg Then
                    AddNimoniccData(NimoniccData, CMD_STCRDL)
                    Exit While

                Else
                    pushingFlg = True
                    StartRowNo = ConvElement.RowNo

                    If LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - 1).isDownLine = False Then
                        AddNimoniccData(NimoniccData, CMD_POPL)
                        ConvElement.PushCount = ConvElement.PushCount - 1

                        Exit While

                    End If
                End If
            Else
                Return PushResult.ErrorResult
            End If

        End While

        ' Conversion resumes on the first found branch row, at the pushed column.
        ConvElement.RowNo = StartRowNo

        If UpdateFLAGState(ConvElement, LadCampasData) = False Then
            Return PushResult.ErrorResult
        End If

        ' A branch that starts a new LD block gets fresh block state; in AND state the existing
        ' state is kept.
        If ConvElement.FLAGState = LAD_Base.FlagList.LD_FLG Then
            ConvElement.InitData()
        End If

        Return PushResult.ContinuanceResult

    End Function


    ''' <summary>
    ''' Decides whether the resumed branch starts in LD or AND state. A non-AND state returns True
    ''' at once. In AND state it steps right over input commands, drops a row and switches to LD at
    ''' each down line, and switches back to AND on an empty cell of a lower row. It returns True at
    ''' an output or once it moves right of the start column without a down line. An empty start
    ''' cell, or running past the last column, gives False.
    ''' </summary>
    Private Function UpdateFLAGState(ByRef ConvElement As NimoniccConvElement, ByVal LadCampasData As IL5A_LAD.LadderClass) As Boolean
        Dim RowNo As Integer = ConvElement.RowNo
        Dim ColNo As Integer = ConvElement.ColNo
        Dim DowmLine As Boolean = False
        Dim MoveColNum As Integer = 0

        While (ColNo <= UBound(LadCampasData.CellInfo, 2))
            DowmLine = LadCampasData.CellInfo(RowNo, ColNo).isDownLine

            If (LadCampasData.CellInfo(RowNo, ColNo).commandNo = LAD_Base.CommandNoList.None) Then
                If (RowNo = ConvElement.RowNo) Then
                    Return False
                End If

                ConvElement.FLAGState = LAD_Base.FlagList.AND_FLG
                MoveColNum = 1
            Else
                If (ConvElement.FLAGState <> LAD_Base.FlagList.AND_FLG) Then
                    Return True
                Else
                    Dim CmdInfo As Nullable(Of IL5A_LAD.TS_LADDER_COMMAND)
                    CmdInfo = substanceOwner.GetCoreCommandInfo(LadCampasData, RowNo, ColNo)
                    If (CmdInfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.output) Then
                        Return True
                    Else
                        MoveColNum = CmdInfo.Value.UseCellNum
                    End If
                End If
            End If

            If (DowmLine = True) Then
                RowNo = RowNo + 1
                ConvElement.FLAGState = LAD_Base.FlagList.LD_FLG
            ElseIf (ConvElement.ColNo < ColNo) Then
                Return True
            Else
                ColNo = ColNo + MoveColNum
            End If

        End While
        Return False
    End Function


    ''' <summary>
    ''' Appends one line, growing the array by one, and always returns True. A Nothing array becomes
    ''' a one-element array, and a length-3 array stores InputData at index 3 and becomes length 4.
    ''' </summary>
    Private Function AddNimoniccData(ByRef nimoniccData() As String _
                               , ByVal InputData As String) As Boolean
        Dim newindex As Integer = 0
        Dim beforeIndex As Integer = 0

        If IsNothing(nimoniccData) Then
            ReDim nimoniccData(0)
            newindex = 1
        End If

        beforeIndex = nimoniccData.Length - newindex
        ReDim Preserve nimoniccData(beforeIndex + 1 - 1)
        nimoniccData(beforeIndex) = InputData

        Return True

    End Function


    ''' <summary>
    ''' Appends all lines in order, e.g. a length-2 array plus two lines fills indexes 2 and 3. A
    ''' Nothing array with an empty input becomes an empty array, not Nothing.
    ''' </summary>
    Private Function AddNimoniccData(ByRef nimoniccData() As String _
                               , ByVal InputData() As String) As Boolean
        Dim newindex As Integer = 0
        Dim beforeIndex As Integer = 0

        If IsNothing(nimoniccData) Then
            ReDim nimoniccData(0)
            newindex = 1
        End If

        beforeIndex = nimoniccData.Length - newindex
        ReDim Preserve nimoniccData(beforeIndex + InputData.Length - 1)

        For i As Integer = 0 To InputData.Length - 1
            nimoniccData(beforeIndex + i) = InputData(i)
        Next

        Return True

    End Function

    ''' <summary>
    ''' Builds the text for the command covering (RowNo, ColNo). The command starts at ColNo minus
    ''' the cell's myOrder and spans UseCellNum cells, e.g. ColNo 5, myOrder 2, UseCellNum 4 gives
    ''' columns 3 to 6. Copies of those cells fill the template's placeholders.
    ''' </summary>
    Private Function GetCommandNimonicc(ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal RowNo As Integer, ByVal ColNo As Integer, ByRef FlgState As LAD_Base.FlagList _
                                        , ByVal CmdInfo As Nullable(Of IL5A_LAD.TS_LADDER_COMMAND), ByVal ParaVer As String _
                                        ) As String()
        Dim CellAreaInfo() As IL5A_LAD.CellInfomation
        Dim getNimoniccName As String = String.Empty
        Dim returnValue() As String = Nothing

        If CmdInfo Is Nothing = True Then
            Return Nothing
        End If

        Dim orginColNo As Integer = ColNo - LadCampasData.CellInfo(RowNo, ColNo).myOrder
        Dim EndColNo As Integer = orginColNo + CmdInfo.Value.UseCellNum - 1

        getNimoniccName = GetNimoniccValue(CmdInfo.Value.CmdNo, FlgState, ParaVer)

        If IsNothing(getNimoniccName) = True Then
            Return Nothing
        End If

        If getNimoniccName.Equals("@NO_CONVERT@") Then
            Return Nothing
        End If

        ReDim CellAreaInfo(EndColNo - orginColNo)

        For i As Integer = 0 To CellAreaInfo.Length - 1
            CellAreaInfo(i) = LadCampasData.CellInfo(RowNo, orginColNo + i).Clone
        Next

        returnValue = GetNimoniccDataForValue(getNimoniccName, CellAreaInfo)

        Return returnValue

    End Function


    ''' <summary>
    ''' Returns the first entry for commandNo whose flag is NoRelation or equals the current
    ''' FlgState, so table order decides between entries. A matched entry marked IsConvFlg_And
    ''' switches FlgState to AND_FLG, so the next command on the row picks its AND-form entry. The
    ''' table is requested from LAD_Base on every call.
    ''' </summary>
    Private Function GetNimoniccValue( _
                        ByVal commandNo As Integer, ByRef FlgState As LAD_Base.FlagList, _
                                       Optional ByVal ParaVer As String = "" _
                                       ) As String

        Dim TableData() As LAD_Base.TBL_NIMONICC = LAD_Base.GetNimoniccTable(dllType, ParaVer)

        If IsNothing(TableData) = True Then
            Return Nothing
        End If
        Dim i As Integer
        For i = 0 To TableData.Length - 1
            Dim WrkIndex As Integer = i

            If TableData(WrkIndex).CommandNo = commandNo Then

                If TableData(WrkIndex).FlgValue = LAD_Base.FlagList.NoRelation Then

                    If TableData(WrkIndex).IsConvFlg_And Then
                        FlgState = LAD_Base.FlagList.AND_FLG
                    End If

                    Return TableData(WrkIndex).NimoniccValue

                ElseIf TableData(WrkIndex).FlgValue = FlgState Then
                    If TableData(WrkIndex).IsConvFlg_And Then
                        FlgState = LAD_Base.FlagList.AND_FLG
                    End If
                    Return TableData(WrkIndex).NimoniccValue

                End If
            End If
        Next

        Return Nothing

    End Function

    Private Function GetNimoniccDataForValue(ByVal NimoniccValue As String, ByVal CellAreaInfo() As IL5A_LAD.CellInfomation) As String()

        Dim Work() As String = Nothing
        Dim ReturnValue As String = NimoniccValue

        ReturnValue = GetCellRegNameForNimonicc(ReturnValue, CellAreaInfo)
        Work = Split(ReturnValue, "@CRLF@")
        For i As Integer = 0 To Work.Length - 1
            Work(i) = Work(i).Trim
        Next
        Return Work

    End Function

    Private Function GetCellRegNameForNimonicc(ByVal NimoniccData As String, ByVal CellAreaInfo() As IL5A_LAD.CellInfomation) As String

        Dim matchItem As System.Text.RegularExpressions.Match
        Dim execRegex As System.Text.RegularExpressions.Regex
        Dim cellNo As Integer = 0
        Dim RetCode As String = NimoniccData
        Dim WorkReg As String = String.Empty

        execRegex = New System.Text.RegularExpressions.Regex("@[0-9]@|@[0-9]_BITBEFORE@")

        matchItem = execRegex.Match(RetCode)

        While (matchItem.Success = True)

            If Integer.TryParse(matchItem.Value.Chars(1), cellNo) = False Then
                Return String.Empty

            End If

            If cellNo >= CellAreaInfo.Length Then
                Return String.Empty
            End If

            If System.Text.RegularExpressions.Regex.IsMatch(matchItem.Value, "@[0-9]_BITBEFORE@") Then
                Dim checkInt As Integer = 0
                If Integer.TryParse(CellAreaInfo(cellNo).regesterName(CellAreaInfo(cellNo).regesterName.Length - 1), checkInt) = False Then
                    Return String.Empty

                End If

                WorkReg = checkInt.ToString()
            Else
                WorkReg = CellAreaInfo(cellNo).regesterName
            End If

            ' Replaces every occurrence of the token at once. Matches still come from the original
            ' template, so a repeated token finds nothing left to replace.
            RetCode = System.Text.RegularExpressions.Regex.Replace(RetCode, matchItem.Value, WorkReg)

            matchItem = matchItem.NextMatch

        End While

        Return RetCode

    End Function

    ''' <summary>
    ''' Writes the cursor state as CSV in the temp folder. With isHedder True it creates or
    ''' truncates the file and writes the header row; otherwise it appends one row of values in the
    ''' same column order. The writer is closed in Finally and exceptions are rethrown.
    ''' </summary>
    Private Sub WriteConvElementData(ByVal isHedder As Boolean, ByVal convElement As NimoniccConvElement)

        Dim outFilePath As String = String.Empty
        Dim mutbuff As New IL5A_Host.FolderInfo
        Dim outer As IO.StreamWriter = Nothing

        outFilePath = IO.Path.Combine(mutbuff.TempFolder, "NimoniccElementData.csv")

        Try
            If (isHedder) Then
                outer = New IO.StreamWriter(IO.File.Create(outFilePath), System.Text.Encoding.UTF8)
                outer.Write("RowNo")
                outer.Write(",ColNo")
                outer.Write(",MaxRowNo")
                outer.Write(",要素開始列")
                outer.Write(",前回路要素開始列")
                outer.Write(",要素最終列")
                outer.Write(",EndColNo")
                outer.Write(",前回路要素最終列")
                outer.Write(",RowNo_Buffer")
                outer.Write(",PushCount")
                outer.Write(",FlgLD")
                outer.Write(",ORLD_Check")
                outer.Write(",ANDLD_Check")
                outer.Write(",FlgORLD")
                outer.Write(",FlgANDLD")
                outer.Write(",FLAG")
                outer.Write(vbCrLf)

            Else
                outer = System.IO.File.AppendText(outFilePath)
                outer.Write(convElement.RowNo)
                outer.Write("," & convElement.ColNo)
                outer.Write("," & convElement.MaxRowNo)
                outer.Write("," & convElement.ElementStartColNo)
                outer.Write("," & convElement.BeforeCircuitStartColNo)
                outer.Write("," & convElement.ElementEndColNo)
                outer.Write("," & convElement.EndColNo)
                outer.Write("," & convElement.BeforeCircuitEndColNo)
                outer.Write("," & convElement.RowNo_Buffer)
                outer.Write("," & convElement.PushCount)
                outer.Write("," & convElement.Flg_LD)
                outer.Write("," & convElement.ORLD_CheckNum)
                outer.Write("," & convElement.ANDLD_CheckNum)
                outer.Write("," & convElement.ORLDState)
                outer.Write("," & convElement.ANDLDState)
                outer.Write("," & System.Enum.GetName(GetType(LAD_Base.FlagList), convElement.FLAGState))
                outer.Write(vbCrLf)

            End If

        Catch ex As Exception
            Throw

        Finally
            If IsNothing(outer) = False Then
                outer.Close()
            End If
            outer = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Result of scanning one row from the cursor column in IsExistPush.
    ''' </summary>
    Public Enum PushState
        ErrorPush = -1
        NotExistPush = 0
        ExistPush = 1
    End Enum

    ''' <summary>
    ''' ErrorResult aborts the conversion, EndResult ends the circuit, and ContinuanceResult resumes
    ''' scanning at the repositioned cursor.
    ''' </summary>
    Public Enum PushResult
        ErrorResult = -1
        EndResult = 0
        ContinuanceResult = 1
    End Enum

    ''' <summary>
    ''' Cursor and block state for one circuit; being a structure, it is passed ByRef through every
    ''' routine so changes persist. The BeforeCircuit and Element columns bound the previous and
    ''' enclosing blocks. ORLDState and ANDLDState count pending ORLDL and ANDLDL lines, and the
    ''' CheckNum fields are the levels they are not emitted below. PushBuffer is a stack of pushed
    ''' junction columns holding PushCount entries.
    ''' </summary>
    Private Structure NimoniccConvElement
        Friend RowNo As Integer
        Friend ColNo As Integer
        Friend RowNo_Buffer As Integer
        Friend BeforeCircuitStartColNo As Integer
        Friend BeforeCircuitEndColNo As Integer
        Friend EndColNo As Integer
        Friend ElementStartColNo As Integer
        Friend ElementEndColNo As Integer
        Friend PushCount As Integer
        Friend PushBuffer() As Integer
        Friend ORLD_CheckNum As Integer
        Friend ANDLD_CheckNum As Integer
        Friend ORLDState As Integer
        Friend ANDLDState As Integer
        Friend Flg_LD As Boolean
        Friend FLAGState As LAD_Base.FlagList
        Friend MaxRowNo As Integer
        Friend ConvertStartRowNo As Integer
        Friend ConvertEndRowNo As Integer

        ''' <summary>
        ''' Starts at column 0 of StartRowNo in LD state, with all columns 0, no pending blocks and
        ''' an empty push stack that has one unused slot.
        ''' </summary>
        Friend Sub New(ByVal StartRowNo As Integer)

            Me.RowNo = StartRowNo
            Me.ColNo = 0
            Me.RowNo_Buffer = StartRowNo
            Me.BeforeCircuitStartColNo = Me.ColNo
            Me.BeforeCircuitEndColNo = Me.ColNo
            Me.ElementStartColNo = Me.ColNo
            Me.ElementEndColNo = Me.ColNo
            Me.EndColNo = Me.ColNo
            Me.PushCount = 0
            ReDim Me.PushBuffer(0)
            Me.ANDLD_CheckNum = 0
            Me.ANDLDState = 0
            Me.ORLDState = 0
            Me.ORLD_CheckNum = 0
            Me.Flg_LD = False
            Me.FLAGState = LAD_Base.FlagList.LD_FLG
            Me.MaxRowNo = StartRowNo

        End Sub

        ''' <summary>
        ''' Resets block state around the current column, keeping position, row limits and the push
        ''' stack. It is used at a circuit start, for an independent lower block and for a branch
        ''' resumed in LD state.
        ''' </summary>
        Friend Sub InitData()
            Me.ElementStartColNo = Me.ColNo
            Me.ElementEndColNo = Me.ColNo
            Me.BeforeCircuitStartColNo = Me.ColNo
            Me.BeforeCircuitEndColNo = Me.ColNo
            Me.EndColNo = Me.ColNo
            Me.ANDLDState = 0
            Me.ORLDState = 0
            Me.ANDLD_CheckNum = 0
            Me.ORLD_CheckNum = 0
            Me.Flg_LD = False
            Me.FLAGState = LAD_Base.FlagList.LD_FLG
        End Sub

    End Structure

End Class
