Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.UTAConv.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CONV_ERRTYPE_BEFOREERROR() As String
            Get
                Return ResourceManager.GetString("CONV_ERRTYPE_BEFOREERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONV_ERRTYPE_CHANGEDATA() As String
            Get
                Return ResourceManager.GetString("CONV_ERRTYPE_CHANGEDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONV_ERRTYPE_LIMITOVER() As String
            Get
                Return ResourceManager.GetString("CONV_ERRTYPE_LIMITOVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONV_ERRTYPE_NOVALUE() As String
            Get
                Return ResourceManager.GetString("CONV_ERRTYPE_NOVALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_DISPVALUE() As String
            Get
                Return ResourceManager.GetString("CSV_DISPVALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_DP() As String
            Get
                Return ResourceManager.GetString("CSV_DP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_GREEN_DREGNO() As String
            Get
                Return ResourceManager.GetString("CSV_GREEN_DREGNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_GREEN_KEYNAME() As String
            Get
                Return ResourceManager.GetString("CSV_GREEN_KEYNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_GREEN_VALUE() As String
            Get
                Return ResourceManager.GetString("CSV_GREEN_VALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_SPECIALVALUE() As String
            Get
                Return ResourceManager.GetString("CSV_SPECIALVALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_UTA_KEYNAME() As String
            Get
                Return ResourceManager.GetString("CSV_UTA_KEYNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_AUTHOR() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_AUTHOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_AUTHOR_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_AUTHOR_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DATE() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DATE_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DATE_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DELV() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DELV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DELV_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DELV_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DEVICE() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DEVICE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_DEVICE_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_DEVICE_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_FINF() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_FINF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MANUAL() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MANUAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MANUAL_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MANUAL_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MEMO() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MEMO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MODEL() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_MODEL_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_MODEL_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_ORDER() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_ORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_ORDER_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_ORDER_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_OVERVIEW() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_OVERVIEW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_REV() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_REV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_REV_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_REV_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_SERIAL() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_SERIAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_SERIAL_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_SERIAL_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_USER() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_USER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEF_FILEINFO_USER_T() As String
            Get
                Return ResourceManager.GetString("DEF_FILEINFO_USER_T", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG1() As String
            Get
                Return ResourceManager.GetString("ERMSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG100() As String
            Get
                Return ResourceManager.GetString("ERMSG100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG101() As String
            Get
                Return ResourceManager.GetString("ERMSG101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG102() As String
            Get
                Return ResourceManager.GetString("ERMSG102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG103() As String
            Get
                Return ResourceManager.GetString("ERMSG103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG104() As String
            Get
                Return ResourceManager.GetString("ERMSG104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG105() As String
            Get
                Return ResourceManager.GetString("ERMSG105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG106() As String
            Get
                Return ResourceManager.GetString("ERMSG106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG107() As String
            Get
                Return ResourceManager.GetString("ERMSG107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG108() As String
            Get
                Return ResourceManager.GetString("ERMSG108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG109() As String
            Get
                Return ResourceManager.GetString("ERMSG109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG11() As String
            Get
                Return ResourceManager.GetString("ERMSG11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG110() As String
            Get
                Return ResourceManager.GetString("ERMSG110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG111() As String
            Get
                Return ResourceManager.GetString("ERMSG111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG2() As String
            Get
                Return ResourceManager.GetString("ERMSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG21() As String
            Get
                Return ResourceManager.GetString("ERMSG21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG22() As String
            Get
                Return ResourceManager.GetString("ERMSG22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG23() As String
            Get
                Return ResourceManager.GetString("ERMSG23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG24() As String
            Get
                Return ResourceManager.GetString("ERMSG24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG25() As String
            Get
                Return ResourceManager.GetString("ERMSG25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG31() As String
            Get
                Return ResourceManager.GetString("ERMSG31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG32() As String
            Get
                Return ResourceManager.GetString("ERMSG32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG33() As String
            Get
                Return ResourceManager.GetString("ERMSG33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG41() As String
            Get
                Return ResourceManager.GetString("ERMSG41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG51() As String
            Get
                Return ResourceManager.GetString("ERMSG51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG52() As String
            Get
                Return ResourceManager.GetString("ERMSG52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG61() As String
            Get
                Return ResourceManager.GetString("ERMSG61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG63() As String
            Get
                Return ResourceManager.GetString("ERMSG63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG71() As String
            Get
                Return ResourceManager.GetString("ERMSG71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG81() As String
            Get
                Return ResourceManager.GetString("ERMSG81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG901() As String
            Get
                Return ResourceManager.GetString("ERMSG901", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG92() As String
            Get
                Return ResourceManager.GetString("ERMSG92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG99() As String
            Get
                Return ResourceManager.GetString("ERMSG99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_ALL() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN3() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PTN5() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PTN5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UPA() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UPA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UTA() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UTA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_UTB() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_UTB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_TITLE() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEINFO_COMMENT() As String
            Get
                Return ResourceManager.GetString("FILEINFO_COMMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEINFO_PARAM_NAME() As String
            Get
                Return ResourceManager.GetString("FILEINFO_PARAM_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEINFO_TITLE1() As String
            Get
                Return ResourceManager.GetString("FILEINFO_TITLE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEINFO_TITLE2() As String
            Get
                Return ResourceManager.GetString("FILEINFO_TITLE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERBROWSE_DESCRIPTION_ERRCSV() As String
            Get
                Return ResourceManager.GetString("FOLDERBROWSE_DESCRIPTION_ERRCSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERBROWSE_DESCRIPTION_GREEN() As String
            Get
                Return ResourceManager.GetString("FOLDERBROWSE_DESCRIPTION_GREEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERBROWSE_DESCRIPTION_LL50A() As String
            Get
                Return ResourceManager.GetString("FOLDERBROWSE_DESCRIPTION_LL50A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_PTNAME() As String
            Get
                Return ResourceManager.GetString("HEADER_PTNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEDDER_CONVFILE_0() As String
            Get
                Return ResourceManager.GetString("HEDDER_CONVFILE_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEDDER_CONVFILE_1() As String
            Get
                Return ResourceManager.GetString("HEDDER_CONVFILE_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEDDER_CONVFILE_2() As String
            Get
                Return ResourceManager.GetString("HEDDER_CONVFILE_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEDDER_CONVFILE_3() As String
            Get
                Return ResourceManager.GetString("HEDDER_CONVFILE_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEDDER_CONVFILE_4() As String
            Get
                Return ResourceManager.GetString("HEDDER_CONVFILE_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEDDER_CONVFILE_5() As String
            Get
                Return ResourceManager.GetString("HEDDER_CONVFILE_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_DOData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_DOData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_InputData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_InputData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_OutputData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_OutputData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ladder_Comment_UserData() As String
            Get
                Return ResourceManager.GetString("Ladder_Comment_UserData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CONVERT_FILENOTFOUND() As String
            Get
                Return ResourceManager.GetString("MSG_E_CONVERT_FILENOTFOUND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CONVERTFILE_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_CONVERTFILE_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_FILEEXTENTION() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_FILEEXTENTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_PASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_PASSWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_INCETANCE() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_INCETANCE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FILEREAD_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_FILEREAD_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FILESAVE_FAIL() As String
            Get
                Return ResourceManager.GetString("MSG_E_FILESAVE_FAIL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOT_EXIST_SEGMENT() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOT_EXIST_SEGMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PATHNOTFOUND_ERRCSV() As String
            Get
                Return ResourceManager.GetString("MSG_E_PATHNOTFOUND_ERRCSV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PATHNOTFOUND_GREEN() As String
            Get
                Return ResourceManager.GetString("MSG_E_PATHNOTFOUND_GREEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PATHNOTFOUND_LL50A() As String
            Get
                Return ResourceManager.GetString("MSG_E_PATHNOTFOUND_LL50A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PATHNOTFOUND_PETTERN() As String
            Get
                Return ResourceManager.GetString("MSG_E_PATHNOTFOUND_PETTERN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_CONVERTMODEL() As String
            Get
                Return ResourceManager.GetString("MSG_I_CONVERTMODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_ErrorReadDeffaultLadder() As String
            Get
                Return ResourceManager.GetString("MSG_I_ErrorReadDeffaultLadder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_FILEEXTENTION() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_FILEEXTENTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DIFF_FILEEXTENTION_PTN() As String
            Get
                Return ResourceManager.GetString("MSG_N_DIFF_FILEEXTENTION_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_OVER40BYTE_FILENAME() As String
            Get
                Return ResourceManager.GetString("MSG_N_OVER40BYTE_FILENAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_READONLY_FILESAVE() As String
            Get
                Return ResourceManager.GetString("MSG_N_READONLY_FILESAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CONVERTDATA_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CONVERTDATA_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DISPOSE_CONVERTDATA() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DISPOSE_CONVERTDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_ALLSAVE_DELPTN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_ALLSAVE_DELPTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_C() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_E() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_I() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_I", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_Q() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_DEBUGMODE() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_DEBUGMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_TITLE_CONFIRM() As String
            Get
                Return ResourceManager.GetString("PASS_TITLE_CONFIRM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_FILE_NAME() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_FILE_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_PAGE() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEDDER_TOOLNAME() As String
            Get
                Return ResourceManager.GetString("PRINT_HEDDER_TOOLNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_TAB() As String
            Get
                Return ResourceManager.GetString("PTN_TAB", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
