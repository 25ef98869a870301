' Converts model and parameter data read from older controller files into the newer data set, and
' checks candidate files by extension and read-only attribute before conversion. ChangeModel or
' ChangeModelPTN fill SYSCODE_STD, and ChangeUTMD_SMP sets CTLMD and SMP; later conversions branch
' on those fields, so they run after them. SetConvertPoint and SetConvertPoint_UT3X build
' key-named parameter tables, fill each entry's Data from fixed slots of OldData.lData or from the
' private Change_ helpers, and write every non-empty entry through the shared Host. Conversion
' losses are appended to the caller's ConvErrorInfo list.
Imports jp.co.welbetor.IS.RS.AdvancedTool.Common.MathTools
Imports jp.co.welbetor.IS.UTAConv.MDIParent

Imports jp.co.welbetor.IS.UTAConv.L5A_FileInfo


Partial Public Module ConvertMethod

#Region "メンバー定数"
    '--------------------------------------------------------------------------
    ' メンバー定数
    '--------------------------------------------------------------------------


    Private mscodeSTD() As IL5A_Host.TS_PARAMETER_TABLE = Nothing                                       'System参照テーブル
    Private mscodeDTL() As IL5A_Host.TS_PARAMETER_TABLE = Nothing                                       'Option参照テーブル
    Private sys_param() As IL5A_Host.TS_PARAMETER_TABLE = Nothing                                       'System参照テーブルのクローン
#End Region

