' Converts parameter values from an old data set into values for a new model. Two four-column CSV
' tables are read from the host's table folder: one for relay numbers and one for D-register
' numbers. ReferIRelay and Change_DRegister look up the old code in these tables and turn the
' matched key names into new numbers through Host parameter calls. Change_DRegister also adds
' ConvErrorInfo entries to the caller's list for values it cannot carry over. The UT3X region
' fills system-code fields on SystemData, then a set of Change_*_UT3x functions each answer one
' ChangeValue code. An empty string from any converter means no value was produced.
Option Strict On
Option Explicit On

Imports System.IO

Partial Public Module ConvertMethod

#Region "Private Variables"

    '' Integer Converter Table
    Private Const GREEN_UTA_IRELAY_CONVTABLE As String = "GREEN_UTAConvTableI.csv"

    '' DREG Converter Table
    Private Const GREEN_UTA_DREG_CONVTABLE As String = "GREEN_UTAConvTableD.csv"
#End Region

#Region "IRELAY Change"
    ''' <summary>
    ''' Construct Changing Table (PORT)
    ''' </summary>
    ''' <returns>Convert Table List of PORTInfo</returns>
    ''' <remarks></remarks>
    Public Function GetUTAConvTableI() As List(Of ConvertMethod.IConverterInfo)

        '' path define
        Dim ifi As New IL5A_Host.FolderInfo

        '' csv divider
        Dim divider As String = ","
        '' csv file path
        Dim TableFilePath As String = Path.Combine(ifi.TableFolder, GREEN_UTA_IRELAY_CONVTABLE)

        '' load table
        Dim temp As String() '' temp
        Dim PortInfo As IConverterInfo '' port info
        ' Collects only the rows that pass the column-count check, in file order. Lookups rely on
        ' that order because they take the first matching row.
        Dim PortInfoList As New List(Of IConverterInfo) '' refered port info list

        '' validate params
        Dim num_param As Int32 = [Enum].GetNames(GetType(ConvTableColsI)).Length

        ' Any failure lands in the Catch and the function returns Nothing instead of a list. That
        ' includes a missing file, a read error, or a first or third column that CInt cannot
        ' parse. Callers must therefore handle Nothing; ReferIRelay swaps in an empty list.
        Try
            '' read text
            Using fileReader As New FileIO.TextFieldParser(TableFilePath, System.Text.Encoding.Default)
                '' set delimiters for csv
                fileReader.SetDelimiters(divider)  '' divided

                '' set comment tokens
                fileReader.CommentTokens = New String() {"#"}   '' ignore

                ' TextFieldParser skips lines that start with the "#" comment token. A row is kept
                ' only when its field count equals the number of names in ConvTableColsI, so
                ' malformed rows are dropped without any error.
                While Not fileReader.EndOfData()
                    '' read one line
                    temp = fileReader.ReadFields
                    '' if the number of columns matches, regard it as available
                    If (temp.Length = num_param) Then
                        '' clear portinfo
                        PortInfo = Nothing
                        '' set converter info
                        PortInfo.IRELAY = CInt(temp(0))
                        ' Column 0 was parsed above as the relay number to match on, and column 1
                        ' is kept as plain text. Column 2 becomes the conversion code that
                        ' ReferIRelay switches on. Column 3 is the key name later passed to
                        ' GetIRelayNoByKeyName.
                        PortInfo.Mark = temp(1)
                        PortInfo.IConvNum = CInt(temp(2))
                        PortInfo.KeyName = temp(3)
                        '' add list
                        PortInfoList.Add(PortInfo)
                    End If '' end if
                End While
            End Using '' end open port table
            ' A file that holds only comments or rejected rows still returns a list here, but an
            ' empty one.
            Return PortInfoList '' return list
        Catch ex As Exception
            ' The exception is discarded, so callers cannot tell a missing file from a bad value.
            Return Nothing '' send error
        End Try ''end try
    End Function
    ''' <summary>
    ''' F32 Data RIght Bit
    ''' </summary>
    ''' <param name="Data"></param>
    ''' <param name="dataType"></param>
    ''' <param name="dp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IntegerToF32WriteData(ByVal Data As String, ByVal dataType As IL5A_Host.TE_PARA_TYPE, ByVal dp As Integer) As String

        ' Only type_F32 values are rescaled; every other type returns Data exactly as given. The
        ' result stays a string, so callers can pass it straight on as write data.
        Dim cData As String = Data

        If dataType = IL5A_Host.TE_PARA_TYPE.type_F32 Then
            ' convert to F32
            Dim DD As Double
            ' Double.Parse is not guarded here, so non-numeric text throws to the caller. It also
            ' follows the current culture's number format.
            DD = Double.Parse(cData)
            ' Shifts the decimal point left by dp places. For example, Data "1234" with dp 2 gives
            ' 1234 * 10^-2 = 12.34, and dp 0 leaves the value unchanged.
            DD = DD * (10 ^ -dp)

            ' Uses Double's default culture-sensitive formatting, so the decimal separator in the
            ' returned text follows the current culture.
            cData = DD.ToString
        End If

        ' For non-F32 types this is the untouched input string.
        Return cData
    End Function

    ''' <summary>
    ''' Change IRELAY Parameter
    ''' </summary>
    ''' <param name="A"></param>
    ''' <param name="convErrorList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReferIRelay(ByVal A As Integer, ByRef convErrorList As System.Collections.Generic.List(Of ConvErrorInfo), SystemData As IL5A_Host.L5A_DataSystem) As String
        '' Declarations
        Dim ConvTable As List(Of IConverterInfo)
        ' After the search loop exits, i keeps the index of the matched table row, and the Case 3
        ' branch uses that index later.
        Dim i As Integer
        ' The -1 start means an A with no row in the table falls to Case Else and returns an empty
        ' string.
        Dim ICode As Integer = -1     '' IRelayCode
        ' Receives the relay number resolved from the matched row's key name. Only Case 0 returns
        ' it.
        Dim NewPnoDef As Integer = 0
        Dim ConvValue As String
        ' Holds four relay numbers when ICode is 3. Which four key names are used depends on
        ' SYS_TYPE2.
        Dim CheckPno() As Integer

        '' Initialize
        Dim NewPnoValue As Integer = 0

        '' GetIRelay Table Data From Table File
        ConvTable = If(GetUTAConvTableI(), New List(Of IConverterInfo))

        '' Changing CheckNum , ConvertNum Find
        For i = 0 To ConvTable.Count - 1
            ' A linear scan over the table that is re-read on every call. The first row with a
            ' matching relay number wins, and any later duplicates are ignored.
            If ConvTable(i).IRELAY = A Then
                ICode = ConvTable(i).IConvNum     '' Find the Number of ConvertNum
                ' Resolved before the Select, so every matched row triggers two Host lookups even
                ' when its code later yields an empty result.
                NewPnoDef = GetIRelayNoByKeyName(ConvTable(i).KeyName, SystemData)
                Exit For
            End If
        Next

        ' The conversion code from column 2 of the table decides what is returned.
        Select Case ICode
            Case 0      '' No need to Change
                ' Code 0 returns the new relay number found for the row's key name, formatted as
                ' text.
                NewPnoValue = NewPnoDef
                ConvValue = NewPnoValue.ToString()
            Case 3
                ' SYS_TYPE2 picks one of three sets of four key names, with values 5 and 6 sharing
                ' one set. Any other value returns an empty string before CheckPno is used.
                Select Case SystemData.SYSCODE_STD.SYS_TYPE2
                    Case 1
                        ReDim CheckPno(3)
                        '' put type
                        CheckPno(0) = GetIRelayNoByKeyName("PNO_X301_BIT_E3", SystemData)
                        CheckPno(1) = GetIRelayNoByKeyName("PNO_X302_BIT_E3", SystemData)
                        CheckPno(2) = GetIRelayNoByKeyName("PNO_X303_BIT_E3", SystemData)
                        CheckPno(3) = GetIRelayNoByKeyName("PNO_X304_BIT_E3", SystemData)
                    Case 3
                        ReDim CheckPno(3)
                        '' put type
                        CheckPno(0) = GetIRelayNoByKeyName("PNO_X101_BIT_E1", SystemData)
                        CheckPno(1) = GetIRelayNoByKeyName("PNO_X102_BIT_E1", SystemData)
                        CheckPno(2) = GetIRelayNoByKeyName("PNO_X103_BIT_E1", SystemData)
                        CheckPno(3) = GetIRelayNoByKeyName("PNO_X104_BIT_E1", SystemData)
                    Case 5, 6
                        ReDim CheckPno(3)
                        '' put type
                        CheckPno(0) = GetIRelayNoByKeyName("PNO_X401_BIT_E4", SystemData)
                        CheckPno(1) = GetIRelayNoByKeyName("PNO_X402_BIT_E4", SystemData)
                        CheckPno(2) = GetIRelayNoByKeyName("PNO_X403_BIT_E4", SystemData)
                        CheckPno(3) = GetIRelayNoByKeyName("PNO_X404_BIT_E4", SystemData)
                    Case Else
                        Return String.Empty
                End Select

                ' i is the accepted-row index where the match was found, so matches at rows 163 to
                ' 166 select entries 0 to 3. For example, a match at row 165 returns the third key
                ' name's relay number.
                NewPnoValue = CheckPno(i - 163)
                ConvValue = NewPnoValue.ToString()
            ' Codes 1 and 2, and every other unlisted code, produce no converted value.
            Case 1, 2
                Return String.Empty
            Case Else
                Return String.Empty
        End Select ''end select

        '' retrun PARAMETER
        Return ConvValue
    End Function
    ''' <summary>
    ''' Resolves a key name in two Host steps. First the name becomes a parameter number under the
    ''' system's parameter version, then that parameter number becomes a relay number.
    ''' </summary>
    Private Function GetIRelayNoByKeyName(ByVal KeyName As String, SystemData As IL5A_Host.L5A_DataSystem) As Integer
        Dim CheckPno As Integer = 0
        Dim NewPnoValue As Integer = 0
        ' The version is passed only to the name lookup; the relay-number lookup receives an empty
        ' string.
        Dim Version As String = SystemData.PARA_VER

        '' keyNamefrom paraNo
        Host.PAR_GetParameterNoByName(KeyName, CheckPno, Version, IL5A_Host.DLLType.None)

        '' Get New PnoValue
        Host.PAR_GetIRelayNo(CheckPno, NewPnoValue, "")

        '' set Default
        Return NewPnoValue
    End Function

