' Converts a parameter file from an older model into the current work data, then checks, reports
' and optionally saves the result. StartConvert resets the shared fields _L5AWorkData, _OldData
' and convErrorList, then reads the source file into _OldData. It picks a path by
' _base.DefaultDLLType: the UT3xA and UP5xA cases hand off to their own routines, and every other
' type is forced to UT5xA and handled inline. Each path follows the same order: set up the
' parameter DLL, convert the system data, map old parameters to new ones, write them, compare
' before and after values, save an error CSV, check the ladder and offer to save. SetDLLTypeByType
' and SynchronizeParameterDLL support those steps, and a right-click on the menu strip can unlock
' the debug menu.
Partial Public Class MDIParent
    Inherits Form
    Implements IL5A_Host

#Region "変換処理"
    ''' <summary>
    ''' 変換処理
    ''' </summary>
    ''' <param name="Path">ファイルパス</param>
    ''' <remarks></remarks>
    Private Sub StartConvert(ByVal Path As String, ByVal FileType As ConvertFile_Type)
        'ワークデータの初期化
        _L5AWorkData = New L5AData

        '過去モデルのデータ初期化
        _OldData = New OldData

        'エラーリストの初期化
        convErrorList = New List(Of ConvErrorInfo)

        ' Green reads the old file and fills read_fileinfo. That header is turned into the new
        ' file information later, after the parameters are written.
        Dim greenFile As New Green
        Dim patternFile As New GreenPattern
        Dim read_fileinfo As New Green.typeFileInformation

        Dim ret As Boolean
        ' Enhance files already hold data, system and option values, so they are copied straight
        ' in. Normal files must first go through ChangeOldModel_ToNewModel.
        If FileType = ConvertFile_Type.EnhanceFile Then
            Dim tips As New Green.typeEnhanceParameterFile
            ret = greenFile.ReadEnhanceFile(Path, tips, read_fileinfo)
            If ret Then
                ' Only these three values of the enhance file are carried into _OldData.
                _OldData.lData = tips.lData
                _OldData.lSystem = tips.uModelInfo.lSystem
                _OldData.lOption = tips.uModelInfo.lOption
            Else
                '変換元ファイルの拡張子が異なります。
                NeptuneMsgBox(My.Resources.MSG_E_DIFF_FILEEXTENTION, MsgBoxStyle.Exclamation)
                ' Returning here leaves _L5AWorkData as the empty instance created above.
                Exit Sub
            End If
        Else
            Dim tips As New Green.typeNormalParameterFile
            ' A read failure and a failed model conversion both produce the same file-extension
            ' message, so the user cannot tell them apart.
            ret = False
            If greenFile.ReadNormalFile(Path, tips, read_fileinfo) Then
                ret = ChangeOldModel_ToNewModel(tips, _OldData)
            End If
            If Not ret Then
                '変換元ファイルの拡張子が異なります。
                NeptuneMsgBox(My.Resources.MSG_E_DIFF_FILEEXTENTION, MsgBoxStyle.Exclamation)
                Exit Sub
            End If
        End If


        ' Runs before any DLL is switched, so rejecting the source leaves the current DLL type
        ' unchanged.
        If Not CheckConvertModel(Path, _OldData, _base.DefaultDLLType) Then
            '読み込みファイルに対応dllがないので、全てがけしている時とかも同じなので
            NeptuneMsgBox(My.Resources.MSG_E_CONVERTFILE_READ, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        'UT3x用の変換処理
        If _base.DefaultDLLType = IL5A_Host.DLLType.UT3xA Then
            ' The UT3x routine performs the whole remaining sequence itself, including the save
            ' prompt, so nothing after the If block runs for it.
            ChangeConvert_UT3X(Path, read_fileinfo, _OldData)

            'UP5x用の変換処理
        ElseIf _base.DefaultDLLType = IL5A_Host.DLLType.UP5xA Then
            ' Delegates the rest of the conversion for UP5xA in the same way.
            ChangeConvert_UP5X(Path, read_fileinfo, _OldData)

            'UT5x用の変換処理（TEMP）
        Else

            ''2014/09/02 親機のdllタイプは強制的にUT5xAにする
            _base.DefaultDLLType = IL5A_Host.DLLType.UT5xA
            ' Switching the DLL type also saves the property settings and clears _nept, see
            ' SetDLLTypeByType. PAR_SetInitializeDLL must run before GetLatestPARA_VER so the
            ' version comes from the newly selected DLL.
            SetDLLTypeByType(_base.DefaultDLLType)
            PAR_SetInitializeDLL("")
            _L5AWorkData.SystemData.PARA_VER = GetLatestPARA_VER()
            ' The inline path always sets SYS_MSTYPE to 0, so the result is built as a parent
            ' unit.
            _L5AWorkData.SystemData.SYS_MSTYPE = 0

            '親機モデルの変換
            ChangeModel(_L5AWorkData.SystemData, _OldData)

            'UT-MD,SMPの値を変換
            ChangeUTMD_SMP(_OldData, _L5AWorkData.SystemData, convErrorList)

            'ローデータをシステムデータ保持型に書き込む
            WriteSystemDataToDLL(_L5AWorkData.SystemData)

            '変換完了メッセージ
            Dim msg As String = My.Resources.MSG_I_CONVERTMODEL
            ' The resource message holds an @MODEL@ placeholder, which is replaced with the code
            ' produced by STD_MSCode1 for the converted system data.
            NeptuneMsgBox(Replace(msg, "@MODEL@", STD_MSCode1(_L5AWorkData.SystemData)), MsgBoxStyle.Information)

            ' The wait cursor stays on until the save prompt, where it is set back to the default.
            Me.Cursor = Cursors.WaitCursor

            ''ヘッダにセットされているデバイス構成を反映させる
            'ヘッダー情報を元に親機情報をセット
            'システムデータ設定後ならば読みだされる基準アドレス構成が変更される
            SynchronizeParameterDLL()

            '旧機種と新機種とで、パラメータの対応するインデックスを調べ、
            '対応するパラメータの変換関数を保持する
            ConvertMethod.SetConvertPoint(_L5AWorkData, _OldData, convErrorList, UTAConvTable)

            'この(the parameter)Class内部にDllから取得したローデータを保持する各パラメータのバイナリデータと
            'パラメータ属性値などのデータフレーム構造体とが保持されている。
            _L5AWorkData.ParameterData = GetParaDataDLL(_L5AWorkData.SystemData.PARA_VER)

            ' Clears the display and attribute fields of every fetched entry. This leaves only the
            ' key names, data and decimal points that the later comparison and writing use.
            For i As Integer = 0 To _L5AWorkData.ParameterData.paramInfo.Length - 1
                _L5AWorkData.ParameterData.paramInfo(i).Flg_UpDate = False
                _L5AWorkData.ParameterData.paramInfo(i).IsCommunicationSettingParameter = False
                _L5AWorkData.ParameterData.paramInfo(i).IsSkip = False
                _L5AWorkData.ParameterData.paramInfo(i).ParaAttr = 0
                _L5AWorkData.ParameterData.paramInfo(i).ParaDCUName = Nothing
                _L5AWorkData.ParameterData.paramInfo(i).ParaDispName = Nothing
                _L5AWorkData.ParameterData.paramInfo(i).ParaLower = Nothing
                _L5AWorkData.ParameterData.paramInfo(i).ParaMark = Nothing
                _L5AWorkData.ParameterData.paramInfo(i).ParaMaxByteLength = 0
                _L5AWorkData.ParameterData.paramInfo(i).ParaSelectItems = Nothing
                _L5AWorkData.ParameterData.paramInfo(i).ParaSelectNum = 0
                _L5AWorkData.ParameterData.paramInfo(i).ParaType = 0
                _L5AWorkData.ParameterData.paramInfo(i).ParaUnit = Nothing
                _L5AWorkData.ParameterData.paramInfo(i).ParaUpper = Nothing
            Next i

            ''データコピー(旧親機データを新機種へコピーする準備)
            Dim work_l5adata As L5AData = _L5AWorkData.Clone

            'プログレスバー最大値
            InitializeProgressBar(_L5AWorkData.ParameterData.paramInfo.Count * 2)

            ''データコピー(旧親機データを新機種へコピー)
            WriteParaDataDLL(_L5AWorkData.SystemData.PARA_VER, _L5AWorkData.ParameterData, convErrorList, work_l5adata)

            ''制限オーバーチェック
            For i As Integer = 0 To work_l5adata.ParameterData.paramInfo.Length - 1
                ' Entries without a key name cannot be matched, so they are never reported.
                If String.IsNullOrEmpty(work_l5adata.ParameterData.paramInfo(i).paraKeyName) Then Continue For

                ' A linear, case-sensitive search by key name. Each copied entry triggers one
                ' scan, so the check costs about the square of the parameter count.
                Dim index As Integer = Array.FindIndex(_L5AWorkData.ParameterData.paramInfo, Function(x As IL5A_PAR.ParameterInfomation) (String.Equals(x.paraKeyName, work_l5adata.ParameterData.paramInfo(i).paraKeyName)))
                If index <> -1 Then
                    ' Both sides are formatted with their own decimal point before comparing, so
                    ' equal values with different raw encodings do not count as a change.
                    Dim beforeDp As String = getDataReflectDp(work_l5adata.ParameterData.paramInfo(i).paraKeyName, work_l5adata.ParameterData.paramInfo(i).ParaData, False, work_l5adata.ParameterData.paramInfo(i).ParaDecimalPoint)
                    Dim afterDp As String = getDataReflectDp(_L5AWorkData.ParameterData.paramInfo(index).paraKeyName, _L5AWorkData.ParameterData.paramInfo(index).ParaData, False, _L5AWorkData.ParameterData.paramInfo(index).ParaDecimalPoint)
                    ' Any difference in the formatted text is recorded as LimitOver, and the error
                    ' keeps the raw before and after ParaData.
                    If Not afterDp.Equals(beforeDp) Then
                        Dim err As New ConvErrorInfo(_L5AWorkData.ParameterData.paramInfo(index).paraKeyName, _
                                        work_l5adata.ParameterData.paramInfo(i).ParaData, _
                                        _L5AWorkData.ParameterData.paramInfo(index).ParaData, _
                                        ConvErrorType.LimitOver)
                        ' Added to the same list that the conversion steps above already filled,
                        ' so the error CSV holds both kinds of entry.
                        convErrorList.Add(err)
                    End If
                End If
            Next

            '変換前後のファイルを出力
            If DebugDataToolStripMenuItem.Checked Then
                ' Debug output only: three CSVs written to the temp folder. They show the old data
                ' mapped to new parameters, the copy before writing, and the work data after
                ' writing.
                ConvertFileMethod.Output_OldDataCSV(IO.Path.Combine(_l5aProperty.FolderInfo.TempFolder, GreenCSV), _OldData, _L5AWorkData.ParameterData, UTAConvTable)
                ConvertFileMethod.Output_BeforeAfterDataCSV(IO.Path.Combine(_l5aProperty.FolderInfo.TempFolder, BeforeCSV), _OldData, work_l5adata.ParameterData, UTAConvTable)
                ConvertFileMethod.Output_BeforeAfterDataCSV(IO.Path.Combine(_l5aProperty.FolderInfo.TempFolder, AfterCSV), _OldData, _L5AWorkData.ParameterData, UTAConvTable)
            End If

            'ファイルインフォメーションの作成
            _L5AWorkData.L5A_FileInfo = ConvertMethod.ConvertFileInfo(read_fileinfo)

            'エラーがある場合、エラーファイルを保存する
            If convErrorList.Count > 0 Then
                ' For source "D:\in\abc.dat", GetFileNameWithoutExtension gives "abc". Appending
                ' "_" plus a 14-digit timestamp and a trailing "." gives "abc_<digits>.", and
                ' ChangeExtension turns that into "abc_<digits>.csv". The source folder is
                ' dropped.
                Dim errCSVName As String = IO.Path.ChangeExtension(IO.Path.GetFileNameWithoutExtension(Path) & Now.ToString("_yyyyMMddHHmmss."), ".csv")
                Dim errCSVPath As String = IO.Path.Combine(_l5aProperty.FolderInfo.ErrorFileFolder, errCSVName)
                ' The error dialog appears only when the CSV was written. If saving fails, the
                ' user gets no error list at all.
                If SaveConvErrorFile(convErrorList, errCSVPath, _OldData.lSystem, _L5AWorkData.ParameterData) Then

                    'エラーダイアログの表示
                    Dim frm As New ErrorDialog
                    frm.CsvPath = errCSVPath
                    frm.FilePath = Path
                    frm.Icon = Me.Icon
                    frm.ShowDialog()
                End If
            End If

            'ラダー変換処理
            _L5AWorkData.LadderData.Initialize(Me, IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.GetModel), _L5AWorkData.SystemData.PARA_VER)
            ' _LAD_Base must point at the work data and this host before LadderProgramCheck. That
            ' check returns False when _LAD_Base is Nothing, and its result is not used here.
            _LAD_Base.WorkData = _L5AWorkData
            _LAD_Base.Host = Me

            '文字列連結チェック
            LadderProgramCheck(_L5AWorkData.LadderData, _L5AWorkData.SystemData)

            ' 上限制限 対策 
            ' 変換完成時のパラメータを読みだす
            _L5AWorkData.ParameterData = GetParaDataDLL(_L5AWorkData.SystemData.PARA_VER)

            'プログレスバー初期化
            InitializeProgressBar()
            ' The cursor is reset before the question so the dialogs show the normal pointer.
            Me.Cursor = Cursors.Default

            ' Saving is optional. Answering No leaves the converted result only in _L5AWorkData.
            Dim result As MsgBoxResult = NeptuneMsgBox(My.Resources.MSG_Q_CONVERTDATA_SAVE, _
                MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
            If result = MsgBoxResult.Yes Then
                '名前を付けて保存
                If SaveFileDialog(Path) = False Then Exit Sub
                ' Save writes to Path after SaveFileDialog(Path) has returned True. If the save
                ' fails, the user only gets a message, and the work data stays loaded.
                If _L5AWorkData.Save(Path) = False Then
                    'ファイル保存失敗
                    NeptuneMsgBox(My.Resources.MSG_E_FILESAVE_FAIL, MsgBoxStyle.Exclamation)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' 変換処理
    ''' </summary>
    ''' <param name="Path">ファイルパス</param>
    ''' <remarks></remarks>
    Private Sub ChangeConvert_UT3X(ByVal Path As String, ByVal read_fileinfo As Green.typeFileInformation, ByVal _OldData As OldData)

        'UT3x用の変換処理
        _base.DefaultDLLType = IL5A_Host.DLLType.UT3xA
        ' Same setup as the inline path in StartConvert, but with the DLL type fixed to UT3xA.
        SetDLLTypeByType(_base.DefaultDLLType)
        PAR_SetInitializeDLL("")
        ' The version is taken from the UT3xA DLL just initialised, so GetParaDataDLL and
        ' WriteParaDataDLL_UT3X below work against that version.
        _L5AWorkData.SystemData.PARA_VER = GetLatestPARA_VER()
        _L5AWorkData.SystemData.SYS_MSTYPE = 0

        '親機モデルの変換
        ChangeModel_UT3x(_L5AWorkData.SystemData, _OldData)
        ' These system fields are set to fixed values after ChangeModel_UT3x rather than
        ' converted: ladder use 0, CTLMD 1, SMP 2 and a placeholder ECU version text. The
        ' UT-MD/SMP conversion step of the inline path is not done here.
        _L5AWorkData.SystemData.LADDER_USE = 0
        _L5AWorkData.SystemData.CTLMD = 1
        _L5AWorkData.SystemData.SMP = 2
        _L5AWorkData.SystemData.ECU_VER_E2 = "R-.--.--"

        'ローデータをシステムデータ保持型に書き込む
        WriteSystemDataToDLL(_L5AWorkData.SystemData)

        '変換完了メッセージ
        Dim msg As String = My.Resources.MSG_I_CONVERTMODEL
        NeptuneMsgBox(Replace(msg, "@MODEL@", STD_MSCode1(_L5AWorkData.SystemData)), MsgBoxStyle.Information)

        ' The wait cursor is active from here until just before the save question.
        Me.Cursor = Cursors.WaitCursor

        ''ヘッダにセットされているデバイス構成を反映させる
        'ヘッダー情報を元に親機情報をセット
        'システムデータ設定後ならば読みだされる基準アドレス構成が変更される
        SynchronizeParameterDLL()

        '旧機種と新機種とで、パラメータの対応するインデックスを調べ、
        '対応するパラメータの変換関数を保持する
        ConvertMethod.SetConvertPoint_UT3X(_L5AWorkData, _OldData, convErrorList, UTAConvTable_UT3X)

        'この(the parameter)Class内部にDllから取得したローデータを保持する各パラメータのバイナリデータと
        'パラメータ属性値などのデータフレーム構造体とが保持されている。
        _L5AWorkData.ParameterData = GetParaDataDLL(_L5AWorkData.SystemData.PARA_VER)

        ' Clears the display and attribute fields of each entry, exactly as in StartConvert,
        ' before the copy is made.
        For i As Integer = 0 To _L5AWorkData.ParameterData.paramInfo.Length - 1
            _L5AWorkData.ParameterData.paramInfo(i).Flg_UpDate = False
            _L5AWorkData.ParameterData.paramInfo(i).IsCommunicationSettingParameter = False
            _L5AWorkData.ParameterData.paramInfo(i).IsSkip = False
            _L5AWorkData.ParameterData.paramInfo(i).ParaAttr = 0
            _L5AWorkData.ParameterData.paramInfo(i).ParaDCUName = Nothing
            _L5AWorkData.ParameterData.paramInfo(i).ParaDispName = Nothing
            _L5AWorkData.ParameterData.paramInfo(i).ParaLower = Nothing
            _L5AWorkData.ParameterData.paramInfo(i).ParaMark = Nothing
            _L5AWorkData.ParameterData.paramInfo(i).ParaMaxByteLength = 0
            _L5AWorkData.ParameterData.paramInfo(i).ParaSelectItems = Nothing
            _L5AWorkData.ParameterData.paramInfo(i).ParaSelectNum = 0
            _L5AWorkData.ParameterData.paramInfo(i).ParaType = 0
            _L5AWorkData.ParameterData.paramInfo(i).ParaUnit = Nothing
            _L5AWorkData.ParameterData.paramInfo(i).ParaUpper = Nothing
        Next i

        ''データコピー(旧親機データを新機種へコピーする準備)
        Dim work_l5adata As L5AData = _L5AWorkData.Clone

        'プログレスバー最大値
        InitializeProgressBar(_L5AWorkData.ParameterData.paramInfo.Count * 2)

        ''データコピー(旧親機データを新機種へコピー)
        WriteParaDataDLL_UT3X(_L5AWorkData.SystemData.PARA_VER, _L5AWorkData.ParameterData, convErrorList, work_l5adata)

        ''制限オーバーチェック
        For i As Integer = 0 To work_l5adata.ParameterData.paramInfo.Length - 1
            ' Entries with no key name are skipped and never reported.
            If String.IsNullOrEmpty(work_l5adata.ParameterData.paramInfo(i).paraKeyName) Then Continue For

            ' Matches by exact key name. Entries of the copy with no counterpart in the re-read
            ' data are silently ignored.
            Dim index As Integer = Array.FindIndex(_L5AWorkData.ParameterData.paramInfo, Function(x As IL5A_PAR.ParameterInfomation) (String.Equals(x.paraKeyName, work_l5adata.ParameterData.paramInfo(i).paraKeyName)))
            If index <> -1 Then
                Dim beforeDp As String = getDataReflectDp(work_l5adata.ParameterData.paramInfo(i).paraKeyName, work_l5adata.ParameterData.paramInfo(i).ParaData, False, work_l5adata.ParameterData.paramInfo(i).ParaDecimalPoint)
                Dim afterDp As String = getDataReflectDp(_L5AWorkData.ParameterData.paramInfo(index).paraKeyName, _L5AWorkData.ParameterData.paramInfo(index).ParaData, False, _L5AWorkData.ParameterData.paramInfo(index).ParaDecimalPoint)
                ' A change in the decimal-formatted value is logged as LimitOver, carrying both
                ' raw values.
                If Not afterDp.Equals(beforeDp) Then
                    Dim err As New ConvErrorInfo(_L5AWorkData.ParameterData.paramInfo(index).paraKeyName, _
                                    work_l5adata.ParameterData.paramInfo(i).ParaData, _
                                    _L5AWorkData.ParameterData.paramInfo(index).ParaData, _
                                    ConvErrorType.LimitOver)
                    convErrorList.Add(err)
                End If
            End If
        Next

        '変換前後のファイルを出力
        If DebugDataToolStripMenuItem.Checked Then
            ' The debug CSVs use the UT3X table and writers, so their columns follow
            ' UTAConvTable_UT3X.
            ConvertFileMethod.Output_OldDataCSV_UT3X(IO.Path.Combine(_l5aProperty.FolderInfo.TempFolder, GreenCSV), _OldData, _L5AWorkData.ParameterData, UTAConvTable_UT3X)
            ConvertFileMethod.Output_BeforeAfterDataCSV_UT3X(IO.Path.Combine(_l5aProperty.FolderInfo.TempFolder, BeforeCSV), _OldData, work_l5adata.ParameterData, UTAConvTable_UT3X)
            ConvertFileMethod.Output_BeforeAfterDataCSV_UT3X(IO.Path.Combine(_l5aProperty.FolderInfo.TempFolder, AfterCSV), _OldData, _L5AWorkData.ParameterData, UTAConvTable_UT3X)
        End If

        'ファイルインフォメーションの作成
        _L5AWorkData.L5A_FileInfo = ConvertMethod.ConvertFileInfo_UT3X(read_fileinfo)

        'エラーがある場合、エラーファイルを保存する
        If convErrorList.Count > 0 Then
            ' Same naming as in StartConvert: the source base name plus "_" and a 14-digit
            ' timestamp, with a .csv extension, placed in the error folder.
            Dim errCSVName As String = IO.Path.ChangeExtension(IO.Path.GetFileNameWithoutExtension(Path) & Now.ToString("_yyyyMMddHHmmss."), ".csv")
            Dim errCSVPath As String = IO.Path.Combine(_l5aProperty.FolderInfo.ErrorFileFolder, errCSVName)
            If SaveConvErrorFile_UT3X(convErrorList, errCSVPath, _OldData.lSystem, _L5AWorkData.ParameterData) Then

                'エラーダイアログの表示
                Dim frm As New ErrorDialog
                ' The dialog receives both the CSV location and the source file path.
                frm.CsvPath = errCSVPath
                frm.FilePath = Path
                frm.Icon = Me.Icon
                frm.ShowDialog()
            End If
        End If

        'ラダー変換処理
        _L5AWorkData.LadderData.Initialize(Me, IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.GetModel), _L5AWorkData.SystemData.PARA_VER)
        ' Must be set before the ladder check, which relies on _LAD_Base.
        _LAD_Base.WorkData = _L5AWorkData
        _LAD_Base.Host = Me

        '文字列連結チェック
        LadderProgramCheck(_L5AWorkData.LadderData, _L5AWorkData.SystemData)

        ' 上限制限 対策 
        ' 変換完成時のパラメータを読みだす
        _L5AWorkData.ParameterData = GetParaDataDLL(_L5AWorkData.SystemData.PARA_VER)

        'プログレスバー初期化
        InitializeProgressBar()
        ' The cursor is restored before the save question.
        Me.Cursor = Cursors.Default

        Dim result As MsgBoxResult = NeptuneMsgBox(My.Resources.MSG_Q_CONVERTDATA_SAVE, _
            MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
        ' Only a Yes answer followed by a confirmed SaveFileDialog leads to a write.
        If result = MsgBoxResult.Yes Then
            '名前を付けて保存
            If SaveFileDialog(Path) = False Then Exit Sub
            ' A failed save shows a message, and the converted data stays in _L5AWorkData.
            If _L5AWorkData.Save(Path) = False Then
                'ファイル保存失敗
                NeptuneMsgBox(My.Resources.MSG_E_FILESAVE_FAIL, MsgBoxStyle.Exclamation)
            End If
        End If


    End Sub
#End Region


#Region "IL5A_Host"
    ' "IL5A_Host.LadderProgramCheck"を実装します。
    Public Function LadderProgramCheck(ByRef LadderData As IL5A_LAD.L5A_DataLadder, ByVal ladDataSystem As IL5A_Host.L5A_DataSystem) As Boolean Implements IL5A_Host.LadderProgramCheck
        'ラダー参照
        If IsNothing(_LAD_Base) Then Return False

        'プログラムチェック
        Return _LAD_Base.ProgramCheck(LadderData, False, GetALLRegister(_L5AWorkData.SystemData.PARA_VER, IL5A_Host.ModelDLLReference.GetSeriesByModel(_L5AWorkData.SystemData.GetModel)))

    End Function

    ''' <summary>
    ''' Stores the type either as the default, which also saves the properties, or as the temporary
    ''' type, depending on isDefaultDLL. Missing _base or _l5aProperty objects are skipped.
    ''' </summary>
    Public Sub SetDLLTypeByType(ByVal setDLLType As IL5A_Host.DLLType, Optional ByVal isDefaultDLL As Boolean = True) Implements IL5A_Host.SetDLLTypeByType
        Try
            ' For None, Exit Sub leaves before _nept is cleared, so nothing at all changes.
            If setDLLType = IL5A_Host.DLLType.None Then Exit Sub
            If isDefaultDLL Then
                If Not IsNothing(_base) Then _base.DefaultDLLType = setDLLType
                If Not IsNothing(_l5aProperty) Then
                    _l5aProperty.Save()
                End If
            Else
                If Not IsNothing(_base) Then _base.TmpDLLType = setDLLType
            End If
        Finally
        End Try

        ' Runs after any type other than None, so the next use of _nept has to start from Nothing.
        _nept = Nothing
    End Sub

    ''' <summary>
    ''' システムデータ適応中のパラメータ格納アドレスを同期する。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SynchronizeParameterDLL()
        ' GetParaDataDLL returns a new object whose Modified flag would not reflect earlier edits.
        ' The flag is saved here and put back after the reload.
        Dim modified As Boolean = _L5AWorkData.ParameterData.Modified
        _L5AWorkData.ParameterData = GetParaDataDLL(_L5AWorkData.SystemData.PARA_VER)
        _L5AWorkData.ParameterData.Modified = modified
    End Sub
#End Region


#Region "他人のコントロールへのイベント"

    ''' <summary>
    ''' デバック機能（Alt+Ctrl+Shift+矢印右）を有効にする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuStrip_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip.MouseDown

        ' Opens only on a right-click while the debug window time is still in the future. The And
        ' here evaluates both operands.
        If (e.Button = MouseButtons.Right And _debugKeyPressAltCtrlShiftEnabledTime > Now) Then
            ' Setting the time to now closes the window at once, so each unlock allows a single
            ' prompt.
            _debugKeyPressAltCtrlShiftEnabledTime = Now
            Dim pwd As New PasswordDialog
            ' The expected password is passed to the dialog as an MD5 hash string.
            pwd.Password = md5.getMd5Hash("Y")
            If (pwd.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmDebugMode) = Windows.Forms.DialogResult.OK) Then
                ' The debug menu becomes visible only when the dialog returns OK. It is never
                ' hidden again here.
                DebugMenu.Visible = True
            End If
        End If

    End Sub

#End Region


#Region "メンバー変数"

#End Region
End Class
