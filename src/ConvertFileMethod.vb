''' <summary>
''' Writes parameter data to CSV files by matching each parameter's key name against a conversion
''' table and writing one row per match. The old-data writers look up a raw register value in
''' _OldData.lData through the table's DRegNo and write it with model-specific columns. The
''' before/after writers use the table only as a filter and format each parameter's own ParaData.
''' Each writer overwrites the file in the system default encoding, rethrows any error, and closes
''' the writer in Finally. The pattern writer substitutes the pattern number into the file name and
''' saves the text built by the step object.
''' </summary>
Module ConvertFileMethod


    Public Function Output_OldDataCSV(ByVal Path As String, ByVal _OldData As MDIParent.OldData, ByVal Parameter As IL5A_PAR.L5A_DataParameter, ByVal ConvTable As List(Of ConvertMethod.ConverterInfo)) As Boolean
        Dim i As Integer
        Dim _DRegValue As Integer
        Dim _conStr As String
        Dim DataList(_OldData.lData.Length - 1) As String
        Dim DPointConvertList(_OldData.lData.Length - 1) As UInteger
        Dim _SW As System.IO.StreamWriter
        Dim convTabIndex As Integer

        _SW = Nothing

        Try

            '出力開始
            _SW = New System.IO.StreamWriter(Path, False, System.Text.Encoding.Default)

            ' The header has seven columns, one for each value written in the data rows below.
            _SW.WriteLine(My.Resources.CSV_UTA_KEYNAME & "," & My.Resources.CSV_GREEN_KEYNAME & "," & My.Resources.CSV_GREEN_DREGNO & "," & My.Resources.CSV_GREEN_VALUE & "," & My.Resources.CSV_DP & "," & My.Resources.CSV_DISPVALUE & "," & My.Resources.CSV_SPECIALVALUE)

            ' Output rows follow the order of Parameter.paramInfo. Parameters with no matching
            ' KeyName are skipped, so the file can have fewer rows than parameters. FindIndex
            ' returns the first match, so for a duplicated key the earliest table entry wins.
            For i = 0 To Parameter.paramInfo.Length - 1

                '変換テーブルから該当キーのレコードを検索
                convTabIndex = ConvTable.FindIndex(Function(convParaInfo As ConvertMethod.ConverterInfo) convParaInfo.KeyName.Equals(Parameter.paramInfo(i).paraKeyName))

                'キーに該当する項目名が見つかったか？
                If convTabIndex <> -1 Then

                    ' Reset on every row so that an entry with DRegNo zero or below writes a value
                    ' of 0 and an empty display string, instead of carrying over the previous
                    ' row's values.
                    _conStr = String.Empty
                    _DRegValue = 0

                    'レコードのDREGナンバーがゼロよりも大きい
                    If ConvTable(convTabIndex).DRegNo > 0 Then
                        ' DRegNo is 1-based: a DRegNo of 5 reads lData(4). A DRegNo larger than
                        ' lData.Length raises IndexOutOfRangeException, which aborts the whole
                        ' file after the writer is closed.
                        _DRegValue = _OldData.lData(ConvTable(convTabIndex).DRegNo - 1)
                        _conStr = _OldData.lData(ConvTable(convTabIndex).DRegNo - 1).ToString

                    End If

                    ' Columns are the parameter key, the sign and the DRegNo for the old data's
                    ' model, the raw register value, the decimal point, the register text
                    ' formatted by getDataReflectDp (flag True) and escaped by ConvertCSV, and the
                    ' conversion type for the model.
                    _SW.WriteLine(Parameter.paramInfo(i).paraKeyName & "," & ConvTable(convTabIndex).GetParaSignByModel(_OldData.lSystem) & "," & ConvTable(convTabIndex).DRegNo & "," & _DRegValue & "," & Parameter.paramInfo(i).ParaDecimalPoint & "," & ConvertMethod.Host.ConvertCSV(ConvertMethod.Host.getDataReflectDp(Parameter.paramInfo(i).paraKeyName, _conStr, True, Parameter.paramInfo(i).ParaDecimalPoint)) & "," & ConvTable(convTabIndex).GetConvTypeByModel _
                    (_OldData.lSystem))

                End If

            Next

        Catch ex As Exception
            ' Rethrows the original exception; Finally still closes the partly written file.
            Throw
        Finally

            ' _SW is still Nothing if the StreamWriter constructor failed, so this check keeps the
            ' cleanup from raising a second error over the first.
            If Not (_SW Is Nothing) Then
                _SW.Close()
            End If

        End Try
    End Function


    ''' <summary>
    ''' Same output as Output_BeforeAfterDataCSV, but matches keys against the ConverterInfo_UT3x
    ''' table.
    ''' </summary>
    Public Sub Output_BeforeAfterDataCSV_UT3X(ByVal Path As String, ByVal _OldData As MDIParent.OldData, ByVal Parameter As IL5A_PAR.L5A_DataParameter, ByVal ConvTable_UT3X As List(Of ConvertMethod.ConverterInfo_UT3x))
        Dim DataList(_OldData.lData.Length - 1) As String
        Dim _SW As System.IO.StreamWriter
        Dim convTabIndex As Integer

        _SW = Nothing

        Try
            '出力開始
            _SW = New System.IO.StreamWriter(Path, False, System.Text.Encoding.Default)
            _SW.WriteLine(My.Resources.CSV_UTA_KEYNAME & "," & My.Resources.CSV_DISPVALUE)
            For i As Integer = 0 To Parameter.paramInfo.Length - 1

                convTabIndex = ConvTable_UT3X.FindIndex(Function(convParaInfo As ConvertMethod.ConverterInfo_UT3x) convParaInfo.KeyName.Equals(Parameter.paramInfo(i).paraKeyName))

                'キーに該当する項目名が見つかったか？
                If convTabIndex <> -1 Then
                    ' The display value comes from the parameter's own ParaData with flag False,
                    ' not from _OldData, so only two columns are written.
                    _SW.WriteLine(Parameter.paramInfo(i).paraKeyName & "," & ConvertMethod.Host.ConvertCSV(ConvertMethod.Host.getDataReflectDp(Parameter.paramInfo(i).paraKeyName, Parameter.paramInfo(i).ParaData, False, Parameter.paramInfo(i).ParaDecimalPoint)))
                End If
            Next

        Catch ex As Exception
            Throw

        Finally

            If Not (_SW Is Nothing) Then
                _SW.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Same layout as Output_OldDataCSV, but uses the UT3x table and its _UT3 sign and
    ''' conversion-type lookups.
    ''' </summary>
    Public Function Output_OldDataCSV_UT3X(ByVal Path As String, ByVal _OldData As MDIParent.OldData, ByVal Parameter As IL5A_PAR.L5A_DataParameter, ByVal ConvTable_UT3X As List(Of ConvertMethod.ConverterInfo_UT3x)) As Boolean

        Dim i As Integer
        Dim _DRegValue As Integer
        Dim _conStr As String
        Dim DataList(_OldData.lData.Length - 1) As String
        Dim DPointConvertList(_OldData.lData.Length - 1) As UInteger
        Dim _SW As System.IO.StreamWriter
        Dim convTabIndex As Integer

        _SW = Nothing

        Try

            '出力開始
            _SW = New System.IO.StreamWriter(Path, False, System.Text.Encoding.Default)

            _SW.WriteLine(My.Resources.CSV_UTA_KEYNAME & "," & My.Resources.CSV_GREEN_KEYNAME & "," & My.Resources.CSV_GREEN_DREGNO & "," & My.Resources.CSV_GREEN_VALUE & "," & My.Resources.CSV_DP & "," & My.Resources.CSV_DISPVALUE & "," & My.Resources.CSV_SPECIALVALUE)

            For i = 0 To Parameter.paramInfo.Length - 1

                '変換テーブルから該当キーのレコードを検索
                convTabIndex = ConvTable_UT3X.FindIndex(Function(convParaInfo As ConvertMethod.ConverterInfo_UT3x) convParaInfo.KeyName.Equals(Parameter.paramInfo(i).paraKeyName))

                'キーに該当する項目名が見つかったか？
                If convTabIndex <> -1 Then

                    _conStr = String.Empty
                    _DRegValue = 0

                    'レコードのDREGナンバーがゼロよりも大きい
                    If ConvTable_UT3X(convTabIndex).DRegNo > 0 Then
                        ' Same 1-based register indexing as Output_OldDataCSV, with the same
                        ' out-of-range behaviour.
                        _DRegValue = _OldData.lData(ConvTable_UT3X(convTabIndex).DRegNo - 1)
                        _conStr = _OldData.lData(ConvTable_UT3X(convTabIndex).DRegNo - 1).ToString

                    End If

                    _SW.WriteLine(Parameter.paramInfo(i).paraKeyName & "," & ConvTable_UT3X(convTabIndex).GetParaSignByModel_UT3(_OldData.lSystem) & "," & ConvTable_UT3X(convTabIndex).DRegNo & "," & _DRegValue & "," & Parameter.paramInfo(i).ParaDecimalPoint & "," & ConvertMethod.Host.ConvertCSV(ConvertMethod.Host.getDataReflectDp(Parameter.paramInfo(i).paraKeyName, _conStr, True, Parameter.paramInfo(i).ParaDecimalPoint)) & "," & ConvTable_UT3X(convTabIndex).GetConvTypeByModel_UT3 _
                    (_OldData.lSystem))

                End If

            Next

        Catch ex As Exception
            Throw
        Finally

            If Not (_SW Is Nothing) Then
                _SW.Close()
            End If

        End Try
    End Function


    ''' <summary>
    ''' Writes key and display value for each parameter that has an entry in ConvTable. The table
    ''' decides which keys appear, not what is written.
    ''' </summary>
    Public Sub Output_BeforeAfterDataCSV(ByVal Path As String, ByVal _OldData As MDIParent.OldData, ByVal Parameter As IL5A_PAR.L5A_DataParameter, ByVal ConvTable As List(Of ConvertMethod.ConverterInfo))

        Dim DataList(_OldData.lData.Length - 1) As String
        Dim _SW As System.IO.StreamWriter
        Dim convTabIndex As Integer

        _SW = Nothing

        Try
            '出力開始
            _SW = New System.IO.StreamWriter(Path, False, System.Text.Encoding.Default)
            _SW.WriteLine(My.Resources.CSV_UTA_KEYNAME & "," & My.Resources.CSV_DISPVALUE)
            For i As Integer = 0 To Parameter.paramInfo.Length - 1

                convTabIndex = ConvTable.FindIndex(Function(convParaInfo As ConvertMethod.ConverterInfo) convParaInfo.KeyName.Equals(Parameter.paramInfo(i).paraKeyName))

                'キーに該当する項目名が見つかったか？
                If convTabIndex <> -1 Then
                    ' getDataReflectDp receives ParaData with flag False, unlike the old-data
                    ' writers, which pass register text with True.
                    _SW.WriteLine(Parameter.paramInfo(i).paraKeyName & "," & ConvertMethod.Host.ConvertCSV(ConvertMethod.Host.getDataReflectDp(Parameter.paramInfo(i).paraKeyName, Parameter.paramInfo(i).ParaData, False, Parameter.paramInfo(i).ParaDecimalPoint)))
                End If
            Next

        Catch ex As Exception
            Throw

        Finally

            If Not (_SW Is Nothing) Then
                _SW.Close()
            End If

        End Try
    End Sub


    Public Sub Output_BeforeDataCSV_PTN(ByVal stpData As IL5A_STP.L5A_DataStep, ByVal ptnNo As Integer, ByVal _stp As STP_Base, ByVal fileName As String, ByVal dllVer As String)
        ' The placeholder takes a three-digit zero-padded number, so pattern 7 becomes "007".
        ' Numbers of 1000 or more are written with all their digits.
        Dim fName As String = fileName.Replace("@PTN_NO@", ptnNo.ToString("000"))
        ' A clone of stpData is passed, so GetDebugPatternCSVData works on a copy and not on the
        ' caller's step object.
        Dim sb As System.Text.StringBuilder = _stp.GetDebugPatternCSVData(ptnNo, CType(stpData.Clone, IL5A_STP.L5A_DataStep), dllVer)
        ' Append is False, so any existing file with the substituted name is overwritten.
        My.Computer.FileSystem.WriteAllText(fName, sb.ToString, False, System.Text.Encoding.Default)

    End Sub
End Module