#End Region

#Region "DREGISTER Change"
    ''' <summary>
    ''' Change DREGISTER
    ''' </summary>
    ''' <param name="CheckNum"></param>
    ''' <param name="_OldData"></param>
    ''' <param name="convErrorList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_DRegister(ByVal CheckNum As Integer, ByVal _OldData As MDIParent.OldData, ByRef convErrorList As System.Collections.Generic.List(Of ConvErrorInfo), ByVal UTAConvTable As List(Of ConverterInfo), ByRef SystemData As IL5A_Host.L5A_DataSystem) As String

        ' Only CheckNum values 601 to 605 are handled. Any other CheckNum goes straight to the
        ' empty return at the end.
        If CheckNum >= 601 And CheckNum <= 605 Then
            '' Declered
            Dim DRegName() As String  '' Divisionary parameter
            Dim DRegValue As Integer    '' current DREGSTERvalue in parameter
            Dim DRegCnvValue As String  '' Return Value
            Dim OldDreg As DConverterInfo   '' Old DREG Info
            Dim ReferedConvNum As Integer
            Dim NewPnoValue() As Integer = Nothing      '' new PNO Value
            ' Each error entry records the display-select name, the old register number and the
            ' current parameter text.
            Dim ErrInfo As ConvErrorInfo    '' ConvErrorInfo
            Dim Paraname_dreg As String = String.Empty  '' parameter Value for setting errorinfo
            Dim CheckNo As Integer = 0
            Dim ChangeName As String = String.Empty
            Dim CheckValue As String = String.Empty


            '' Init Dreg
            If _OldData.lData(CheckNum Mod 10 - 1 + 1100) = 0 Then
                ' The old slot is CheckNum Mod 10 - 1 + 1100, so 601 reads lData(1100) and 605
                ' reads lData(1104). A zero there converts directly to "0" without any table
                ' lookup.
                CheckNo = 0
                Return CheckNo.ToString()
            End If


            '' StringSet
            DRegName = New String() {"PNO_CS1_DISP_SEL", "PNO_CS2_DISP_SEL", "PNO_CS3_DISP_SEL", "PNO_CS4_DISP_SEL", "PNO_CS5_DISP_SEL"}

            '' Get Old Paremeter DREGValue 
            DRegValue = _OldData.lData(CheckNum Mod 10 - 1 + 1100)
            '' Check Value
            If DRegValue >= 201 And DRegValue <= 1039 Then
                '' Reffer Old Table
                OldDreg = New DConverterInfo
                ' ReferDRegisterByDREG re-reads the D table file and returns the first row whose
                ' DREG equals DRegValue. Values outside 201 to 1039 skip every branch and return
                ' an empty string.
                OldDreg = ReferDRegisterByDREG(DRegValue)

                ''Like (==1 OR 4)
                If OldDreg.DConvNum = 1 Or OldDreg.DConvNum = 4 Then
                    '' Get Value
                    Paraname_dreg = String.Empty
                    ' The last digit of CheckNum picks the parameter name, so 601 maps to
                    ' PNO_CS1_DISP_SEL and 605 to PNO_CS5_DISP_SEL.
                    Host.PAR_GetParameter(DRegName(CheckNum Mod 10 - 1), Paraname_dreg, "", IL5A_Host.DLLType.None)

                    '' Set ErrorInfo
                    ErrInfo = New ConvErrorInfo(DRegName(CheckNum Mod 10 - 1), OldDreg.DREG.ToString(), Paraname_dreg.Trim(), ConvErrorType.LimitOver)
                    ' Codes 1 and 4 record a LimitOver error for this display-select parameter and
                    ' give no value, so the caller's list grows by one entry.
                    convErrorList.Add(ErrInfo)

                    '' Close 
                    Return String.Empty

                ElseIf OldDreg.DConvNum = 2 Or OldDreg.DConvNum = 3 Then
                    '' Get Value
                    Paraname_dreg = String.Empty
                    ' Reads the current value of the same display-select parameter, which is
                    ' stored in the error entry.
                    Host.PAR_GetParameter(DRegName(CheckNum Mod 10 - 1), Paraname_dreg, "", IL5A_Host.DLLType.None)

                    '' Set ErrorInfo
                    ErrInfo = New ConvErrorInfo(DRegName(CheckNum Mod 10 - 1), OldDreg.DREG.ToString(), Paraname_dreg.Trim(), ConvErrorType.NoValue)
                    ' Codes 2 and 3 are handled the same way but are recorded as NoValue errors.
                    convErrorList.Add(ErrInfo)

                    '' Close 
                    Return String.Empty

                    '' Change ChangeValue
                ElseIf OldDreg.DConvNum = 5 Then

                    '' Get REfer Value
                    ReferedConvNum = UTAConvTable.FindIndex(AddressOf OldDreg.IsReferedFromUTAConvTable)
                    ' ReferedConvNum is the index of the first UTAConvTable entry for which
                    ' OldDreg.IsReferedFromUTAConvTable returns True. That entry's
                    ' GetConvTypeByModel result for the old system code then chooses a branch
                    ' below.
                    ReDim NewPnoValue(2)

                    '' Buff
                    NewPnoValue(0) = UTAConvTable.Item(ReferedConvNum).GetConvTypeByModel(_OldData.lSystem)

                    '' CalcValue
                    If 901 <= DRegValue And DRegValue <= 984 Then
                        ' Old registers 901 to 984 are mapped through the alarm tables whatever
                        ' the converted number is. An lData(922) of 0, 1 or 2 selects the first
                        ' alarm table; any other value selects the second.
                        If _OldData.lData(922) = 0 Or _OldData.lData(922) = 1 Or _OldData.lData(922) = 2 Then
                            Return RechangeDreg(DReg_Rechange.Dregister_Alarm1, DRegValue)
                        Else
                            Return RechangeDreg(DReg_Rechange.Dregister_Alarm2, DRegValue)
                        End If
                    ElseIf 12111 <= NewPnoValue(0) And NewPnoValue(0) <= 12248 Then
                        ' For converted numbers 12111 to 12248, lData(922) values 0 to 2 use
                        ' AlarmValue1 and 3 to 5 use AlarmValue2. Any other value falls through to
                        ' the empty return.
                        If _OldData.lData(922) = 0 Or _OldData.lData(922) = 1 Or _OldData.lData(922) = 2 Then '' L1
                            Return RechangeDreg(DReg_Rechange.Dregister_AlarmValue1, DRegValue)
                        ElseIf _OldData.lData(922) = 3 Or _OldData.lData(922) = 4 Or _OldData.lData(922) = 5 Then '' L2
                            Return RechangeDreg(DReg_Rechange.Dregister_AlarmValue2, DRegValue)
                        End If
                    ElseIf 14100 <= NewPnoValue(0) And NewPnoValue(0) <= 14220 Then
                        ' For converted numbers 14100 to 14220, the control-type parameter's
                        ' current text decides which output-limit table is used.
                        ReDim NewPnoValue(1)
                        NewPnoValue(0) = GetIRelayNoByKeyName("PNO_CTL_TYPE_L1", SystemData)
                        ' Defaults to the L1 control type. It is replaced by L2 when CTLMD is 4.
                        ChangeName = "PNO_CTL_TYPE_L1"
                        CheckValue = String.Empty
                        '' PID-PID
                        If SystemData.CTLMD = 4 Then
                            NewPnoValue(0) = GetIRelayNoByKeyName("PNO_CTL_TYPE_L2", SystemData)
                            ChangeName = "PNO_CTL_TYPE_L2"
                            ' Reads the parameter's current value as text under the system's
                            ' parameter version. The value is trimmed before comparing because the
                            ' Select matches exact strings.
                            Host.PAR_GetParameter(ChangeName, CheckValue, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                            CheckValue = Trim(CheckValue)
                            ' With L2, "0" maps through OUTLimit3 and "4" through OUTLimit4. Any
                            ' other text returns nothing.
                            Select Case CheckValue
                                Case "0"
                                    Return RechangeDreg(DReg_Rechange.Dregister_OUTLimit3, DRegValue)
                                Case "4"
                                    Return RechangeDreg(DReg_Rechange.Dregister_OUTLimit4, DRegValue)
                            End Select
                            '' Otherwise
                        Else
                            Host.PAR_GetParameter(ChangeName, CheckValue, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                            CheckValue = Trim(CheckValue)
                            ' With L1, "4" maps through OUTLimit1 and "0", "5", "6" or "7" through
                            ' OUTLimit2. Other text falls through to the empty return.
                            Select Case CheckValue
                                Case "4"
                                    Return RechangeDreg(DReg_Rechange.Dregister_OUTLimit1, DRegValue)
                                Case "0", "5", "6", "7"
                                    Return RechangeDreg(DReg_Rechange.Dregister_OUTLimit2, DRegValue)
                            End Select
                        End If '' Don't Fits
                    End If
                ElseIf OldDreg.DConvNum > 5 Then
                    ''Not Change
                    Return CStr(OldDreg.DConvNum)
                End If '' Don't Fits condition
            End If

        End If

        ' This return is reached for out-of-range CheckNum or DRegValue, for a code-5 case that no
        ' rule matched, and for codes not listed above. Codes above 5 never get here because they
        ' return the table's conversion code itself as text.
        Return String.Empty

    End Function
    ''' <summary>
    ''' ReChange DREGISTER
    ''' </summary>
    ''' <param name="DregData"></param>
    ''' <param name="DRegNo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RechangeDreg(ByVal DregData As List(Of DReg_Rechange.Dregster_Rechange), ByVal DRegNo As Integer) As String
        ' DregInfo carries the register number into IsExistByDreg, which is the predicate
        ' FindIndex uses to pick the first matching entry in DregData.
        Dim DregInfo As New DReg_Info
        Dim Dreg_AlarmArray As Integer = 0  '' ArrayIndex
        Dim Dreg_AlarmNo As Integer = 0     '' DREG_AlarmNo
        Dim Dreg_CHNo As Integer = 0

        '' Init
        Dim CheckNo As Integer = 0
        Dim AlarmNo As Integer = 0
        Dim CHNo As Integer = 0

        ' Must be set before FindIndex, because the predicate compares each entry against this
        ' field.
        DregInfo.Dreg_No = DRegNo
        '' Find the Parameter Name in Settable Table
        Dreg_AlarmArray = DregData.FindIndex(AddressOf DregInfo.IsExistByDreg)

        '' retrun PARAMETER
        If Dreg_AlarmArray > -1 Then
            ' The matched entry's key name becomes a parameter number, with an empty version
            ' string. Host.PAR_DRegNo then turns that number into an alarm number, and the result
            ' is that number plus one. For example, an AlarmNo of 2 returns "3".
            Dim SettingValue As String = String.Empty
            '' KeyNamefrom paraNo
            Host.PAR_GetParameterNoByName(DregData(Dreg_AlarmArray)._KeyName, CheckNo, String.Empty, IL5A_Host.DLLType.None)
            '' DREGISTER No from ParameterNo
            Host.PAR_DRegNo(CheckNo, AlarmNo, CHNo, "")
            '' NewDreg is DRegNo
            Dreg_AlarmNo = AlarmNo + 1
            '' Set ReturnValue
            SettingValue = Dreg_AlarmNo.ToString()

            '' return new Value
            Return SettingValue

        Else
            ' A register number with no entry in the given table converts to nothing.
            Return String.Empty
        End If
    End Function


#End Region

    ''' <summary>
    ''' Mirrors GetUTAConvTableI for the D-register table. It fills DConverterInfo rows, checks the
    ''' row width against ConvTableColsD, and returns Nothing on any failure.
    ''' </summary>
    Public Function GetUTAConvTableD() As List(Of DConverterInfo)
        '' path define
        Dim ifi As New IL5A_Host.FolderInfo

        '' csv divider
        Dim divider As String = ","
        '' csv file path
        Dim TableFilePath As String = Path.Combine(ifi.TableFolder, GREEN_UTA_DREG_CONVTABLE)

        '' load table
        Dim temp As String() '' temp
        Dim PortInfo As DConverterInfo '' port info
        ' Rows are kept in file order, so ReferDRegisterByDREG returns the earliest row for a
        ' duplicated register number.
        Dim PortInfoList As New List(Of DConverterInfo) '' refered port info list

        '' validate params
        Dim num_param As Integer = [Enum].GetNames(GetType(ConvTableColsD)).Length

        ' A missing file or a non-numeric column 0 or column 2 ends the read, and the function
        ' returns Nothing.
        Try
            '' read text
            Using fileReader As New FileIO.TextFieldParser(TableFilePath, System.Text.Encoding.Default)
                '' set delimiters for csv
                fileReader.SetDelimiters(divider)  '' divided

                '' set comment tokens
                fileReader.CommentTokens = New String() {"#"}   '' ignore

                ' "#" lines are skipped, and rows of the wrong width are dropped without any
                ' error.
                While Not fileReader.EndOfData()
                    '' read one line
                    temp = fileReader.ReadFields
                    '' if the number of columns matches, regard it as available
                    If (temp.Length = num_param) Then
                        '' clear portinfo
                        PortInfo = Nothing
                        '' set converter info
                        PortInfo.DREG = CInt(temp(0))
                        ' Column 1 stays text, column 2 is the conversion code that
                        ' Change_DRegister branches on, and column 3 is the key name.
                        PortInfo.Mark = temp(1)
                        PortInfo.DConvNum = CInt(temp(2))
                        PortInfo.KeyName = temp(3)
                        '' add list
                        PortInfoList.Add(PortInfo)
                    End If '' end if
                End While
            End Using '' end open port table
            ' Returned in full on every call; no copy is kept between calls.
            Return PortInfoList '' return list
        Catch ex As Exception
            ' The exception is discarded, and ReferDRegisterByDREG replaces Nothing with an empty
            ' list.
            Return Nothing '' send error
        End Try ''end try
    End Function
    ''' <summary>
    ''' Refer/Get Converter Info By DREG No
    ''' </summary>
    ''' <param name="DREG"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReferDRegisterByDREG(ByVal DREG As Integer) As DConverterInfo
        '' variables
        Dim ConvList As List(Of DConverterInfo)  '' refered table (as Lsit)
        ' The loop index is used only to walk the list in order.
        Dim Index As Integer '' index (for loop)
        Dim ConvInfo As DConverterInfo   '' refered table (one column)

        '' Initialize
        ConvList = If(GetUTAConvTableD(), New List(Of DConverterInfo))

        '' search DREG by for
        For Index = 0 To ConvList.Count - 1
            ' Scans from the first row, so the earliest row with a matching DREG is returned.
            ConvInfo = ConvList(Index)
            If ConvInfo.DREG = DREG Then
                '' if DREG found, return col
                Return ConvList(Index)
            End If   '' end if
        Next     '' end for  next

        '' if DREG not found, return default
        ConvInfo = Nothing
        ' When no row matches, the caller receives the value produced by assigning Nothing, not an
        ' error.
        Return ConvInfo
    End Function
    ''' <summary>
    ''' Change In_Out_Line
    ''' </summary>
    ''' <param name="CheckNum"></param>
    ''' <param name="_OldData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_In_Out_LineParameter(ByVal CheckNum As Integer, ByVal _OldData As MDIParent.OldData) As String

        ' Variable value set
        Dim ChangeValues As String = String.Empty

        ' When lData(1279) is 4, the value is copied only if three pairs of old slots match. The
        ' pairs are 1225 with 1234, 1226 with 1235 and 1227 with 1236; if any pair differs, the
        ' result is empty.
        If _OldData.lData(1279) = 4 Then
            ' The source slot is CheckNum - 23001 + 750. For example, CheckNum 23001 reads
            ' lData(750) and 23005 reads lData(754).
            If _OldData.lData(1225) = _OldData.lData(1234) And _OldData.lData(1226) = _OldData.lData(1235) And _OldData.lData(1227) = _OldData.lData(1236) Then

                ' Data Settings
                ChangeValues = _OldData.lData(CheckNum - 23001 + 750).ToString

            End If
        Else

            ' Data Settings
            ChangeValues = _OldData.lData(CheckNum - 23001 + 750).ToString

        End If

        ' An empty string here means the pair check failed and nothing is carried over.
        Return ChangeValues
    End Function

#Region "UT3X"
    ''' <summary>
    ''' Model Change UT3x
    ''' </summary>
    ''' <param name="SystemData"></param>
    ''' <param name="_OldData"></param>
    ''' <remarks></remarks>
    Public Sub ChangeModel_UT3x(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _OldData As MDIParent.OldData)

        ' Variable value set
        Dim OT_UT3X_P3_Option_1() As Integer = New Integer(7) {2, 66, 32770, 32834, 33026, 32780, 32844, 33036} '' System

        ' IF etc
        If Array.IndexOf(OT_UT3X_P3_Option_1, _OldData.lSystem) > -1 Then

            ' Data Settings
            SystemData.SYS_MSTYPE = 0
            ' Old system codes in the eight-value list select model 3, with TYPE3 fixed at 0 and
            ' TYPE2 chosen by the option code. The Else branch does the reverse: model 2, with
            ' TYPE2 fixed at 0 and TYPE3 chosen by the option code.
            SystemData.SYSCODE_STD.SYS_MODEL = 3
            SystemData.SYSCODE_STD.SYS_TYPE3 = 0
            SystemData.SYSCODE_STD.SYS_GUIDE = 1
            SystemData.SYSCODE_STD.SYS_FIXED1 = 0
            SystemData.SYSCODE_STD.SYS_FIXED2 = 0
            SystemData.SYSCODE_STD.SYS_FIXED3 = 0
            SystemData.SYSCODE_STD.SYS_RSPDI = 0
            SystemData.SYSCODE_STD.SYS_PWR = 0
            SystemData.SYSCODE_STD.SYS_TREAT = 0
            SystemData.SYSCODE_STD.SYS_PROG = 0
            SystemData.SYSCODE_STD.SYS_TOKU = String.Empty

            ' Variable value set
            Dim OT_UT3X_P2_Option_1() As Integer = New Integer(1) {57, 57}
            ' Each option array holds one value twice, so the IndexOf test is the same as a plain
            ' equality check.
            Dim OT_UT3X_P2_Option_2() As Integer = New Integer(1) {32959, 32959}
            Dim OT_UT3X_P2_Option_3() As Integer = New Integer(1) {189, 189}

            ' IF etc
            If Array.IndexOf(OT_UT3X_P2_Option_1, _OldData.lOption) > -1 Then

                ' If the option code matches none of the three lists, TYPE2 and HBA keep whatever
                ' SystemData already held.
                SystemData.SYSCODE_STD.SYS_TYPE2 = 0
                SystemData.SYSCODE_STD.SYS_HBA = 0

            ElseIf Array.IndexOf(OT_UT3X_P2_Option_2, _OldData.lOption) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE2 = 1
                SystemData.SYSCODE_STD.SYS_HBA = 1

            ElseIf Array.IndexOf(OT_UT3X_P2_Option_3, _OldData.lOption) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE2 = 0
                SystemData.SYSCODE_STD.SYS_HBA = 1

            End If

            ' Variable value set
            Dim OT_UT3X_P1_System_1() As Integer = New Integer(2) {2, 32770, 32780}
            ' These three lists together hold exactly the eight codes of the outer list, so in
            ' this branch TYPE1 and LPS are always set. For example, 33026 gives TYPE1 0 and LPS
            ' 1.
            Dim OT_UT3X_P1_System_2() As Integer = New Integer(2) {66, 32834, 32844}
            Dim OT_UT3X_P1_System_3() As Integer = New Integer(1) {33026, 33036}

            ' IF etc
            If Array.IndexOf(OT_UT3X_P1_System_1, _OldData.lSystem) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE1 = 0
                SystemData.SYSCODE_STD.SYS_LPS = 0

            ElseIf Array.IndexOf(OT_UT3X_P1_System_2, _OldData.lSystem) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE1 = 2
                SystemData.SYSCODE_STD.SYS_LPS = 0

            ElseIf Array.IndexOf(OT_UT3X_P1_System_3, _OldData.lSystem) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE1 = 0
                SystemData.SYSCODE_STD.SYS_LPS = 1

            End If


        Else    ' UT3X


            ' Data Settings
            SystemData.SYS_MSTYPE = 0
            ' Reached for every system code outside the eight-value list.
            SystemData.SYSCODE_STD.SYS_MODEL = 2
            SystemData.SYSCODE_STD.SYS_TYPE2 = 0
            SystemData.SYSCODE_STD.SYS_GUIDE = 1
            SystemData.SYSCODE_STD.SYS_FIXED1 = 0
            SystemData.SYSCODE_STD.SYS_FIXED2 = 0
            SystemData.SYSCODE_STD.SYS_FIXED3 = 0
            SystemData.SYSCODE_STD.SYS_RSPDI = 0
            SystemData.SYSCODE_STD.SYS_PWR = 0
            SystemData.SYSCODE_STD.SYS_TREAT = 0
            SystemData.SYSCODE_STD.SYS_PROG = 0
            SystemData.SYSCODE_STD.SYS_TOKU = String.Empty

            ' Variable value set
            Dim OT_UT3X_P2_Option_1() As Integer = New Integer(1) {57, 57}
            Dim OT_UT3X_P2_Option_2() As Integer = New Integer(1) {32959, 32959}
            Dim OT_UT3X_P2_Option_3() As Integer = New Integer(1) {189, 189}

            ' IF etc
            If Array.IndexOf(OT_UT3X_P2_Option_1, _OldData.lOption) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE3 = 0
                SystemData.SYSCODE_STD.SYS_HBA = 0

            ElseIf Array.IndexOf(OT_UT3X_P2_Option_2, _OldData.lOption) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE3 = 1
                SystemData.SYSCODE_STD.SYS_HBA = 1

            ElseIf Array.IndexOf(OT_UT3X_P2_Option_3, _OldData.lOption) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE3 = 0
                SystemData.SYSCODE_STD.SYS_HBA = 1

            ElseIf _OldData.lOption = 33595 Then

                ' Options 33595 and 39545 both give TYPE3 2 and HBA 0. The same two codes make
                ' Change_BPS_E3_UT3x return "4".
                SystemData.SYSCODE_STD.SYS_TYPE3 = 2
                SystemData.SYSCODE_STD.SYS_HBA = 0

            ElseIf _OldData.lOption = 39545 Then

                SystemData.SYSCODE_STD.SYS_TYPE3 = 2
                SystemData.SYSCODE_STD.SYS_HBA = 0

            End If

            ' Variable value set
            Dim OT_UT3X_P1_System_1() As Integer = New Integer(2) {3, 32771, 32781}
            ' Each code in these lists is one higher than its counterpart in the first branch, for
            ' example 3 against 2 and 32771 against 32770. Codes outside all three lists leave
            ' TYPE1 and LPS unchanged.
            Dim OT_UT3X_P1_System_2() As Integer = New Integer(2) {67, 32835, 32845}
            Dim OT_UT3X_P1_System_3() As Integer = New Integer(1) {33027, 33037}

            ' IF etc
            If Array.IndexOf(OT_UT3X_P1_System_1, _OldData.lSystem) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE1 = 0
                SystemData.SYSCODE_STD.SYS_LPS = 0

            ElseIf Array.IndexOf(OT_UT3X_P1_System_2, _OldData.lSystem) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE1 = 2
                SystemData.SYSCODE_STD.SYS_LPS = 0

            ElseIf Array.IndexOf(OT_UT3X_P1_System_3, _OldData.lSystem) > -1 Then

                SystemData.SYSCODE_STD.SYS_TYPE1 = 0
                SystemData.SYSCODE_STD.SYS_LPS = 1

            End If

        End If

    End Sub

    ''' <summary>
    ''' Change OT_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' No.3
    ''' OT1
    ''' OT2
    ''' OT3
    ''' </remarks>
    Private Function Change_OT_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Returns empty for any ChangeValue other than 301, 302 or 303. All three rules read the
        ' same old slot, lData(1237).
        Dim ret As String = String.Empty

        '' No.3
        Dim nmbr As Integer = _OldData.lData(1237)

        '' Calculation
        Select Case ChangeValue

            ' For OT1, values 0 to 2 give "0", 3 gives "1" and anything else gives "4". For
            ' example, 5 gives "4".
            Case 301        '' OT1
                Dim oT1_ReLay() As Integer = New Integer(2) {0, 1, 2}
                If Array.IndexOf(oT1_ReLay, nmbr) > -1 Then
                    ret = "0"
                ElseIf nmbr = 3 Then
                    ret = "1"
                Else
                    ret = "4"
                End If
            ' For OT2, {1,5,8,11} give "1" and {2,6,9,12} give "2". Everything else, including 0
            ' and 3, gives "3".
            Case 302        '' OT2
                Dim oT2_ReLay_1() As Integer = New Integer(3) {1, 5, 8, 11}
                Dim oT2_ReLay_2() As Integer = New Integer(3) {2, 6, 9, 12}
                If Array.IndexOf(oT2_ReLay_1, nmbr) > -1 Then
                    ret = "1"
                ElseIf Array.IndexOf(oT2_ReLay_2, nmbr) > -1 Then
                    ret = "2"
                Else
                    ret = "3"
                End If
            ' For OT3, 4 to 6 give "6", 7 to 9 give "7" and 10 to 12 give "8". Values outside 4 to
            ' 12 leave the result empty. For example, 5 gives "6" here, against "1" for OT2.
            Case 303        '' OT3
                Dim oT3_ReLay_1() As Integer = New Integer(2) {4, 5, 6}
                Dim oT3_ReLay_2() As Integer = New Integer(2) {7, 8, 9}
                Dim oT3_ReLay_3() As Integer = New Integer(2) {10, 11, 12}
                If Array.IndexOf(oT3_ReLay_1, nmbr) > -1 Then
                    ret = "6"
                ElseIf Array.IndexOf(oT3_ReLay_2, nmbr) > -1 Then
                    ret = "7"
                ElseIf Array.IndexOf(oT3_ReLay_3, nmbr) > -1 Then
                    ret = "8"
                End If

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Change ALNO_L1_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_ALNO_L1_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 401 produces a value; any other code returns empty.
        Dim ret As String = String.Empty

        '' No.3
        Dim nmbr As Integer = _OldData.lData(1237)

        '' 専用標準
        If ChangeValue = 401 Then

            ' lData(1237) values 4, 5 and 6 give "2". Every other value, including negatives,
            ' gives "3".
            Dim oT1_ReLay() As Integer = New Integer(2) {4, 5, 6}
            If Array.IndexOf(oT1_ReLay, nmbr) > -1 Then
                ret = "2"   '' OT
            Else
                ret = "3"   '' NO
            End If

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Change_IN1_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_IN1_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 501 produces a value.
        Dim ret As String = String.Empty

        '' Old Data
        Dim nmbr As Integer = _OldData.lData(1200)

        '' Calculation
        If ChangeValue = 501 Then

            ' Listed ranges collapse to fixed codes; for example, 33 becomes "30" and 45 becomes
            ' "40". Values in the gaps, such as 30, 36, 50 or anything from 60 up, pass through
            ' unchanged as text, so 36 stays "36".
            Select Case nmbr

                Case 19 To 29
                    ret = "1"
                Case 32 To 34
                    ret = "30"
                Case 38 To 39
                    ret = "30"
                Case 42 To 49, 52 To 54, 57 To 59
                    ret = "40"

                Case Else
                    ret = nmbr.ToString

            End Select
        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_UNIT_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_UNIT_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 601 produces a value.
        Dim ret As String = String.Empty

        '' Old Data
        Dim nmbr1200 As Integer = _OldData.lData(1200)
        Dim nmbr1201 As Integer = _OldData.lData(1201)

        '' Calculation
        If ChangeValue = 601 Then

            ' "5" requires both conditions: lData(1201) equal to 1 and lData(1200) in 0 to 39.
            ' Otherwise the result is "1". For example, lData(1200) 40 with lData(1201) 1 gives
            ' "1".
            If nmbr1201 = 1 And nmbr1200 >= 0 And nmbr1200 <= 39 Then
                ret = "5"
            Else
                ret = "1"
            End If

        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_ERJC_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_ERJC_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 701 produces a value.
        Dim ret As String = String.Empty

        '' Old Data
        Dim nmbr1200 As Integer = _OldData.lData(1200)

        '' Calculation
        If ChangeValue = 701 Then

            ' When lData(1200) is in 0 to 39, the old lData(1037) value is copied. Any other table
            ' value gives "0".
            If nmbr1200 >= 0 And nmbr1200 <= 39 Then
                ret = _OldData.lData(1037).ToString
            Else
                ret = "0"
            End If

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Change_RH_E0_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_RH_E0_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 801 produces a value; it is lData(1203), scaled when the table value is
        ' in the listed set.
        Dim ret As String = String.Empty

        '' Old Data
        Dim tableID As Integer = _OldData.lData(1200)
        ' Used as the row index into checkerSet, so only 0 and 1 are valid. Any other value makes
        ' checkerSet(uNo, i) throw IndexOutOfRangeException.
        Dim uNo As Integer = _OldData.lData(1201)

        '' default
        Dim checker() As Integer = Nothing
        Dim tempc1() As Integer = New Integer(0) {0}
        checker = tempc1

        '' Calculation
        If ChangeValue = 801 Then

            '' local variables
            Dim checkerSet As Integer(,) = New Integer(1, 22) {}
            ' Row 0 lists the table values that need scaling when lData(1201) is 0.
            checkerSet(0, 0) = 0
            checkerSet(0, 1) = 1
            checkerSet(0, 2) = 7
            checkerSet(0, 3) = 8
            checkerSet(0, 4) = 9
            checkerSet(0, 5) = 10
            checkerSet(0, 6) = 15
            checkerSet(0, 7) = 16
            checkerSet(0, 8) = 17
            checkerSet(0, 9) = 18
            checkerSet(0, 10) = 19
            checkerSet(0, 11) = 20
            checkerSet(0, 12) = 21
            checkerSet(0, 13) = 22
            checkerSet(0, 14) = 23
            checkerSet(0, 15) = 24
            checkerSet(0, 16) = 25
            checkerSet(0, 17) = 26
            checkerSet(0, 18) = 27
            checkerSet(0, 19) = 28
            checkerSet(0, 20) = 29
            checkerSet(0, 21) = 31
            checkerSet(0, 22) = 37

            ' Row 1 is the list used when lData(1201) is 1. Its last slot repeats 0, which is
            ' already in the row, so it adds no match.
            checkerSet(1, 0) = 0
            checkerSet(1, 1) = 1
            checkerSet(1, 2) = 2
            checkerSet(1, 3) = 4
            checkerSet(1, 4) = 5
            checkerSet(1, 5) = 10
            checkerSet(1, 6) = 11
            checkerSet(1, 7) = 12
            checkerSet(1, 8) = 13
            checkerSet(1, 9) = 16
            checkerSet(1, 10) = 19
            checkerSet(1, 11) = 20
            checkerSet(1, 12) = 21
            checkerSet(1, 13) = 22
            checkerSet(1, 14) = 23
            checkerSet(1, 15) = 24
            checkerSet(1, 16) = 25
            checkerSet(1, 17) = 26
            checkerSet(1, 18) = 27
            checkerSet(1, 19) = 28
            checkerSet(1, 20) = 29
            checkerSet(1, 21) = 35
            checkerSet(1, 22) = 0

            ' checkerSet.Length is 46 and Rank is 2, giving 23, which is the number of columns per
            ' row. The loop copies row uNo into checker.
            ReDim checker(checkerSet.Length \ checkerSet.Rank)
            For i As Integer = 0 To checkerSet.Length \ checkerSet.Rank - 1
                checker(i) = checkerSet(uNo, i)
            Next

            ' A table value found in the selected row scales lData(1203) by ten. For example, with
            ' uNo 0 and tableID 15, an old value of 25 gives "250", while tableID 2 leaves "25".
            ' Row 1 does contain 2, so there it gives "250".
            If Array.IndexOf(Of Integer)(checker, tableID) = -1 Then
                ret = _OldData.lData(1203).ToString
            Else
                ret = (_OldData.lData(1203) * 10).ToString
            End If

        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_RL_E0_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_RL_E0_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Same rule as Change_RH_E0_UT3x, but for ChangeValue 802 and old slot lData(1204).
        Dim ret As String = String.Empty

        '' Old Data
        Dim tableID As Integer = _OldData.lData(1200)
        ' Must be 0 or 1, for the same row-index reason as in Change_RH_E0_UT3x.
        Dim uNo As Integer = _OldData.lData(1201)

        '' default
        Dim checker() As Integer = Nothing
        Dim tempc1() As Integer = New Integer(0) {0}
        checker = tempc1

        '' Calculation
        If ChangeValue = 802 Then

            '' local variables
            Dim checkS As Boolean = False
            ' The lists are identical to those in Change_RH_E0_UT3x, so both limits are scaled for
            ' the same table values.
            Dim checkerSet As Integer(,) = New Integer(1, 22) {}
            checkerSet(0, 0) = 0
            checkerSet(0, 1) = 1
            checkerSet(0, 2) = 7
            checkerSet(0, 3) = 8
            checkerSet(0, 4) = 9
            checkerSet(0, 5) = 10
            checkerSet(0, 6) = 15
            checkerSet(0, 7) = 16
            checkerSet(0, 8) = 17
            checkerSet(0, 9) = 18
            checkerSet(0, 10) = 19
            checkerSet(0, 11) = 20
            checkerSet(0, 12) = 21
            checkerSet(0, 13) = 22
            checkerSet(0, 14) = 23
            checkerSet(0, 15) = 24
            checkerSet(0, 16) = 25
            checkerSet(0, 17) = 26
            checkerSet(0, 18) = 27
            checkerSet(0, 19) = 28
            checkerSet(0, 20) = 29
            checkerSet(0, 21) = 31
            checkerSet(0, 22) = 37

            checkerSet(1, 0) = 0
            checkerSet(1, 1) = 1
            checkerSet(1, 2) = 2
            checkerSet(1, 3) = 4
            checkerSet(1, 4) = 5
            checkerSet(1, 5) = 10
            checkerSet(1, 6) = 11
            checkerSet(1, 7) = 12
            checkerSet(1, 8) = 13
            checkerSet(1, 9) = 16
            checkerSet(1, 10) = 19
            checkerSet(1, 11) = 20
            checkerSet(1, 12) = 21
            checkerSet(1, 13) = 22
            checkerSet(1, 14) = 23
            checkerSet(1, 15) = 24
            checkerSet(1, 16) = 25
            checkerSet(1, 17) = 26
            checkerSet(1, 18) = 27
            checkerSet(1, 19) = 28
            checkerSet(1, 20) = 29
            checkerSet(1, 21) = 35
            checkerSet(1, 22) = 0

            ReDim checker(checkerSet.Length \ checkerSet.Rank)
            For i As Integer = 0 To checkerSet.Length \ checkerSet.Rank - 1
                checker(i) = checkerSet(uNo, i)
            Next

            ' A table value found in the selected row scales lData(1204) by ten; otherwise the old
            ' value is copied as it is.
            If Array.IndexOf(Of Integer)(checker, tableID) = -1 Then
                ret = _OldData.lData(1204).ToString
            Else
                ret = (_OldData.lData(1204) * 10).ToString
            End If

        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_CT_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_CT_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 901 produces a value.
        Dim ret As String = String.Empty

        '' Old Data
        Dim nmbr1239 As Integer = _OldData.lData(1239)

        '' Calculation
        If ChangeValue = 901 Then
            ' Scales the old value by ten; for example, 15 becomes "150".
            ret = (nmbr1239 * 10).ToString
        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_CTc_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_CTc_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 902 produces a value.
        Dim ret As String = String.Empty

        '' Old Data
        Dim nmbr1241 As Integer = _OldData.lData(1241)

        '' Calculation
        If ChangeValue = 902 Then
            ' Scales lData(1241) by ten; for example, 7 becomes "70".
            ret = (nmbr1241 * 10).ToString
        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_BPS_E3_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_BPS_E3_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 1001 can produce a value.
        Dim ret As String = String.Empty

        '' Calculation
        If ChangeValue = 1001 Then
            ' Only options 33595 and 39545 give "4". Every other option leaves the result empty,
            ' so no value is produced.
            If _OldData.lOption = 33595 Or _OldData.lOption = 39545 Then
                ret = "4"
            End If
        End If

        Return ret

    End Function
    ''' <summary>
    ''' Change_HB1_UT3x
    ''' </summary>
    ''' <param name="_OldData"></param>
    ''' <param name="ChangeValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Change_HB1_UT3x(ByVal _OldData As MDIParent.OldData, ByVal ChangeValue As Integer) As String

        ' Only ChangeValue 1101 produces a value.
        Dim ret As String = String.Empty

        '' Old Data
        Dim nmbr257 As Integer = _OldData.lData(257)

        '' Calculation
        If ChangeValue = 1101 Then
            ' Scales lData(257) by ten; for example, 3 becomes "30".
            ret = (nmbr257 * 10).ToString
        End If

        Return ret

    End Function


#End Region

End Module