#Region "変数"
    ''' <summary>
    ''' Module fields are shared by every caller; the module never assigns this itself, so the Host
    ''' property must be set before SetConvertPoint, SetConvertPoint_UT3X or the line-parameter
    ''' conversion run.
    ''' </summary>
    Private _host As IL5A_Host                                                                          'Host(アドバンスドビジネスロジック)
    Private _fileinfo As L5A_FileInfo
#End Region

#Region "プロパティ"
    Public Property Host() As IL5A_Host
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
        Get
            Return _host
        End Get
    End Property
#End Region


#Region "拡張子チェック関数"
    ''' <summary>対象のファイルパスとフィルター文字とFileTypeを返す関数</summary>
    ''' <param name="Path">ファイルパス</param>
    ''' <param name="Filter">OpenFileDialogのFilter文字列</param>
    ''' <returns>True:フィルターに含まれる False:なし</returns>
    ''' <remarks></remarks>
    Public Function CheckFileExtention(ByVal Path As String, ByVal Filter As String, ByRef FileType As MDIParent.ConvertFile_Type) As Boolean

        'フィルタ内容分解
        Dim FilterWord() = Split(Filter, "|")
        ' Only the second "|"-separated segment is read, as a ";"-separated pattern list; a Filter
        ' without "|" makes FilterWord(1) out of range, and any later description/pattern pairs
        ' are ignored.
        Dim Extention() = Split(FilterWord(1), ";")

        '拡張子フィルターに該当するか？
        FileType = MDIParent.ConvertFile_Type.EnhanceFile
        For i = 0 To Extention.Length - 1
            ' Each pattern is reduced to its extension, so "*.5td" compares as ".5td", and the
            ' comparison ignores case.
            If IO.Path.GetExtension(Path).Equals(IO.Path.GetExtension(Extention(i)), StringComparison.CurrentCultureIgnoreCase) Then
                ' Within a matching filter, only .5td, .4td and .5pd switch FileType to OldFile;
                ' any other match keeps the EnhanceFile default, e.g. "a.4TD" returns True with
                ' OldFile.
                If IO.Path.GetExtension(Path).Equals(".5td", StringComparison.CurrentCultureIgnoreCase) Or IO.Path.GetExtension(Path).Equals(".4td", StringComparison.CurrentCultureIgnoreCase) Or IO.Path.GetExtension(Path).Equals(".5pd", StringComparison.CurrentCultureIgnoreCase) Then
                    FileType = MDIParent.ConvertFile_Type.OldFile
                End If
                Return True
            End If
        Next

        ' No pattern matched; FileType is still EnhanceFile, so callers should only rely on it
        ' when True is returned.
        Return False
    End Function

    ''' <summary>対象のファイルがフィルターに含まれる拡張子か</summary>
    ''' <param name="filePath">ファイルパス</param>
    ''' <param name="ExtList">OpenFileDialogのFilter文字列</param>
    ''' <returns>True:フィルターに含まれる False:なし</returns>
    ''' <remarks></remarks>
    Public Function IsEnableFileExtention(filePath As String, ExtList As String()) As Boolean

        ' An empty ExtList returns False without any test.
        For i = 0 To ExtList.Length - 1
            ' Each entry is trimmed and anchored, then used as a regular expression against the
            ' whole path, so "." inside an entry matches any character and the entry must describe
            ' the full path, not only the extension.
            Dim reg As String = "^" & Trim(ExtList(i)) & "$"
            If System.Text.RegularExpressions.Regex.IsMatch(filePath, reg, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Return True
            End If
        Next

        Return False
    End Function
#End Region

#Region "ファイル拡張子を返す"
    ''' <summary>ファイル拡張子の配列を取得</summary>
    ''' <param name="Filter">OpenFileDialogのFilter文字列</param>
    ''' <returns>ファイル拡張子配列</returns>
    ''' <remarks></remarks>
    Public Function GetFilterExtention(ByVal Filter As String) As String()

        'フィルタ内容分解
        Dim ret() = Split(Filter, "|")

        ' Any other number of "|" segments, including a Filter with several description/pattern
        ' pairs, yields an empty array rather than a partial list.
        If ret.Length <> 2 Then
            Return {}
        End If

        ' For "Files|*.5td;*.4td" this returns {"*.5td", "*.4td"}; entries keep their wildcards
        ' and are not trimmed.
        Dim Extention() = Split(ret(1), ";")

        Return Extention
    End Function


    ''' <summary>GREEN/T5B(旧ファイル)/YS1000(旧Pファイル)/--- 未対応のファイルか</summary>
    ''' <param name="filePath">ファイルパス</param>
    ''' <returns>VMX.x:未対応ファイル 上記以外:対応ファイル</returns>
    ''' <remarks></remarks>
    Public Function GetFileType(filePath As String) As ConvertFile_Type
        'ファイル種類の判別
        Dim FileTypeText As String = IO.Path.GetExtension(filePath)
        ' GetExtension includes the leading dot and the comparisons ignore case, so "X.7PP" counts
        ' as OldFile.
        Dim FileType As MDIParent.ConvertFile_Type

        '拡張子からファイルタイプを判断(.今のファイルがデフォルト)
        If (".5td").Equals(FileTypeText, StringComparison.CurrentCultureIgnoreCase) Or _
            (".4td").Equals(FileTypeText, StringComparison.CurrentCultureIgnoreCase) Or _
            (".5pp").Equals(FileTypeText, StringComparison.CurrentCultureIgnoreCase) Or _
            (".7pp").Equals(FileTypeText, StringComparison.CurrentCultureIgnoreCase) Then
            FileType = MDIParent.ConvertFile_Type.OldFile
        Else
            ' Any other extension, including none at all, is treated as EnhanceFile.
            FileType = MDIParent.ConvertFile_Type.EnhanceFile
        End If

        Return FileType
    End Function
#End Region

#Region "Readonly属性判別関数"
    ''' <summary>ファイルが読み取り専用でないか</summary>
    ''' <param name="Path">対象ファイルパス</param>
    ''' <returns>True:読み取り専用(なし) False:読み取り専用(あり)</returns>
    ''' <remarks></remarks>
    Public Function IsNotReadOnlyFile(ByVal Path As String) As Boolean
        ' A path that does not exist keeps True, so a file about to be created counts as writable.
        Dim Flag As Boolean = True

        If IO.File.Exists(Path) Then
            Dim attr As IO.FileAttributes = IO.File.GetAttributes(Path)
            ' Only the ReadOnly bit is tested; other attributes such as Hidden do not affect the
            ' result.
            Flag = Not ((attr And System.IO.FileAttributes.ReadOnly) = System.IO.FileAttributes.ReadOnly)
        End If

        Return Flag
    End Function
#End Region

#Region "機種情報の各変値変更"

    ''' <summary>機種情報の各変値変更</summary>
    ''' <param name="SystemData">変換された機種情報クラス</param>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <remarks></remarks>
    Public Sub ChangeModel(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _OldData As OldData)
        ' Select Case True takes the first Case whose expression is True; the three checks are
        ' joined with Or, so all three are evaluated.
        Select Case True
            Case CheckUT520_Enhance(_OldData.lSystem) Or CheckUT520_Old(_OldData.lSystem) Or CheckUT420_Enhance(_OldData.lSystem)

                ' Only SYS_MODEL is set on this path; SYS_LPS and SYS_TYPE3 keep whatever values
                ' SystemData already held.
                SystemData.SYSCODE_STD.SYS_MODEL = 1
            Case Else
                ' Below, SYS_LPS and SYS_TYPE3 are only raised to 1 and 2 for the listed system
                ' and option codes; nothing here clears them.
                SystemData.SYSCODE_STD.SYS_MODEL = 0
                'LPS24V
                If _OldData.lSystem = &H8306 _
                    Or _OldData.lSystem = &H8326 _
                    Or _OldData.lSystem = &H8106 _
                    Or _OldData.lSystem = &H8126 _
                    Or _OldData.lSystem = &H9506 _
                    Or _OldData.lSystem = &H9526 Then

                    SystemData.SYSCODE_STD.SYS_LPS = 1
                End If

                If _OldData.lOption = &H807F _
                    Or _OldData.lOption = &H8A7F _
                    Or _OldData.lOption = &H947F _
                    Or _OldData.lOption = &H9E7F Then

                    SystemData.SYSCODE_STD.SYS_TYPE3 = 2
                End If
        End Select

        ' Set on both paths from the lookups below; Change_DIS later picks its table from
        ' SYS_MODEL and SYS_TYPE2, so this method runs before it.
        SystemData.SYSCODE_STD.SYS_TYPE1 = GetSystemValue(_OldData.lSystem)                                 'システム
        SystemData.SYSCODE_STD.SYS_TYPE2 = GetOptionValue(_OldData.lOption)                                 'オプション
        SystemData.SYSCODE_STD.SYS_GUIDE = 1                                                                '画面様式
    End Sub

    ''' <summary>機種情報のコード(パターンファイル)の値変更</summary>
    ''' <param name="SystemData">変換された機種情報クラス</param>
    ''' <remarks></remarks>
    Public Sub ChangeModelPTN(ByVal SystemData As IL5A_Host.L5A_DataSystem)
        ' Overwrites every listed SYSCODE_STD field with fixed values regardless of the source
        ' file, leaving SYS_MODEL 6 and an empty SYS_TOKU.
        With SystemData.SYSCODE_STD
            .SYS_MODEL = 6
            .SYS_TYPE1 = 0
            .SYS_TYPE2 = 0
            .SYS_TYPE3 = 0
            .SYS_GUIDE = 0
            .SYS_FIXED1 = 0
            .SYS_FIXED2 = 0
            .SYS_FIXED3 = 0
            .SYS_RSPDI = 0
            .SYS_LPS = 0
            .SYS_PWR = 0
            .SYS_TREAT = 0
            .SYS_HBA = 0
            .SYS_PROG = 0
            .SYS_TOKU = ""
        End With
    End Sub

    ''' <summary>機種値にて設定されている値に変換</summary>
    ''' <param name="ISystem">機種コード</param>
    ''' <returns>機種情報</returns>
    ''' <remarks></remarks>
    Private Function GetSystemValue(ByVal ISystem As Integer) As Integer

        '変換
        Select Case ISystem
            ' Codes are compared as whole integers; e.g. &H8226 returns 1 and &H9446 returns 2.
            Case &H8005, &H8205 'UT435
                Return 0   'UT35差分変更での値
            Case &H8206, &H8306 'UT45A
                Return 0   'UT35差分変更での値
            Case &H8006, &H8106, &H8A06, &H9506, &H5, &H6   'UT35
                Return 0   'UT35差分変更での値
            Case &H8226, &H8326 'UT55A
                Return 1   'UT32差分変更での値
            Case &H8026, &H8126, &H8B26, &H9526, &H26       'UT32
                Return 1   'UT32差分変更での値
            Case &H8246, &H8046, &H9446, &H46       'UT520
                Return 2   'UT520差分変更での値
        End Select

        ' Codes not listed fall through to 0, the same value as the first three groups, so the
        ' result cannot tell an unknown code apart from them.
        Return 0
    End Function


    ''' <summary>オプション情報にて設定されている値に変換</summary>
    ''' <param name="IOption">機種コード</param>
    ''' <returns>機種情報</returns>
    ''' <remarks></remarks>
    Private Function GetOptionValue(ByVal IOption As Integer) As Integer

        '変換
        Select Case IOption
            ' The first matching Case wins; e.g. &H863B returns 1 and &H9E7F returns 5.
            Case &H79, &H39, &H79, &H79, &H807F, &H79           '00
                Return 0   '00
            Case &H867B, &H867B, &H867B, &H867B, &H863B     '01
                Return 1   '01
            Case &H8A7B, &H8A7B, &H8A7B, &H8E79, &H8E39     '02
                Return 2   '02
            Case &H9479, &H9479, &H947F, &H9479             '11
                Return 3   '11
            Case &H9A79, &H9A79, &H8A7F, &H9A79             '10
                Return 4   '10
            Case &H9E7F                                     '21
                Return 5   '21
        End Select

        ' Unlisted option codes give 0; the four codes ChangeModel marks with SYS_TYPE3 = 2 map
        ' here to 0, 4, 3 and 5.
        Return 0
    End Function

#End Region

#Region "16進数の変換"
    ''' <summary>643→1203(16進数変換)</summary>
    ''' <param name="Value">Int</param>
    ''' <returns>Int(変換後)</returns>
    ''' <remarks></remarks>
    Public Function ChangeHex(ByVal Value As Integer) As Integer
        ' CShort accepts only -32768..32767 and throws OverflowException outside it; Hex formats
        ' the Short, and the text prefixed with "&H" is parsed back as a hexadecimal Integer.
        Return CInt("&H" & Hex(CShort(Value)))
    End Function
#End Region

#Region "UTMD -> SMP に対応したLine数・入力点数・UTMD・SMP・機種・オプション値の変換"
    ''' <summary>UTMD -> SMP に対応したLine数・入力点数・UTMD・SMP・機種・オプション値の変換</summary>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="_l5aDataSystem">機種情報</param>
    ''' <remarks></remarks>
    Public Sub ChangeUTMD_SMP(ByVal _OldData As OldData, ByVal _l5aDataSystem As IL5A_Host.L5A_DataSystem, ByRef convErrorList As List(Of ConvErrorInfo))
        ' The two enhanced models ignore the file's stored values and get fixed CTLMD 1 and SMP 2.
        If CheckUT450_Enhance(_OldData.lSystem) Or CheckUT420_Enhance(_OldData.lSystem) Then
            _l5aDataSystem.CTLMD = 1 'パターン制御
            _l5aDataSystem.SMP = 2   'リモート設定
        Else
            ' lData(1279) is copied unchecked; Change_OT and Change_LineParameter branch on this
            ' CTLMD value, so this method runs before SetConvertPoint.
            _l5aDataSystem.CTLMD = _OldData.lData(1279)      'UTMD
            
            ' A stored SMP of 3 is written as 2 and a DataChange entry records old 3 and new 2;
            ' any other value, including 0, is copied as is.
            If _OldData.lData(1280) = 3 Then
                _l5aDataSystem.SMP = 2  '外部設定
                convErrorList.Add(New ConvErrorInfo("PNO_SMP", _OldData.lData(1280).ToString, _l5aDataSystem.SMP.ToString, ConvErrorType.DataChange))
            Else
                _l5aDataSystem.SMP = _OldData.lData(1280)        'SMP
            End If
        End If
    End Sub
#End Region

#Region "入力・出力種別の変換"
    ''' <summary>制御・出力種別と入力関連パラメータの変換</summary>
    ''' <param name="L5AWorkData">変換先データ</param>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="convErrorList">変換エラー情報</param>
    ''' <param name="ConvTable">変換テーブル</param>
    ''' <remarks></remarks>
    Public Sub SetConvertPoint(ByVal L5AWorkData As L5AData, ByVal _OldData As OldData, ByRef convErrorList As List(Of ConvErrorInfo), ByVal ConvTable As List(Of ConverterInfo))
        ' Every table fill and write below uses the version string of the destination system data.
        Dim paraVer As String = L5AWorkData.SystemData.PARA_VER

        '制御・出力種別
        Dim ctlTable(3) As IL5A_Host.TS_PARAMETER_TABLE
        For i = 0 To ctlTable.Length - 1
            ctlTable(i).Initialize()
        Next
        ' These names are matched exactly against ConvTable key names below.
        ctlTable(0).KeyName = "PNO_CTL_TYPE_L1"
        ctlTable(1).KeyName = "PNO_CTL_TYPE_L2"
        ctlTable(2).KeyName = "PNO_OT_HEAT_TYPE"
        ctlTable(3).KeyName = "PNO_OT_COOL_TYPE"
        ' Runs after the key names are assigned and before any entry's No is used for writing.
        Host.Set_TS_PARAMETER_TABLEs(ctlTable, paraVer, True)

        For i = 0 To ctlTable.Length - 1
            ' Keys not present in ConvTable are skipped and no write is made for them.
            Dim index As Integer = ConvTable.FindIndex(Function(info) info.KeyName = ctlTable(i).KeyName)
            If index <> -1 Then
                ' The model-specific code from ConvTable (e.g. 301, 303 or 304) chooses the
                ' Change_OT branch. Errors Change_OT records go into a new list that is not kept,
                ' so they do not reach convErrorList.
                ctlTable(i).Data = Change_OT(L5AWorkData.SystemData, _OldData, ConvTable(index).GetConvTypeByModel(_OldData.lSystem), ctlTable(i).KeyName, New List(Of ConvErrorInfo))
                ' An empty result means the entry was not converted, so nothing is written for it.
                If Not String.IsNullOrEmpty(ctlTable(i).Data) Then
                    Host.PAR_SetParameter(ctlTable(i).No, ctlTable(i).Data, paraVer)
                End If
            End If
        Next

        '入力関連
        Dim paraTable(9) As IL5A_Host.TS_PARAMETER_TABLE
        For i = 0 To paraTable.Length - 1
            paraTable(i).Initialize()
        Next
        paraTable(0).KeyName = "PNO_IN_E0"
        paraTable(1).KeyName = "PNO_UNI_E0"
        paraTable(2).KeyName = "PNO_SDP_E0"
        paraTable(3).KeyName = "PNO_IN_E1"
        paraTable(4).KeyName = "PNO_UNI_E1"
        paraTable(5).KeyName = "PNO_SDP_E1"
        paraTable(6).KeyName = "PNO_PV_DP_L1"
        paraTable(7).KeyName = "PNO_PV_DP_L2"
        paraTable(8).KeyName = "PNO_PYS1_SEL"
        paraTable(9).KeyName = "PNO_PYS2_SEL"
        Host.Set_TS_PARAMETER_TABLEs(paraTable, paraVer, True)

        ' Slots 1200, 1201 and 1205 feed the first input and 1220, 1221 and 1225 the second;
        ' values are copied unchanged as text.
        paraTable(0).Data = _OldData.lData(1200).ToString
        paraTable(1).Data = _OldData.lData(1201).ToString
        paraTable(2).Data = _OldData.lData(1205).ToString
        paraTable(3).Data = _OldData.lData(1220).ToString
        paraTable(4).Data = _OldData.lData(1221).ToString
        paraTable(5).Data = _OldData.lData(1225).ToString
        ' May return empty for the enhanced UT420/UT450 models, in which case the write loop skips
        ' this key.
        paraTable(6).Data = Change_PV_DP_L1(L5AWorkData.SystemData, _OldData)
        paraTable(7).Data = _OldData.lData(1234).ToString
        ' 150 and 151 select the rule inside Change_LineParameter; results depend on CTLMD and the
        ' model and may be empty.
        paraTable(8).Data = Change_LineParameter(paraTable(8).KeyName, L5AWorkData.SystemData, _OldData, 150, convErrorList)
        paraTable(9).Data = Change_LineParameter(paraTable(9).KeyName, L5AWorkData.SystemData, _OldData, 151, convErrorList)

        ' Only non-empty Data is written, so entries a helper declined leave their parameter
        ' unwritten.
        For i = 0 To paraTable.Length - 1
            If Not String.IsNullOrEmpty(paraTable(i).Data) Then
                Host.PAR_SetParameter(paraTable(i).No, paraTable(i).Data, paraVer)
            End If
        Next

        ' Runs once, after every write made by this method.
        Commit_ParameterDP(L5AWorkData.ParameterData, paraVer)
    End Sub

    ''' <summary>制御種別と入力関連パラメータの変換(UT3x)</summary>
    ''' <param name="L5AWorkData">変換先データ</param>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="convErrorList">変換エラー情報</param>
    ''' <param name="ConvTable">変換テーブル</param>
    ''' <remarks></remarks>
    Public Sub SetConvertPoint_UT3X(ByVal L5AWorkData As L5AData, ByVal _OldData As OldData, ByRef convErrorList As List(Of ConvErrorInfo), ByVal ConvTable As List(Of ConverterInfo_UT3x))
        Dim paraVer As String = L5AWorkData.SystemData.PARA_VER

        '制御種別
        Dim ctlTable(0) As IL5A_Host.TS_PARAMETER_TABLE
        ctlTable(0).Initialize()
        ctlTable(0).KeyName = "PNO_CTL_TYPE_L1"
        Host.Set_TS_PARAMETER_TABLEs(ctlTable, paraVer, True)

        ' Only the single control key is looked up; its model code comes from
        ' GetConvTypeByModel_UT3 and is passed to Change_OT_UT3x, which receives no error list.
        Dim index As Integer = ConvTable.FindIndex(Function(info) info.KeyName = ctlTable(0).KeyName)
        If index <> -1 Then
            ctlTable(0).Data = Change_OT_UT3x(_OldData, ConvTable(index).GetConvTypeByModel_UT3(_OldData.lSystem))
            If Not String.IsNullOrEmpty(ctlTable(0).Data) Then
                Host.PAR_SetParameter(ctlTable(0).No, ctlTable(0).Data, paraVer)
            End If
        End If

        '入力関連
        Dim paraTable(3) As IL5A_Host.TS_PARAMETER_TABLE
        For i = 0 To paraTable.Length - 1
            paraTable(i).Initialize()
        Next
        paraTable(0).KeyName = "PNO_IN_E0"
        paraTable(1).KeyName = "PNO_UNI_E0"
        paraTable(2).KeyName = "PNO_SDP_E0"
        paraTable(3).KeyName = "PNO_PV_DP_L1"
        Host.Set_TS_PARAMETER_TABLEs(paraTable, paraVer, True)

        ' 501 and 601 are fixed codes passed to the UT3x helpers; the decimal point below comes
        ' straight from lData(1230) with no model check.
        paraTable(0).Data = Change_IN1_UT3x(_OldData, 501)
        paraTable(1).Data = Change_UNIT_UT3x(_OldData, 601)
        paraTable(2).Data = _OldData.lData(1205).ToString
        paraTable(3).Data = _OldData.lData(1230).ToString

        For i = 0 To paraTable.Length - 1
            If Not String.IsNullOrEmpty(paraTable(i).Data) Then
                Host.PAR_SetParameter(paraTable(i).No, paraTable(i).Data, paraVer)
            End If
        Next

        Commit_ParameterDP(L5AWorkData.ParameterData, paraVer)
    End Sub

    ''' <summary>制御出力種別の変換</summary>
    ''' <param name="SystemData">機種情報</param>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="ChangeValue">変換種別</param>
    ''' <param name="ParaKeyName">パラメータキー名</param>
    ''' <param name="convErrorList">変換エラー情報</param>
    ''' <returns>変換後の値(対象外は空文字)</returns>
    ''' <remarks></remarks>
    Private Function Change_OT(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _OldData As OldData, ByVal ChangeValue As Integer, ByVal ParaKeyName As String, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim ctlType As Control_Type
        Dim isTarget As Boolean
        ' Empty string is the "not converted" result that callers test with IsNullOrEmpty.
        Dim ret As String = String.Empty

        isTarget = False
        ' outType defaults to lData(1237); for codes 303 and 304 with CTLMD 4 it is read from
        ' lData(1238) instead.
        Dim outType As Integer = _OldData.lData(1237)
        If (ChangeValue = 303 Or ChangeValue = 304) And SystemData.CTLMD = 4 Then
            outType = _OldData.lData(1238)
        End If

        '変換対象か？
        If ChangeValue = 303 Or ChangeValue = 304 Then
            isTarget = True
        ElseIf ChangeValue = 301 Then
            If SystemData.CTLMD = 4 Then
                isTarget = False
            Else
                isTarget = True
            End If
        ElseIf SystemData.CTLMD = 4 Then
            isTarget = True
        Else
            isTarget = False
        End If

        If Not isTarget Then
            Return ret
        End If

        ' Control types other than the three tested below return empty.
        ctlType = Get_Control_Type(_OldData.lSystem)
        If ctlType = Control_Type.Normal Or ctlType = Control_Type.Normal_LPS24V Or ctlType = Control_Type.KanetuReikyaku Then
            If ChangeValue = 303 Then
                ' Indexed by outType; e.g. outType 5 gives "1" and outType 7 gives "3". Values
                ' outside 0..12 give empty.
                Dim heatTable() As Integer = {3, 1, 2, 3, 3, 1, 2, 3, 1, 2, 3, 1, 2}
                If 0 <= outType And outType <= heatTable.Count - 1 Then
                    ret = heatTable(outType).ToString
                End If
            ElseIf ChangeValue = 304 Then
                ' -1 marks output types 0..3, which have no cooling value; these and CTLMD 2 give
                ' empty, while e.g. outType 8 gives "4".
                Dim coolTable() As Integer = {-1, -1, -1, -1, 6, 6, 6, 4, 4, 4, 5, 5, 5}
                If 0 <= outType And outType <= coolTable.Count - 1 Then
                    If coolTable(outType) >= 0 And Not (SystemData.CTLMD = 2) Then
                        ret = coolTable(outType).ToString
                    End If
                End If
            ElseIf ChangeValue = 301 Then
                ' Types 0..2 give 0; type 3 gives 1 only under CTLMD 1, otherwise 0 with a NoValue
                ' entry; types from 4 up give 0 under CTLMD 2 and 4 otherwise.
                If outType = 0 Or outType = 1 Or outType = 2 Then
                    ret = (0).ToString
                ElseIf outType = 3 Then
                    If SystemData.CTLMD = 1 Then
                        ret = (1).ToString
                    Else
                        ret = (0).ToString
                        convErrorList.Add(New ConvErrorInfo(ParaKeyName, outType.ToString, (0).ToString, ConvErrorType.NoValue))
                    End If
                ElseIf SystemData.CTLMD = 2 Then
                    ret = (0).ToString
                Else
                    ret = (4).ToString
                End If
            Else
                ' Reached only with CTLMD 4 for codes other than 301, 303 and 304; this branch
                ' always reads lData(1238).
                outType = _OldData.lData(1238)
                Select Case outType
                    Case 0 To 3
                        ret = (0).ToString
                        ' Type 3 is mapped to 0 but logged as NoValue so the loss is reported.
                        If outType = 3 Then
                            convErrorList.Add(New ConvErrorInfo(ParaKeyName, outType.ToString, (0).ToString, ConvErrorType.NoValue))
                        End If
                    Case Else
                        ret = (4).ToString
                End Select
            End If
        End If

        Return ret
    End Function

    ''' <summary>PV小数点位置の変換</summary>
    ''' <param name="SystemData">機種情報</param>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <returns>変換後の値</returns>
    ''' <remarks></remarks>
    Private Function Change_PV_DP_L1(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _OldData As OldData) As String
        Dim ret As String = String.Empty

        ' For enhanced UT420/UT450 a value is produced only when lData(1273) is 1, lData(1200) is
        ' 0..37 and lData(1202) is nonzero; e.g. lData(1202) = 3 returns "2". Any other case
        ' returns empty.
        If CheckUT420_Enhance(_OldData.lSystem) Or CheckUT450_Enhance(_OldData.lSystem) Then
            If _OldData.lData(1273) = 1 Then
                If _OldData.lData(1200) >= 0 And _OldData.lData(1200) <= 37 AndAlso _OldData.lData(1202) <> 0 Then
                    ret = (_OldData.lData(1202) - 1).ToString
                    Return ret
                End If
            End If
        Else
            ' Other models copy lData(1230) as is.
            ret = _OldData.lData(1230).ToString
        End If

        Return ret
    End Function

    ''' <summary>ライン関連パラメータの変換</summary>
    ''' <param name="ParaKeyName">パラメータキー名</param>
    ''' <param name="SystemData">機種情報</param>
    ''' <param name="read">変換された機種情報構造体</param>
    ''' <param name="CheckNum">対象番号(150/151)</param>
    ''' <param name="convErrorList">変換エラー情報</param>
    ''' <returns>変換後の値(対象外は空文字)</returns>
    ''' <remarks></remarks>
    Private Function Change_LineParameter(ByVal ParaKeyName As String, ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal read As OldData, ByVal CheckNum As Integer, ByRef convErrorList As List(Of ConvErrorInfo)) As String
        Dim ret As String = String.Empty

        ' Enhanced UT420/UT450 get no line parameters, so both keys stay unwritten.
        If CheckUT420_Enhance(read.lSystem) Or CheckUT450_Enhance(read.lSystem) Then
            Return String.Empty
        End If

        Dim paraNo As Integer
        ' Holds the two candidate results for the chosen key; the second is only used in the CTLMD
        ' 6 branch or, for 151, under CTLMD 4.
        Dim values(1) As String

        If CheckNum = 150 Then
            values(0) = (5).ToString
            values(1) = (1).ToString
            ' VB And binds tighter than Or, so this reads (CTLMD 1..5) or 7 or 8, each giving "5".
            If SystemData.CTLMD >= 1 And SystemData.CTLMD <= 5 Or SystemData.CTLMD = 7 Or SystemData.CTLMD = 8 Then
                Return values(0)
            End If
        ElseIf CheckNum = 151 Then
            ' With source UTMD 4 and any of the pairs 1225/1234, 1226/1235 or 1227/1236 differing,
            ' the current Host value of the key is read only to log it in a NoValue entry, and
            ' empty is returned so the key is not written.
            If read.lData(1279) = 4 AndAlso (Not (read.lData(1225) = read.lData(1234)) Or Not (read.lData(1226) = read.lData(1235)) Or Not (read.lData(1227) = read.lData(1236))) Then
                Host.PAR_GetParameterNoByName(ParaKeyName, paraNo, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                Host.PAR_GetParameter(paraNo, ret, SystemData.PARA_VER, IL5A_Host.DLLType.None)
                convErrorList.Add(New ConvErrorInfo("PNO_PYS2_SEL", "-", Trim(ret), ConvErrorType.NoValue))
                Return String.Empty
            End If

            values(0) = (0).ToString
            values(1) = (2).ToString
            ' CTLMD 1..3, 5, 7 or 8 give "0"; CTLMD 4 gives "2" on the next test.
            If SystemData.CTLMD >= 1 And SystemData.CTLMD <= 3 Or SystemData.CTLMD = 5 Or SystemData.CTLMD = 7 Or SystemData.CTLMD = 8 Then
                Return values(0)
            End If
            If SystemData.CTLMD = 4 Then
                Return values(1)
            End If
        Else
            Return String.Empty
        End If

        ' CTLMD 6 picks values(0) for the three older models tested and values(1) otherwise; e.g.
        ' key 150 under CTLMD 6 on another model gives "1".
        If SystemData.CTLMD = 6 Then
            If CheckUT520_Old(read.lSystem) Or CheckUT550_Old(read.lSystem) Or CheckUP550(read.lSystem) Then
                Return values(0)
            End If
            Return values(1)
        End If

        ' Remaining cases, such as CTLMD 0 or above 8, return empty.
        Return String.Empty
    End Function

    ''' <summary>小数点位置・スケールの変換</summary>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="CheckNum">対象番号(40/41/42)</param>
    ''' <param name="SystemData">機種情報</param>
    ''' <returns>変換後の値</returns>
    ''' <remarks></remarks>
    Private Function Change_DPC(ByVal _OldData As OldData, ByVal CheckNum As Integer, ByVal SystemData As IL5A_Host.L5A_DataSystem) As String
        Dim ret As String = String.Empty

        ' Gated like the enhanced branch of Change_PV_DP_L1; every other case returns empty.
        If (CheckUT420_Enhance(_OldData.lSystem) Or CheckUT450_Enhance(_OldData.lSystem)) AndAlso _OldData.lData(1273) = 1 AndAlso _OldData.lData(1202) <> 0 AndAlso _OldData.lData(1200) <= 37 Then
            Dim dp As Integer = _OldData.lData(1202) - 1
            Select Case CheckNum
                Case 40
                    ret = dp.ToString
                Case 41
                    ' Scales the raw low value down by lData(1202) decimals, rounds to dp decimals
                    ' away from zero, then scales by 10^dp; e.g. lData(1202) = 2 and lData(1203) =
                    ' 1234 give 12.34, rounded 12.3, result 123.
                    ret = (Math.Round(_OldData.lData(1203) * Math.Pow(10, -_OldData.lData(1202)), dp, MidpointRounding.AwayFromZero) * Math.Pow(10, dp)).ToString
                Case 42
                    ret = (Math.Round(_OldData.lData(1204) * Math.Pow(10, -_OldData.lData(1202)), dp, MidpointRounding.AwayFromZero) * Math.Pow(10, dp)).ToString
                    ' The high value is compared as text with the rescaled low and lowered by one
                    ' on equality, e.g. low 1234 and high 1232 both give 123, so 122 is returned.
                    ' Integer.Parse needs whole-number text.
                    Dim lowValue As String = (Math.Round(_OldData.lData(1203) * Math.Pow(10, -_OldData.lData(1202)), dp, MidpointRounding.AwayFromZero) * Math.Pow(10, dp)).ToString
                    If ret.Equals(lowValue) Then
                        ret = (Integer.Parse(ret) - 1).ToString
                    End If
            End Select
        End If

        Return ret
    End Function

    ''' <summary>周期時間の変換</summary>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="ChangeValue">変換種別</param>
    ''' <returns>変換後の値</returns>
    ''' <remarks></remarks>
    Private Function Change_CT_CTc(ByVal _OldData As OldData, ByVal ChangeValue As Integer) As String
        Dim ret As String = String.Empty

        ' 2401 selects lData(1239), any other code lData(1241); both are multiplied by 10, e.g. 5
        ' gives "50".
        If ChangeValue = 2401 Then
            ret = (_OldData.lData(1239) * 10).ToString
        Else
            ret = (_OldData.lData(1241) * 10).ToString
        End If

        Return ret
    End Function
#End Region

#Region "DIS機能の変換"
    ''' <summary>DIS機能の変換</summary>
    ''' <param name="SystemData">機種情報</param>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="CheckNum">対象番号</param>
    ''' <returns>変換後の値</returns>
    ''' <remarks></remarks>
    Private Function Change_DIS(ByVal SystemData As IL5A_Host.L5A_DataSystem, ByVal _OldData As OldData, ByVal CheckNum As Integer) As String
        Dim ret As String = String.Empty

        With SystemData.SYSCODE_STD
            ' Dispatches on SYS_MODEL and SYS_TYPE2 as set by ChangeModel.
            If (.SYS_MODEL = 0 Or .SYS_MODEL = 1) And .SYS_TYPE2 = 0 Then
                Return Change_DIS_Special1(_OldData, CheckNum)
            End If
            If .SYS_MODEL = 0 And .SYS_TYPE2 = 1 Then
                Return Change_DIS_Special2(_OldData, CheckNum)
            End If
            ' And binds tighter than Or, so this matches model 1 with type 1, model 0 with type 4,
            ' or model 0 or 1 with type 2.
            If .SYS_MODEL = 1 And .SYS_TYPE2 = 1 Or .SYS_MODEL = 0 And .SYS_TYPE2 = 4 Or (.SYS_MODEL = 0 Or .SYS_MODEL = 1) And .SYS_TYPE2 = 2 Then
                Return Change_DIS_Special3(_OldData, CheckNum)
            End If
            If .SYS_MODEL = 0 And .SYS_TYPE2 = 3 Then
                Return Change_DIS_Special4(_OldData, CheckNum)
            End If
        End With

        ' Unmatched combinations return empty, e.g. SYS_TYPE2 5 or SYS_MODEL 6 from
        ' ChangeModelPTN.
        Return ret
    End Function

    ''' <summary>DIS機能の変換(オプション00)</summary>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="CheckNum">対象番号(100～107)</param>
    ''' <returns>変換後の値</returns>
    ''' <remarks></remarks>
    Private Function Change_DIS_Special1(ByVal _OldData As OldData, ByVal CheckNum As Integer) As String
        Dim ret As String = String.Empty

        ' lData(931) picks one of five 8-entry tables and CheckNum - 100 indexes it, so CheckNum
        ' must be 100..107; e.g. 931 = 2 with CheckNum 102 gives "5027". Values of 931 outside
        ' 0..4 return empty.
        If _OldData.lData(931) = 0 Then
            Dim disTable0() As Integer = {0, 0, 0, 0, 0, 0, 0, 0}
            ret = disTable0(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 1 Then
            Dim disTable1() As Integer = {0, 5025, 5026, 0, 0, 0, 0, 0}
            ret = disTable1(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 2 Then
            Dim disTable2() As Integer = {1, 5025, 5027, 5026, 0, 0, 0, 0}
            ret = disTable2(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 3 Then
            Dim disTable3() As Integer = {1, 5027, 5025, 5026, 0, 0, 0, 0}
            ret = disTable3(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 4 Then
            Dim disTable4() As Integer = {1, 0, 0, 5025, 5026, 0, 0, 0}
            ret = disTable4(CheckNum - 100).ToString
        End If

        Return ret
    End Function

    ''' <summary>DIS機能の変換(オプション01)</summary>
    ''' <param name="_OldData">変換された機種情報構造体</param>
    ''' <param name="CheckNum">対象番号(100～107)</param>
    ''' <returns>変換後の値</returns>
    ''' <remarks></remarks>
    Private Function Change_DIS_Special2(ByVal _OldData As OldData, ByVal CheckNum As Integer) As String
        Dim ret As String = String.Empty

        ' Same layout as Change_DIS_Special1, but position 107 holds 5046 in every table; e.g. 931
        ' = 1 with CheckNum 104 gives "5074".
        If _OldData.lData(931) = 0 Then
            Dim disTable0() As Integer = {0, 0, 0, 0, 0, 0, 0, 5046}
            ret = disTable0(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 1 Then
            Dim disTable1() As Integer = {0, 5025, 5026, 5073, 5074, 5075, 5076, 5046}
            ret = disTable1(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 2 Then
            Dim disTable2() As Integer = {1, 5025, 5027, 5026, 0, 0, 0, 5046}
            ret = disTable2(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 3 Then
            Dim disTable3() As Integer = {1, 5027, 5025, 5026, 0, 0, 0, 5046}
            ret = disTable3(CheckNum - 100).ToString
        ElseIf _OldData.lData(931) = 4 Then
            Dim disTable4() As Integer = {1, 5074, 5073, 5025, 5026, 0, 0, 5046}
            ret = disTable4(CheckNum - 100).ToString
        End If

        Return ret
    End Function
#End Region

End Module
