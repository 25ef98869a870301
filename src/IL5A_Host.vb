' Declares the contract that a parameter-library wrapper must implement, along with the shared
' types its callers use: enums for device series, parameter areas, decimal-point sources, data
' types and attribute bit fields, plus structures and classes that carry this data. A model code
' goes through ModelDLLReference.GetSeriesByModel to a DLLType, which then selects a library name,
' a file extension, a file-dialog filter or a ladder file suffix. L5A_DataSystem holds the system
' record and writes it to XML through Save, which refreshes the LCID from LocaleCheck before it
' clones and serialises. NeptuneResource turns delimited text lines into entries indexed by
' D-register and I-relay address, and FolderInfo computes the working folders and creates four of
' them when it is constructed. The interface methods at the end are signatures only; many take an
' optional DLLVersion string and report success as a Boolean, with results in ByRef arguments.
Option Strict On
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.IO

''' <summary>
''' Because the interface inherits IXmlSerializable, every implementer must also supply GetSchema,
''' ReadXml and WriteXml. Outside code reaches the enums, structures and classes nested here as
''' IL5A_Host.Name, as the PAR_GetArea signature does with TE_PARA_AREA.
''' </summary>
Public Interface IL5A_Host
    Inherits System.Xml.Serialization.IXmlSerializable
#Region "Const"

#End Region
#Region "Enum"
    ''' <summary>
    ''' DLL 識別用定数
    ''' </summary>
    ''' <remarks></remarks>
    Enum DLLType
        ''' <summary>
        ''' None is the explicit -1 sentinel. The members after it take implicit values counting up
        ''' from 0, so UT5xA is 0, UT3xA 1, UM3xA 2, UP5xA 3 and UP3xA 4. These numbers are not the
        ''' model codes read by GetSeriesByModel: model code 2, for example, yields UT3xA, whose
        ''' value is 1. Inserting a member in the middle renumbers every member after it.
        ''' </summary>
        None = -1
        ''' <summary>
        ''' UT55A, UT52A, NP55A, NP52A, UMX5AのLL50A形式の識別コード（旧フォーマット）
        ''' </summary>
        ''' <remarks></remarks>
        UT5xA
        ''' <summary>
        ''' UT35A, UT32A, UP35A, UP32AのUTAdvanced Backup V2形式の識別コード（旧フォーマット）
        ''' </summary>
        UT3xA
        ''' <summary>
        ''' UM3xA (value 2) is produced by GetSeriesByModel only for model code 5, and it maps to
        ''' the .umb extension and the _UM3 ladder suffix. ModelDLLReference.Initialize registers no
        ''' library name for it, so GetDLLNameBySeries returns an empty string for this series.
        ''' </summary>
        UM3xA
        ''' <summary>
        ''' GREEN TypeE形式（旧フォーマット、未サポート）
        ''' </summary>
        UP5xA
        ''' <summary>
        ''' GREEN HT SeriesのUTA Backup形式
        ''' </summary>
        UP3xA
    End Enum

    ''' <summary>
    ''' 制御演算子
    ''' </summary>
    ''' <remarks></remarks>
    Enum ControlMode
        ''' <summary>
        ''' Every member carries an explicit value from 0 to 9, so the declaration order can change
        ''' without altering the numbers.
        ''' </summary>
        NONE = 0

        SING = 1
        CAS1 = 2
        CAS2 = 3
        CAS = 4
        BUA = 5
        INAS = 6
        IN2 = 7
        PVHD = 8
        RATI = 9
    End Enum
    ''' <summary>
    ''' The three units are numbered 0 to 2 explicitly, so their values do not depend on declaration
    ''' order.
    ''' </summary>
    Enum TMUValue
        MIN = 0
        HOUR = 1
        DAY = 2
    End Enum

    ''' <summary>
    ''' パラメータ情報エリア
    ''' </summary>
    ''' <remarks></remarks>
    Enum TE_PARA_AREA
        ''' <summary>
        ''' Only area_SYSTEM and area_none are numbered explicitly. The ten members between them
        ''' take 1 to 10 by position, which makes area_NOBACKUP 10 and keeps the run contiguous up
        ''' to area_none at 11. A member inserted before area_none would share the value 11 with it.
        ''' </summary>
        area_SYSTEM = 0 'システムエリア
        area_CALIB '                /* キャリブレーションエリア */
        area_SETUP '                /* セットアップエリア */
        area_OPERATE '              /* オペレーションエリア */
        area_CONTROL '              /* コントロールエリア */
        area_CONTROL2 '             /* コントロールエリア2 */
        area_PATTERN '              /* パターンエリア */
        area_SEGMENT '              /* セグメントエリア */
        area_LADDER '               /* ラダープログラムエリア */
        area_FIXED '                /* 固定エリア */
        area_NOBACKUP '             /* 非バックアップエリア */
        area_none = 11 '                 /* 該当なし */
    End Enum
    ''' <summary>
    ''' パラメータのDP(小数点位置情報)エリア
    ''' </summary>
    ''' <remarks></remarks>
    Enum TE_PARA_DP
        ''' <summary>
        ''' Only dp_0 is numbered explicitly, so every member's value is its position: dp_0 to dp_5
        ''' are 0 to 5, dp_PV_SDP_L1 is 6, dp_DP_PV is 16 and dp_P1D is 20. A new member keeps
        ''' existing numbers only if it is appended after dp_TMRT. This matters wherever a
        ''' TE_PARA_DP is stored or passed as an integer.
        ''' </summary>
        dp_0 = 0 'parameter edit dp                                /* 0 */
        dp_1 '                                /* 1 */
        dp_2 '                                /* 2 */
        dp_3 '                                /* 3 */
        dp_4 '                                /* 4 */
        dp_5 '                                /* 5 */
        dp_PV_SDP_L1 '                        /* PV一般設定定数(L1) */
        dp_PV_SDP_L2 '                        /* PV一般設定定数(L2) */
        dp_SDP_PV '                           /* 一般設定定数小数点位置(PV) */
        dp_SDP_E1 '                           /* 一般設定定数小数点位置(E1) */
        dp_SDP_E2 '                           /* 一般設定定数小数点位置(E2) */
        dp_SDP_E4 '                           /* 一般設定定数小数点位置(E4) */
        dp_ID_DEC_POINT '                     /* id_dec_point */
        dp_OUT1_RET '                         /* OUT1リトランスミットDP(小数点位置) */
        dp_OUT2_RET '                         /* OUT2リトランスミットDP(小数点位置) */
        dp_RET '                              /* リトランスミットDP(小数点位置) */
        dp_DP_PV '                            /* ディスプレイ小数点位置(PV) */
        dp_DP_E1 '                            /* ディスプレイ小数点位置(E1) */
        dp_DP_E2 '                            /* ディスプレイ小数点位置(E2) */
        dp_DP_E4 '                            /* ディスプレイ小数点位置(E4) */
        dp_P1D '                              /* パルス入力1 小数点位置 */
        dp_P2D '                              /* パルス入力2 小数点位置 */
        dp_P3D '                              /* パルス入力3 小数点位置 */
        dp_P4D '                              /* パルス入力4 小数点位置 */
        dp_P5D '                              /* パルス入力5 小数点位置 */
        dp_P6D '                              /* パルス入力6 小数点位置 */
        dp_P7D '                              /* パルス入力7 小数点位置 */
        dp_P8D '                              /* パルス入力8 小数点位置 */
        dp_P9D '                              /* パルス入力9 小数点位置 */
        dp_P10D '                             /* パルス入力10 小数点位置 */
        ''' <summary>
        ''' Counting on from dp_P10D at 29, the thirty arithmetic-unit entries run from dp_K01D = 30
        ''' to dp_K30D = 59.
        ''' </summary>
        dp_K01D '                             /* 演算器01 小数点位置 */
        dp_K02D '                             /* 演算器02 小数点位置 */
        dp_K03D '                             /* 演算器03 小数点位置 */
        dp_K04D '                             /* 演算器04 小数点位置 */
        dp_K05D '                             /* 演算器05 小数点位置 */
        dp_K06D '                             /* 演算器06 小数点位置 */
        dp_K07D '                             /* 演算器07 小数点位置 */
        dp_K08D '                             /* 演算器08 小数点位置 */
        dp_K09D '                             /* 演算器09 小数点位置 */
        dp_K10D '                             /* 演算器10 小数点位置 */
        dp_K11D '                             /* 演算器11 小数点位置 */
        dp_K12D '                             /* 演算器12 小数点位置 */
        dp_K13D '                             /* 演算器13 小数点位置 */
        dp_K14D '                             /* 演算器14 小数点位置 */
        dp_K15D '                             /* 演算器15 小数点位置 */
        dp_K16D '                             /* 演算器16 小数点位置 */
        dp_K17D '                             /* 演算器17 小数点位置 */
        dp_K18D '                             /* 演算器18 小数点位置 */
        dp_K19D '                             /* 演算器19 小数点位置 */
        dp_K20D '                             /* 演算器20 小数点位置 */
        dp_K21D '                             /* 演算器21 小数点位置 */
        dp_K22D '                             /* 演算器22 小数点位置 */
        dp_K23D '                             /* 演算器23 小数点位置 */
        dp_K24D '                             /* 演算器24 小数点位置 */
        dp_K25D '                             /* 演算器25 小数点位置 */
        dp_K26D '                             /* 演算器26 小数点位置 */
        dp_K27D '                             /* 演算器27 小数点位置 */
        dp_K28D '                             /* 演算器28 小数点位置 */
        dp_K29D '                             /* 演算器29 小数点位置 */
        dp_K30D '                             /* 演算器30 小数点位置 */
        ''' <summary>
        ''' The alarm entries follow: dp_AL1_SEL_L1 to dp_AL8_SEL_L1 are 60 to 67, the L2 set is 68
        ''' to 75, then dp_HYS_L1 is 76 and dp_HYS_L2 is 77.
        ''' </summary>
        dp_AL1_SEL_L1 '                       /* L1アラームSP 小数点位置 */
        dp_AL2_SEL_L1 '                       /* L1アラームSP2 小数点位置 */
        dp_AL3_SEL_L1 '                       /* L1アラームSP3 小数点位置 */
        dp_AL4_SEL_L1 '                       /* L1アラームSP4 小数点位置 */
        dp_AL5_SEL_L1 '                       /* L1アラームSP5 小数点位置 */
        dp_AL6_SEL_L1 '                       /* L1アラームSP6 小数点位置 */
        dp_AL7_SEL_L1 '                       /* L1アラームSP7 小数点位置 */
        dp_AL8_SEL_L1 '                       /* L1アラームSP8 小数点位置 */
        dp_AL1_SEL_L2 '                       /* L2アラームSP 小数点位置 */
        dp_AL2_SEL_L2 '                       /* L2アラームSP2 小数点位置 */
        dp_AL3_SEL_L2 '                       /* L2アラームSP3 小数点位置 */
        dp_AL4_SEL_L2 '                       /* L2アラームSP4 小数点位置 */
        dp_AL5_SEL_L2 '                       /* L2アラームSP5 小数点位置 */
        dp_AL6_SEL_L2 '                       /* L2アラームSP6 小数点位置 */
        dp_AL7_SEL_L2 '                       /* L2アラームSP7 小数点位置 */
        dp_AL8_SEL_L2 '                       /* L2アラームSP8 小数点位置 */
        dp_HYS_L1 '                           /* L1アラーム不感帯 小数点位置 */
        dp_HYS_L2 '                           /* L2アラーム不感帯 小数点位置 */
        ''' <summary>
        ''' The four An/Bn pairs occupy 78 to 85, with An before Bn for each loop, so dp_Bn_PYS2 is
        ''' 81.
        ''' </summary>
        dp_An_PYS1 '                          /* 演算器 L1 PID 位置型比例ゲイン小数点位置 */
        dp_Bn_PYS1 '                          /* 演算器 L1 PID 時間軸方向比例ゲイン小数点位置 */
        dp_An_PYS2 '                          /* 演算器 L2 PID 位置型比例ゲイン小数点位置 */
        dp_Bn_PYS2 '                          /* 演算器 L2 PID 時間軸方向比例ゲイン小数点位置 */
        dp_An_PYS3 '                          /* 演算器 L3 PID 位置型比例ゲイン小数点位置 */
        dp_Bn_PYS3 '                          /* 演算器 L3 PID 時間軸方向比例ゲイン小数点位置 */
        dp_An_PYS4 '                          /* 演算器 L4 PID 位置型比例ゲイン小数点位置 */
        dp_Bn_PYS4 '                          /* 演算器 L4 PID 時間軸方向比例ゲイン小数点位置 */
        ''' <summary>
        ''' dp_PEV1 to dp_PEV8 take 86 to 93, and the dp_LOC_PEV block that follows takes 94 to 101.
        ''' </summary>
        dp_PEV1 '                             /* プログラマブルイベントON/OFFセット値１設定点(小数点位置) */
        dp_PEV2 '                             /* プログラマブルイベントON/OFFセット値２設定点(小数点位置) */
        dp_PEV3 '                             /* プログラマブルイベントON/OFFセット値３設定点(小数点位置) */
        dp_PEV4 '                             /* プログラマブルイベントON/OFFセット値４設定点(小数点位置) */
        dp_PEV5 '                             /* プログラマブルイベントON/OFFセット値５設定点(小数点位置) */
        dp_PEV6 '                             /* プログラマブルイベントON/OFFセット値６設定点(小数点位置) */
        dp_PEV7 '                             /* プログラマブルイベントON/OFFセット値７設定点(小数点位置) */
        dp_PEV8 '                             /* プログラマブルイベントON/OFFセット値８設定点(小数点位置) */
        dp_LOC_PEV1 '                         /* プログラマブルイベントON/OFFセット値１(Loc)設定点(小数点位置) */
        dp_LOC_PEV2 '                         /* プログラマブルイベントON/OFFセット値２(Loc)設定点(小数点位置) */
        dp_LOC_PEV3 '                         /* プログラマブルイベントON/OFFセット値３(Loc)設定点(小数点位置) */
        dp_LOC_PEV4 '                         /* プログラマブルイベントON/OFFセット値４(Loc)設定点(小数点位置) */
        dp_LOC_PEV5 '                         /* プログラマブルイベントON/OFFセット値５(Loc)設定点(小数点位置) */
        dp_LOC_PEV6 '                         /* プログラマブルイベントON/OFFセット値６(Loc)設定点(小数点位置) */
        dp_LOC_PEV7 '                         /* プログラマブルイベントON/OFFセット値７(Loc)設定点(小数点位置) */
        dp_LOC_PEV8 '                         /* プログラマブルイベントON/OFFセット値８(Loc)設定点(小数点位置) */
        ''' <summary>
        ''' dp_TMRT is the last member, at 102.
        ''' </summary>
        dp_TMRT '  v2.7～   /* トータライズ小数点位置 */
    End Enum
    ''' <summary>
    ''' ParaLoop
    ''' </summary>
    ''' <remarks></remarks>
    Enum TE_PARA_LOOP
        ''' <summary>
        ''' The three loop values are fixed explicitly at 0, 1 and 2.
        ''' </summary>
        loop_0 = 0
        loop_1 = 1
        loop_2 = 2
    End Enum
    ''' <summary>
    ''' parameter type
    ''' </summary>
    ''' <remarks></remarks>
    Enum TE_PARA_TYPE
        ''' <summary>
        ''' type_SELECT is 0 and the following members count up by position to type_DREG at 12.
        ''' type_ERROR is pinned at 13, which equals the next implicit value, so the run stays
        ''' contiguous.
        ''' </summary>
        type_SELECT = 0 'pno:select
        type_U8 '         pno:数値データ（符号なし8bit）
        type_U16 '        pno:数値データ（符号なし16bit）
        type_U32 '        pno:数値データ（符号なし32bit）
        type_S8 '         pno:数値データ（符号あり8bit）
        type_S16 '        pno:数値データ（符号あり16bit）
        type_S32 '        pno:数値データ（符号あり32bit）
        type_F32 '        pno:数値データ（符号あり32bit・浮動小数点）
        type_STRING '     pno:文字列データ
        type_BIT '        pno:ビットデータ
        type_SPECIAL '    pno:特殊データ
        type_IRELAY '            /* pno:パラメータ転送リレーデータ */
        type_DREG '              /* pno:パラメータ転送レジスタデータ */
        type_ERROR = 13
    End Enum
    ''' <summary>
    ''' Parameter Atb bit
    ''' </summary>
    ''' <remarks></remarks>
    Enum PARA_ATBBIT
        ''' <summary>
        ''' The members are bit masks over one integer attribute word, not sequential values. level
        ''' covers bits 0-1, every_store bit 2, style bits 3-7 and keydef_no bits 8-12; bits 13, 14
        ''' and 15 are single flags; group covers bits 16-20. To read a field, And the word with its
        ''' mask and shift right by the mask's lowest bit position.
        ''' </summary>
        level = &H3
        every_store = &H4 'ct_onlyまたはct_pattern時のすべてのセグメント共通のパラメータ指定ビット(0:1 segment parameter 1:all segment parameter)
        ''' <summary>
        ''' Worked example for an attribute of &amp;H2048: And &amp;HF8 gives &amp;H48, and shifting
        ''' right by 3 gives a style field of 9. And &amp;H3 gives level 0, and And &amp;H2000 is
        ''' nonzero, so skip_hmi is set.
        ''' </summary>
        style = &HF8 '表示形式を指定する
        ''' <summary>
        ''' keydef_no spans bits 8-12, so its field value is (attr And &amp;H1F00) &gt;&gt; 8 and
        ''' ranges from 0 to 31.
        ''' </summary>
        keydef_no = &H1F00
        skip_hmi = &H2000 '表示スキップ
        skip_tool = &H4000 'ツールによる書き込みを禁止する
        r_w = &H8000
        ''' <summary>
        ''' group spans bits 16-20: for &amp;H30000, (value And &amp;H1F0000) &gt;&gt; 16 is 3. Bits
        ''' above 20 lie outside every mask in this enum.
        ''' </summary>
        group = &H1F0000 'パラメータが属するグループ名称の識別コード
    End Enum
    ''' <summary>
    ''' レジスタ読込可、書込可 ビット定義
    ''' </summary>
    ''' <remarks></remarks>
    Enum RegisterEnabledBit
        ''' <summary>
        ''' Each member is a single distinct bit, so several can be combined in one integer with Or
        ''' and tested with And. Monitor Or Parameter, for instance, is &amp;H22 (34).
        ''' </summary>
        Profile = &H1
        Monitor = &H2
        DebugMode = &H4
        LAD_ST = &H8
        LAD_LD = &H10
        Parameter = &H20
    End Enum
    'Parameter Atbstyle
    Enum TE_PARA_ATB_STYLE
        ''' <summary>
        ''' Apart from STYLE_NONE, only CONT_OFF is numbered explicitly. The rest count by position,
        ''' so STYLE_NOLIMIT is 12, TMU_BAR_65535 is 20, CONT_1000 is 21 and CONT_M20000 is 22.
        ''' </summary>
        STYLE_NONE = 0 'なし
        STYLE_ZERO_OFF ' //off表示あり
        STYLE_ZERO_AUTO '//auto表示あり
        STYLE_HEX '//hex表示あり
        STYLE_BIN '//BINARY表示あり
        STYLE_VER '//VER表示あり
        STYLE_OT '//オーバーレンジ、上アンダーレンジ表示あり
        STYLE_ALM '//警報番号表示あり
        STYLE_mmss '//mm.ss形式（時間）
        STYLE_HHmm '//HH:mm形式（時間）
        STYLE_ddHH '//dd:HH形式（時間）
        STYLE_mmssOFF '//mm.ss, off 形式表示（選択）
        STYLE_NOLIMIT '/* リミット無 */
        ''' <summary>
        ''' STYLE_NONE13 to STYLE_NONE19 occupy 13 to 19, which keeps the named styles after them at
        ''' their numeric positions. Removing them would renumber TMU_BAR_65535, CONT_1000 and
        ''' CONT_M20000.
        ''' </summary>
        STYLE_NONE13
        STYLE_NONE14
        STYLE_NONE15
        STYLE_NONE16
        STYLE_NONE17
        STYLE_NONE18
        STYLE_NONE19
        TMU_BAR_65535 ' // TMUトータライズバークラス x～65535有（windowkey_parameter_00.hpp)
        CONT_1000 'x～1000のPID定数値［0]、off[1],auto[2],-1000[3],-500[4],-200[5],-100[6],-50[7],-20[8],-10[9],-5[10],-2[11],-1[12]
        CONT_M20000 'x～-20000のPID定数値（windowkey_parameter.pid.hpp)
        ''' <summary>
        ''' CONT_OFF is forced to 25, which leaves 23 and 24 without a member; TMRT then follows as
        ''' 26.
        ''' </summary>
        CONT_OFF = 25 '0x～1000のPID定数値［0]、off[1]
        TMRT '((STYLE_TMU_BAR | SPECIAL))
    End Enum
    Enum InputType
        ''' <summary>
        ''' Judged by the member names, the values form a three-bit pattern in which each set bit
        ''' drops one allowance: bit 0 drops BS, bit 1 drops Minus and bit 2 drops Piriod. So 0
        ''' allows all three, Num_Minus (5, binary 101) keeps only Minus, and Num (7) allows digits
        ''' alone.
        ''' </summary>
        Num_BS_Minus_Piriod = 0
        Num_Minus_Piriod = 1
        Num_BS_Piriod = 2
        Num_Piriod = 3
        Num_BS_Minus = 4
        Num_Minus = 5
        Num_BS = 6
        Num = 7
    End Enum
    Enum LEVL_PARAMETER
        ''' <summary>
        ''' The values 0 to 3 are explicit. GetAllParaInfoByScreen and GetAllParaInfoByScreenByPTN
        ''' take this enum as DisplayLevel, while PAR_GetParaInfoByScreen, PTN_GetParaInfoByScreen
        ''' and PAR_IsNotSkipPara take the level as a plain Integer.
        ''' </summary>
        Parameter = 0
        Easy = 1
        Standard = 2
        Professional = 3
    End Enum
    Enum ZeroValue
        ''' <summary>
        ''' The four values are explicit (0 to 3), so reordering the members does not change them.
        ''' </summary>
        OFF = 0
        AUTO = 1
        HYPHEN = 2
        R = 3
    End Enum

#End Region

#Region "Structure"
    ''' <summary>
    ''' A value-type row describing one parameter: its identity fields, its value as text in Data,
    ''' its limits, its type and decimal-point source, and its selection list. Because it is a
    ''' Structure, assigning it or passing it ByVal copies the fields, but the copies share the
    ''' SelectionItems array by reference. Call Initialize after declaring a row, because the
    ''' default state leaves every string Nothing and both flags False.
    ''' </summary>
    Structure TS_PARAMETER_TABLE

        Public KeyName As String
        Public No As Integer
        Public Mark As String
        Public Name As String
        Public Data As String
        Public Unit As String
        Public DCUName As String
        Public upper As Double
        Public lower As Double
        ''' <summary>
        ''' ParaType is declared Integer rather than TE_PARA_TYPE, so values are stored without enum
        ''' conversion or any range check.
        ''' </summary>
        Public ParaType As Integer
        Public dpType As TE_PARA_DP
        Public SelectionItems() As SelectionItem
        ''' <summary>
        ''' SelectionItemCount is a separate counter. The lookup methods below iterate
        ''' SelectionItems.Length and never read it, so the two stay in step only if whoever fills
        ''' the row keeps them so.
        ''' </summary>
        Public SelectionItemCount As Integer
        Public Enabled As Boolean
        Public Visible As Boolean
        Public DataSize As Integer
        ''' <summary>
        ''' Resets every field: strings become empty rather than Nothing, the selection array is
        ''' dropped, and both flags become True instead of a Structure's default False. A reused row
        ''' needs this call again, because the other members here do not clear fields.
        ''' </summary>
        Public Sub Initialize()

            KeyName = String.Empty
            No = 0
            Mark = String.Empty
            Name = String.Empty
            Data = String.Empty
            Unit = String.Empty
            DCUName = String.Empty
            upper = 0
            lower = 0
            ParaType = 0
            dpType = TE_PARA_DP.dp_0
            SelectionItems = Nothing
            SelectionItemCount = 0
            Enabled = True
            Visible = True
            DataSize = +0

        End Sub
        ''' <summary>
        ''' Returns the Value of the first SelectionItem whose Item text matches exactly, using
        ''' ordinal, case-sensitive String.Equals with no trimming. The result is 0 when the array
        ''' is Nothing, when nothing matches, and when the match itself has Value 0, so the return
        ''' alone cannot separate these cases; GetSelectionIndex(String) returns -1 on a miss.
        ''' Example: with items {OFF→0, ON→1}, "ON" gives 1 and "on" gives 0.
        ''' </summary>
        Public Function GetSelectionValue(ByVal Item As String) As Integer
            ' データがない場合、値を0に設定する
            Dim Value As Integer = 0
            If IsNothing(SelectionItems) Then Return Value
            For i As Integer = 0 To SelectionItems.Length - 1
                ' SelectionItems(i).Item is dereferenced directly, so an element whose Item is
                ' Nothing throws NullReferenceException rather than being skipped.
                If SelectionItems(i).Item.Equals(Item) Then
                    Value = SelectionItems(i).Value
                    Exit For
                End If
            Next
            Return Value
        End Function
        ''' <summary>
        ''' Finds the position of the first item whose Value equals the argument. It returns -1 when
        ''' the array is Nothing or nothing matches, and with duplicate values the lowest index
        ''' wins. Example: values {0, 1, 1} and Value 1 give index 1.
        ''' </summary>
        Public Function GetSelectionIndex(ByVal Value As Integer) As Integer
            ' インデックスに-1を設定する
            Dim index As Integer = -1
            If IsNothing(SelectionItems) Then Return index
            For i As Integer = 0 To SelectionItems.Length - 1
                If SelectionItems(i).Value.Equals(Value) Then
                    index = i
                    Exit For
                End If
            Next
            Return index
        End Function

        ''' <summary>
        ''' Text overload of the index lookup. The argument is trimmed before an ordinal,
        ''' case-sensitive comparison, but the stored Item texts are not, so " ON " finds an item
        ''' "ON" while an item stored as "ON " is never found. A Nothing argument throws on Trim as
        ''' soon as the array has at least one element.
        ''' </summary>
        Public Function GetSelectionIndex(ByVal ItemText As String) As Integer
            ' インデックスに-1を設定する
            Dim index As Integer = -1
            If IsNothing(SelectionItems) Then Return index
            For i As Integer = 0 To SelectionItems.Length - 1
                If SelectionItems(i).Item.Equals(ItemText.Trim) Then
                    index = i
                    Exit For
                End If
            Next
            Return index
        End Function

    End Structure
    ''' <summary>
    ''' Maps device series to parameter-library names and to file extensions, dialog filters and
    ''' ladder file suffixes. The instance part (DLLNameSeries) stays empty until Initialize fills
    ''' it, while the Shared functions work from the model code alone and need no instance.
    ''' </summary>
    Structure ModelDLLReference
        ''' <summary>
        ''' SeriesCorres pairs one DLLType with the library name string that GetDLLNameBySeries
        ''' returns for it.
        ''' </summary>
        Structure SeriesCorres
            Public ModelSeries As DLLType
            Public DLLName As String
        End Structure
        ''' <summary>
        ''' UT55A, UT52A, NP55A, NP52A用LL50A形式の拡張子[.uta]
        ''' </summary>
        ''' <remarks></remarks>
        Public Const LL50AFILEEXTENSION As String = ".uta"
        ''' <summary>
        ''' UT32A, UT35A, UP32A, UP35A用BACKUP形式の拡張子[.utb]
        ''' </summary>
        Public Const UT3xAFILEEXTENSION As String = ".utb"
        Public Const UM3xAFILEEXTENSION As String = ".umb"
        ''' <summary>
        ''' Green TypeE形式の拡張子[.upa]
        ''' </summary>
        Public Const UP5xAFILEEXTENSION As String = ".upa"
        ''' <summary>
        ''' Green HT Series形式の拡張子[.upb]
        ''' </summary>
        Public Const UP3xAFILEEXTENSION As String = ".upb"
        ''' <summary>
        ''' Backing array for DLLNameSeries. In a default instance of this Structure it is Nothing,
        ''' which GetDLLNameBySeries treats as having no mappings.
        ''' </summary>
        Private _dllNameSeries() As SeriesCorres
        Public Property DLLNameSeries() As SeriesCorres()
            Get
                Return Me._dllNameSeries
            End Get
            Set(ByVal value As SeriesCorres())
                Me._dllNameSeries = value
            End Set
        End Property
        ''' <summary>
        ''' Replaces any existing table with a new two-element array holding a UT5xA entry and a
        ''' UT3xA entry; no other series receives a library name.
        ''' </summary>
        Public Sub Initialize()
            ' ReDim on the property builds a new array with upper bound 1 and assigns it through
            ' the setter. The element writes that follow work through the getter because the array
            ' is a reference type, even though ModelDLLReference itself is a Structure.
            ReDim Me.DLLNameSeries(1)
            DLLNameSeries(0).ModelSeries = DLLType.UT5xA
            DLLNameSeries(0).DLLName = "NPTPAR"
            DLLNameSeries(1).ModelSeries = DLLType.UT3xA
            DLLNameSeries(1).DLLName = "UT3_PAR"

        End Sub

        ''' <summary>
        ''' Linear search that returns the DLLName of the first entry whose series matches. The
        ''' result is an empty string, meaning not found, when Initialize has not run or the series
        ''' has no entry. Example: after Initialize, UT3xA returns the second entry's name and UM3xA
        ''' returns empty.
        ''' </summary>
        Public Function GetDLLNameBySeries(ByVal series As DLLType) As String
            Dim dllname As String = String.Empty
            If Not IsNothing(Me.DLLNameSeries) Then
                For i As Integer = 0 To UBound(Me.DLLNameSeries)
                    If Me.DLLNameSeries(i).ModelSeries = series Then
                        dllname = DLLNameSeries(i).DLLName
                        Exit For
                    End If
                Next
            End If
            Return dllname
        End Function
        ''' <summary>
        ''' モデル番号からシリーズを取得する
        ''' </summary>
        ''' <param name="model"></param>
        ''' <returns></returns>
        Public Shared Function GetSeriesByModel(ByVal model As Integer) As DLLType
            ' Worked mapping: model codes 0 and 1 give UT5xA, 2 and 3 give UT3xA, 5 gives UM3xA,
            ' and 6 and 7 give UP5xA. Code 4, negative codes and anything above 7 fall through and
            ' leave None. No model code produces UP3xA here.
            Dim series As DLLType = DLLType.None
            Select Case model
                Case 0, 1
                    series = DLLType.UT5xA
                Case 2, 3
                    series = DLLType.UT3xA
                Case 5
                    series = DLLType.UM3xA
                Case 6, 7
                    series = DLLType.UP5xA
            End Select
            Return series
        End Function

        ''' <summary>
        ''' モデルコードから取得できる拡張子（最初の一文字は.）を取得する。
        ''' 戻り値は小文字でかえります。
        ''' </summary>
        ''' <param name="model"></param>
        ''' <returns></returns>
        Public Shared Function GetExtentionByModel(ByVal model As Integer) As String

            ' Dispatches on the series derived from the model code and returns the matching
            ' lowercase extension constant, leading dot included; None yields an empty string.
            ' Example: model 6 gives UP5xA and so ".upa", while model 4 gives "".
            Select Case GetSeriesByModel(model)

                Case DLLType.UT5xA
                    Return LL50AFILEEXTENSION

                Case DLLType.UT3xA
                    Return UT3xAFILEEXTENSION

                Case DLLType.UM3xA
                    Return UM3xAFILEEXTENSION

                Case DLLType.UP5xA
                    Return UP5xAFILEEXTENSION

                Case DLLType.UP3xA
                    Return UP3xAFILEEXTENSION

                Case Else
                    Return String.Empty

            End Select
        End Function
        ''' <summary>
        ''' Only the UT5xA and UT3xA series have a dialog filter resource; every other series, and
        ''' None, returns an empty string that callers building a dialog must handle. Example: model
        ''' 1 gives the UTA filter resource, model 5 gives "".
        ''' </summary>
        Public Shared Function GetFilterByModel(ByVal model As Integer) As String
            Select Case GetSeriesByModel(model)

                Case DLLType.UT5xA
                    Return My.Resources.FILEDIALOG_FILTER_UTA

                Case DLLType.UT3xA
                    Return My.Resources.FILEDIALOG_FILTER_UTB

                Case Else
                    Return String.Empty

            End Select
        End Function


        ''' <summary>
        ''' Builds a new list on each call, with the all-files filter at index 0 followed by the UTA
        ''' and UTB filters in that order.
        ''' </summary>
        Public Shared Function GetAllFilter() As List(Of String)
            Dim filter As New List(Of String)
            filter.Add(My.Resources.FILEDIALOG_FILTER_ALL)
            filter.Add(My.Resources.FILEDIALOG_FILTER_UTA)
            filter.Add(My.Resources.FILEDIALOG_FILTER_UTB)
            Return filter
        End Function
        ''' <summary>
        ''' Builds a new list of three extension constants on each call: .uta, .utb and .upa, in
        ''' that order. The .umb and .upb constants are not in it.
        ''' </summary>
        Public Shared Function GetAllExtension() As List(Of String)
            Dim ext As New List(Of String)

            ext.Add(ModelDLLReference.LL50AFILEEXTENSION)
            ext.Add(ModelDLLReference.UT3xAFILEEXTENSION)
            ext.Add(ModelDLLReference.UP5xAFILEEXTENSION)
            Return ext
        End Function

        ''' <summary>
        ''' モデルから ファイルパス をチェックする
        ''' </summary>
        ''' <param name="model">入力されたモデルコード</param>
        ''' <param name="path">チェックされるファイルパス</param>
        ''' <returns>True:拡張子が モデルに合った 一致する False:一致しない</returns>
        ''' <remarks></remarks>
        Public Shared Function CheckExtModelByPath(ByVal model As Integer, ByVal path As String) As Boolean
            ' The expected extension comes from the model code. An unknown model, or a path with
            ' no extension (Path.GetExtension returns empty, or Nothing for a Nothing path), makes
            ' the check return False before any comparison.
            Dim ext As String = GetExtentionByModel(model)
            Dim fileExt As String = System.IO.Path.GetExtension(path)
            If String.IsNullOrEmpty(ext) OrElse String.IsNullOrEmpty(fileExt) Then
                Return False
            End If
            ' The comparison ignores case under the current culture. So model 0 with "unit.UTA"
            ' matches ".uta" and returns True, while "unit.uta.bak" yields ".bak" and returns
            ' False.
            Return ext.Equals(fileExt, StringComparison.CurrentCultureIgnoreCase)
        End Function

        ''' <summary>
        ''' Returns the suffix used for ladder files of a series. UT5xA and None are not listed, so
        ''' both return an empty string. Example: UP5xA gives "_UP5".
        ''' </summary>
        Public Shared Function GetLadderFileFooter(ByVal x_dllType As DLLType) As String
            Dim ldrFooter As String = String.Empty
            Select Case x_dllType
                Case DLLType.UT3xA
                    ldrFooter = "_UT3"
                Case DLLType.UM3xA
                    ldrFooter = "_UM3"
                Case DLLType.UP5xA
                    ldrFooter = "_UP5"
                Case DLLType.UP3xA
                    ldrFooter = "_UP3"
            End Select
            Return ldrFooter
        End Function
    End Structure

    ''' <summary>
    ''' Holds the device system record and saves it as XML through XmlSerializer. The record covers
    ''' model codes in two layouts, version strings, control settings, a password and the locale.
    ''' SYS_MSTYPE selects which of the two nested model-code objects GetModel reads. Clone and
    ''' Initialize each list the fields explicitly, so both need updating whenever a property is
    ''' added.
    ''' </summary>
    Class L5A_DataSystem
        Implements ICloneable
        ''' <summary>
        ''' Dirty flag for callers. It is excluded from XML, reset by Initialize and not copied by
        ''' Clone, so a clone always starts with Modified False.
        ''' </summary>
        Private _modified As Boolean
        Private _sys_mstype As SYS_MSTYPES

        ''' <summary>
        ''' Both model-code objects are created when the fields are initialised, so SYSCODE_STD and
        ''' SYSCODE_DTL are not Nothing after construction unless a caller assigns Nothing through
        ''' the setters.
        ''' </summary>
        Private _sys_stdcode As New Modelcode_STD
        Private _sys_dtlcode As New Modelcode_DTL

        Private _mcu_ver As String
        Private _dcu_ver As String
        Private _ecu_ver_e1 As String
        Private _ecu_ver_e2 As String
        Private _ecu_ver_e3 As String
        Private _ecu_ver_e4 As String
        Private _para_ver As String
        Private _ctlmd As Integer
        Private _smp As Integer
        Private _ladder_use As Integer
        Private _sys_hver As String
        Private _password As String
        ''' <summary>
        ''' Holds the UI culture LCID. It is overwritten from LocaleCheck both at construction and
        ''' at the start of every Save, so the saved value reflects the culture at save time rather
        ''' than any value assigned or loaded earlier.
        ''' </summary>
        Private _lcid As Integer

#Region "Enum"
        'Paramerter処理ビット群
        Enum SystemdataCheckType
            ''' <summary>
            ''' none is -1 and the following members count from 0 by position, so Compare_Parameter
            ''' is 0 and Download_Ladder is 11.
            ''' </summary>
            none = -1
            Compare_Parameter
            Compare_Pattern
            Compare_Ladder
            Download_ALL
            Upload_Parameter
            Download_Parameter
            Upload_Pattern
            Upload_PatternALL
            Download_Pattern
            Download_PatternALL
            Upload_Ladder
            Download_Ladder
        End Enum
        'Standard detail select
        Enum SYS_MSTYPES
            ''' <summary>
            ''' None is -1, Standard 0 and Detail 1. GetModel tests for 0, so every other stored
            ''' value, None included, is read as the detail layout.
            ''' </summary>
            None = -1
            Standard
            Detail
        End Enum
        ''' <summary>
        ''' The ten members take 0 to 9 by position, so inserting one shifts every later value.
        ''' </summary>
        Enum SYS_MODELS
            UT55A
            UT52A
            UT35A
            UT32A
            UM35A
            UM33A
            UP55A
            UP52A
            UP35A
            UP32A
        End Enum
#End Region

#Region "Property"

        ''' <summary>
        ''' XmlIgnore keeps the dirty flag out of the saved file, so it is neither written to XML
        ''' nor restored from it.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public Property Modified() As Boolean
            Get
                Return _modified
            End Get

            Set(ByVal value As Boolean)
                _modified = value

            End Set
        End Property
        ''' <summary>
        ''' The Order values fix the sequence of XML elements that XmlSerializer writes. Once any
        ''' serialized member of a type has an Order, all its serialized members need one, so a new
        ''' property must get one too. SYS_MSTYPE is exposed as Integer, so the file stores a number
        ''' rather than the enum name.
        ''' </summary>
        <Xml.Serialization.XmlElement(Order:=1)> _
        Public Property SYS_MSTYPE() As Integer
            Get
                Return CInt(_sys_mstype)
            End Get
            Set(ByVal value As Integer)
                ' CType converts any Integer without checking that it names a SYS_MSTYPES member.
                ' A file value such as 7 is kept as is, and GetModel treats it as the detail
                ' layout.
                _sys_mstype = CType(value, SYS_MSTYPES)
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=2)> _
        Public Property SYSCODE_STD() As Modelcode_STD
            Get
                Return _sys_stdcode
            End Get
            Set(ByVal value As Modelcode_STD)
                _sys_stdcode = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=3)> _
        Public Property SYSCODE_DTL() As Modelcode_DTL
            Get
                Return _sys_dtlcode
            End Get
            Set(ByVal value As Modelcode_DTL)
                _sys_dtlcode = value
            End Set
        End Property

        <Xml.Serialization.XmlElement(Order:=4)> _
       Public Property MCU_VER() As String
            Get
                Return _mcu_ver
            End Get
            Set(ByVal value As String)
                _mcu_ver = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=5)> _
        Public Property DCU_VER() As String
            Get
                Return _dcu_ver
            End Get
            Set(ByVal value As String)
                _dcu_ver = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=6)> _
        Public Property ECU_VER_E1() As String
            Get
                Return _ecu_ver_e1
            End Get
            Set(ByVal value As String)
                _ecu_ver_e1 = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=7)> _
        Public Property ECU_VER_E2() As String
            Get
                Return _ecu_ver_e2
            End Get
            Set(ByVal value As String)
                _ecu_ver_e2 = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=8)> _
        Public Property ECU_VER_E3() As String
            Get
                Return _ecu_ver_e3
            End Get
            Set(ByVal value As String)
                _ecu_ver_e3 = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=9)> _
        Public Property ECU_VER_E4() As String
            Get
                Return _ecu_ver_e4
            End Get
            Set(ByVal value As String)
                _ecu_ver_e4 = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=10)> _
        Public Property PARA_VER() As String
            Get
                Return _para_ver
            End Get
            Set(ByVal value As String)
                _para_ver = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=11)> _
        Public Property CTLMD() As Integer
            Get
                Return _ctlmd
            End Get
            Set(ByVal value As Integer)
                _ctlmd = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=12)> _
        Public Property SMP() As Integer
            Get
                Return _smp
            End Get
            Set(ByVal value As Integer)
                _smp = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=13)> _
        Public Property LADDER_USE() As Integer
            Get
                Return _ladder_use
            End Get
            Set(ByVal value As Integer)
                _ladder_use = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=14)> _
        Public Property SYS_HVER() As String
            Get
                Return _sys_hver
            End Get
            Set(ByVal value As String)
                _sys_hver = value
            End Set
        End Property
        <Xml.Serialization.XmlElement(Order:=15)> _
        Public Property Password() As String
            Get
                Return _password
            End Get
            Set(ByVal value As String)
                _password = value
            End Set
        End Property

        <Xml.Serialization.XmlElement(Order:=16)> _
        Public Property LCID() As Integer
            Get
                Return _lcid
            End Get
            Set(ByVal value As Integer)
                _lcid = value
            End Set
        End Property

        ''' <summary>
        ''' Returns SYS_MODEL from the standard model code when SYS_MSTYPE is 0 (Standard), and from
        ''' the detail model code otherwise. A newly constructed object has SYS_MSTYPE -1, so it
        ''' returns the detail code's SYS_MODEL, which Initialize sets to 0.
        ''' </summary>
        Public Function GetModel() As Integer
            Dim mdl As Integer = 0
            If Me.SYS_MSTYPE = 0 Then
                mdl = Me.SYSCODE_STD.SYS_MODEL
            Else
                mdl = Me.SYSCODE_DTL.SYS_MODEL
            End If
            Return mdl
        End Function

#End Region

#Region "Public Method"
        ''' <summary>
        ''' Construction runs Initialize, which also reads the current UI culture into LCID.
        ''' </summary>
        Public Sub New()
            Initialize()
        End Sub
        ''' <summary>
        ''' Copies each serialized property into a new object through the public setters; Modified
        ''' is not copied.
        ''' </summary>
        Public Function Clone() As System.Object Implements System.ICloneable.Clone
            Dim newObj As L5A_DataSystem = New L5A_DataSystem
            newObj.SYS_MSTYPE = CInt(Me._sys_mstype)
            ' SYSCODE_STD and SYSCODE_DTL receive the same object references, not their Clone
            ' results. The copy and the original therefore share the two model-code objects, and a
            ' change made through one is visible through the other.
            newObj.SYSCODE_STD = Me._sys_stdcode
            newObj.SYSCODE_DTL = Me._sys_dtlcode
            newObj.MCU_VER = Me._mcu_ver
            newObj.DCU_VER = Me._dcu_ver
            newObj.ECU_VER_E1 = Me._ecu_ver_e1
            newObj.ECU_VER_E2 = Me._ecu_ver_e2
            newObj.ECU_VER_E3 = Me._ecu_ver_e3
            newObj.ECU_VER_E4 = Me._ecu_ver_e4
            newObj.SYS_HVER = Me._sys_hver
            newObj.PARA_VER = Me._para_ver
            newObj.CTLMD = Me._ctlmd
            newObj.SMP = Me._smp
            newObj.LADDER_USE = Me._ladder_use
            newObj.Password = Me._password
            newObj.LCID = Me._lcid
            Return newObj
        End Function
        ''' <summary>
        ''' ファイルとして保存する
        ''' </summary>
        ''' <param name="Path">保存するフルパス</param>
        ''' <returns>true:成功</returns>
        ''' <remarks></remarks>
        Public Function Save(ByVal Path As String) As Boolean
            ' Writes the object as XML to Path. It returns True on success, and False when
            ' building the serializer or the writer, or the serialization itself, throws.
            Dim flg As Boolean
            ' An existing file is deleted before the Try block. An exception from the deletion,
            ' such as one for a locked or read-only file, propagates to the caller instead of
            ' producing False, and after a later failure the previous content is gone.
            If File.Exists(Path) Then
                ' The deletion is permanent and bypasses the recycle bin.
                My.Computer.FileSystem.DeleteFile(Path)
            End If
            ' Refreshes LCID from the current UI culture before cloning, so the serialized copy
            ' carries the culture at save time.
            InitializeLCID()
            Dim copy As New L5A_DataSystem
            copy = DirectCast(Me.Clone, L5A_DataSystem)
            Dim writer As StreamWriter = Nothing
            Try
                ' The serializer is built for L5A_DataSystem and writes the clone, not Me; element
                ' order comes from the Order attributes and Modified is left out.
                Dim x As New System.Xml.Serialization.XmlSerializer(GetType(L5A_DataSystem))
                ' A StreamWriter given only a path creates or overwrites the file, using UTF-8
                ' encoding.
                writer = New StreamWriter(Path)
                x.Serialize(writer, copy)
                flg = True
            Catch ex As Exception
                flg = False
            Finally
                ' The writer is closed in Finally on both paths. On success this flushes buffered
                ' output; on failure it releases the file handle, and a partly written file may
                ' remain at Path.
                If Not IsNothing(writer) Then
                    writer.Close()
                End If
            End Try
            Return flg
        End Function

#End Region

#Region "Private Method"
        ''' <summary>
        ''' Sets every field to its empty default: Modified False, SYS_MSTYPE None, both model codes
        ''' reset through their own Initialize, version strings and password empty, numeric settings
        ''' 0, and LCID taken from the current UI culture.
        ''' </summary>
        Private Sub Initialize()
            _modified = False
            _sys_mstype = SYS_MSTYPES.None

            ' Field initialisers run before the constructor body, so both model-code references
            ' already hold objects here and Initialize resets them in place.
            _sys_stdcode.Initialize()
            _sys_dtlcode.Initialize()

            _mcu_ver = String.Empty
            _dcu_ver = String.Empty
            _ecu_ver_e1 = String.Empty
            _ecu_ver_e2 = String.Empty
            _ecu_ver_e3 = String.Empty
            _ecu_ver_e4 = String.Empty
            _sys_hver = String.Empty
            _para_ver = String.Empty
            _ctlmd = 0
            _smp = 0
            _ladder_use = 0
            _password = String.Empty
            InitializeLCID()
        End Sub
        ''' <summary>
        ''' Stores the current UI culture's LCID in _lcid through a new LocaleCheck. Both Initialize
        ''' and Save call it, so the LCID is refreshed at each of those points.
        ''' </summary>
        Private Function InitializeLCID() As Integer
            Dim language As Integer
            '        1041	0x00000411	Standard Japanese 	ja-JP
            '4	    0x00000004	Simplified Chinese 	zh-CHS	
            '1033	0x00000409	United States (English) 	en-US

            Dim locale As New LocaleCheck()
            Me._lcid = locale.GetLCID
            Return language
        End Function

        ''' <summary>
        ''' Builds the name from the runtime type name, so an L5A_DataSystem gives
        ''' "L5A_DataSystem.xml" and a subclass would give its own name. Save does not use it and
        ''' takes a full path instead.
        ''' </summary>
        Public Function GetFileName() As String
            Return Me.GetType.Name + ".xml"
        End Function

#End Region


        ''' <summary>
        ''' Standard-layout model code with fifteen fields, serialized in Order sequence. Clone
        ''' copies them into a new instance and Initialize resets them, with every integer at 0 and
        ''' SYS_TOKU empty.
        ''' </summary>
        Public Class Modelcode_STD
            Implements ICloneable
            Private _sys_model As Integer
            Private _sys_type1 As Integer
            Private _sys_type2 As Integer
            Private _sys_type3 As Integer
            Private _sys_guide As Integer
            Private _sys_fixed1 As Integer
            Private _sys_fixed2 As Integer
            Private _sys_fixed3 As Integer
            Private _sys_rspdi As Integer
            Private _sys_lps As Integer
            Private _sys_pwr As Integer
            Private _sys_treat As Integer
            Private _sys_hba As Integer
            Private _sys_prog As Integer
            Private _sys_toku As String
            <Xml.Serialization.XmlElement(Order:=1)> _
            Public Property SYS_MODEL() As Integer
                Get
                    Return _sys_model
                End Get
                Set(ByVal value As Integer)
                    _sys_model = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=2)> _
    Public Property SYS_TYPE1() As Integer
                Get
                    Return _sys_type1
                End Get
                Set(ByVal value As Integer)
                    _sys_type1 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=3)> _
            Public Property SYS_TYPE2() As Integer
                Get
                    Return _sys_type2
                End Get
                Set(ByVal value As Integer)
                    _sys_type2 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=4)> _
            Public Property SYS_TYPE3() As Integer
                Get
                    Return _sys_type3
                End Get
                Set(ByVal value As Integer)
                    _sys_type3 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=5)> _
            Public Property SYS_GUIDE() As Integer
                Get
                    Return _sys_guide
                End Get
                Set(ByVal value As Integer)
                    _sys_guide = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=6)> _
            Public Property SYS_FIXED1() As Integer
                Get
                    Return _sys_fixed1
                End Get
                Set(ByVal value As Integer)
                    _sys_fixed1 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=7)> _
            Public Property SYS_FIXED2() As Integer
                Get
                    Return _sys_fixed2
                End Get
                Set(ByVal value As Integer)
                    _sys_fixed2 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=8)> _
            Public Property SYS_FIXED3() As Integer
                Get
                    Return _sys_fixed3
                End Get
                Set(ByVal value As Integer)
                    _sys_fixed3 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=9)> _
            Public Property SYS_RSPDI() As Integer
                Get
                    Return _sys_rspdi
                End Get
                Set(ByVal value As Integer)
                    _sys_rspdi = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=10)> _
            Public Property SYS_LPS() As Integer
                Get
                    Return _sys_lps
                End Get
                Set(ByVal value As Integer)
                    _sys_lps = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=11)> _
            Public Property SYS_PWR() As Integer
                Get
                    Return _sys_pwr
                End Get
                Set(ByVal value As Integer)
                    _sys_pwr = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=12)> _
            Public Property SYS_TREAT() As Integer
                Get
                    Return _sys_treat
                End Get
                Set(ByVal value As Integer)
                    _sys_treat = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=13)> _
            Public Property SYS_HBA() As Integer
                Get
                    Return _sys_hba
                End Get
                Set(ByVal value As Integer)
                    _sys_hba = value
                End Set
            End Property
            ''' <summary>
            ''' The Order numbers jump from 13 to 15 here. Only their relative order sets the XML
            ''' sequence, so the gap does not change the output, and a property placed between
            ''' SYS_HBA and SYS_PROG can take 14.
            ''' </summary>
            <Xml.Serialization.XmlElement(Order:=15)> _
            Public Property SYS_PROG() As Integer
                Get
                    Return _sys_prog

                End Get
                Set(ByVal value As Integer)
                    _sys_prog = value

                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=16)> _
            Public Property SYS_TOKU() As String
                Get
                    Return _sys_toku
                End Get
                Set(ByVal value As String)
                    _sys_toku = value
                End Set
            End Property

            Public Sub New()
                Initialize()
            End Sub

            ''' <summary>
            ''' Copies all fifteen fields into a new object; SYS_TOKU is an immutable String, so the
            ''' copy shares no mutable state with the original.
            ''' </summary>
            Public Function Clone() As System.Object Implements System.ICloneable.Clone
                Dim newObj As New Modelcode_STD
                newObj.SYS_MODEL = Me._sys_model
                newObj.SYS_TYPE1 = Me._sys_type1
                newObj.SYS_TYPE2 = Me._sys_type2
                newObj.SYS_TYPE3 = Me._sys_type3
                newObj.SYS_GUIDE = Me._sys_guide
                newObj.SYS_FIXED1 = Me._sys_fixed1
                newObj.SYS_FIXED2 = Me._sys_fixed2
                newObj.SYS_FIXED3 = Me._sys_fixed3
                newObj.SYS_RSPDI = Me._sys_rspdi
                newObj.SYS_LPS = Me._sys_lps
                newObj.SYS_PWR = Me._sys_pwr
                newObj.SYS_TREAT = Me._sys_treat
                newObj.SYS_HBA = Me._sys_hba
                newObj.SYS_PROG = Me._sys_prog
                newObj.SYS_TOKU = Me._sys_toku
                Return newObj
            End Function

            ''' <summary>
            ''' Zeroes every integer and empties SYS_TOKU. The constructor calls it, and
            ''' L5A_DataSystem.Initialize calls it again to reset an existing instance.
            ''' </summary>
            Public Sub Initialize()
                _sys_model = 0
                _sys_type1 = 0
                _sys_type2 = 0
                _sys_type3 = 0
                _sys_guide = 0
                _sys_fixed1 = 0
                _sys_fixed2 = 0
                _sys_fixed3 = 0
                _sys_rspdi = 0
                _sys_lps = 0
                _sys_pwr = 0
                _sys_treat = 0
                _sys_hba = 0
                _sys_prog = 0
                _sys_toku = String.Empty
            End Sub
        End Class
        ''' <summary>
        ''' Detail-layout model code with eighteen fields, including SYS_OUTPUT1, SYS_OUTPUT2,
        ''' SYS_RET and four SYS_E fields that the standard layout lacks. It follows the same Clone
        ''' and Initialize pattern as Modelcode_STD, but with different defaults.
        ''' </summary>
        Public Class Modelcode_DTL
            Implements ICloneable
            Private _sys_model As Integer
            Private _sys_type1 As Integer
            Private _sys_type2 As Integer
            Private _sys_type3 As Integer
            Private _sys_guide As Integer
            Private _sys_fixed As Integer
            Private _sys_output1 As Integer
            Private _sys_output2 As Integer
            Private _sys_pwr As Integer
            Private _sys_treat As Integer
            Private _sys_hba As Integer
            Private _sys_ret As Integer
            Private _sys_e1 As Integer
            Private _sys_e2 As Integer
            Private _sys_e3 As Integer
            Private _sys_e4 As Integer
            Private _sys_prog As Integer
            Private _sys_toku As String

            <Xml.Serialization.XmlElement(Order:=1)> _
            Public Property SYS_MODEL() As Integer
                Get
                    Return _sys_model
                End Get
                Set(ByVal value As Integer)
                    _sys_model = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=2)> _
            Public Property SYS_TYPE1() As Integer
                Get
                    Return _sys_type1
                End Get
                Set(ByVal value As Integer)
                    _sys_type1 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=3)> _
            Public Property SYS_TYPE2() As Integer
                Get
                    Return _sys_type2
                End Get
                Set(ByVal value As Integer)
                    _sys_type2 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=4)> _
            Public Property SYS_TYPE3() As Integer
                Get
                    Return _sys_type3
                End Get
                Set(ByVal value As Integer)
                    _sys_type3 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=5)> _
            Public Property SYS_GUIDE() As Integer
                Get
                    Return _sys_guide
                End Get
                Set(ByVal value As Integer)
                    _sys_guide = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=6)> _
            Public Property SYS_FIXED() As Integer
                Get
                    Return _sys_fixed
                End Get
                Set(ByVal value As Integer)
                    _sys_fixed = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=7)> _
            Public Property SYS_OUTPUT1() As Integer
                Get
                    Return _sys_output1
                End Get
                Set(ByVal value As Integer)
                    _sys_output1 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=8)> _
            Public Property SYS_OUTPUT2() As Integer
                Get
                    Return _sys_output2
                End Get
                Set(ByVal value As Integer)
                    _sys_output2 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=9)> _
            Public Property SYS_PWR() As Integer
                Get
                    Return _sys_pwr
                End Get
                Set(ByVal value As Integer)
                    _sys_pwr = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=10)> _
            Public Property SYS_TREAT() As Integer
                Get
                    Return _sys_treat
                End Get
                Set(ByVal value As Integer)
                    _sys_treat = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=11)> _
            Public Property SYS_HBA() As Integer
                Get
                    Return _sys_hba
                End Get
                Set(ByVal value As Integer)
                    _sys_hba = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=12)> _
            Public Property SYS_RET() As Integer
                Get
                    Return _sys_ret
                End Get
                Set(ByVal value As Integer)
                    _sys_ret = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=13)> _
            Public Property SYS_E1() As Integer
                Get
                    Return _sys_e1
                End Get
                Set(ByVal value As Integer)
                    _sys_e1 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=14)> _
            Public Property SYS_E2() As Integer
                Get
                    Return _sys_e2
                End Get
                Set(ByVal value As Integer)
                    _sys_e2 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=15)> _
            Public Property SYS_E3() As Integer
                Get
                    Return _sys_e3
                End Get
                Set(ByVal value As Integer)
                    _sys_e3 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=16)> _
            Public Property SYS_E4() As Integer
                Get
                    Return _sys_e4
                End Get
                Set(ByVal value As Integer)
                    _sys_e4 = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=17)> _
            Public Property SYS_PROG() As Integer
                Get
                    Return _sys_prog
                End Get
                Set(ByVal value As Integer)
                    _sys_prog = value
                End Set
            End Property
            <Xml.Serialization.XmlElement(Order:=18)> _
            Public Property SYS_TOKU() As String
                Get
                    Return _sys_toku
                End Get
                Set(ByVal value As String)
                    _sys_toku = value
                End Set
            End Property
            Public Sub New()
                Initialize()
            End Sub

            ''' <summary>
            ''' Copies all eighteen fields into a new object through the setters, so the copy shares
            ''' no mutable state with the original.
            ''' </summary>
            Public Function Clone() As System.Object Implements System.ICloneable.Clone
                Dim newObj As New Modelcode_DTL
                newObj.SYS_MODEL = Me._sys_model
                newObj.SYS_TYPE1 = Me._sys_type1
                newObj.SYS_TYPE2 = Me._sys_type2
                newObj.SYS_TYPE3 = Me._sys_type3
                newObj.SYS_GUIDE = Me._sys_guide
                newObj.SYS_FIXED = Me._sys_fixed
                newObj.SYS_OUTPUT1 = Me._sys_output1
                newObj.SYS_OUTPUT2 = Me._sys_output2
                newObj.SYS_PWR = Me._sys_pwr
                newObj.SYS_TREAT = Me._sys_treat
                newObj.SYS_HBA = Me._sys_hba
                newObj.SYS_RET = Me._sys_ret
                newObj.SYS_E1 = Me._sys_e1
                newObj.SYS_E2 = Me._sys_e2
                newObj.SYS_E3 = Me._sys_e3
                newObj.SYS_E4 = Me._sys_e4
                newObj.SYS_PROG = Me._sys_prog
                newObj.SYS_TOKU = Me._sys_toku
                Return newObj
            End Function

            ''' <summary>
            ''' Unlike the standard layout, several fields start at -1 and SYS_OUTPUT1 starts at 2,
            ''' so a new detail code is not all zeros. Code that checks whether a detail code is
            ''' unset must allow for these defaults rather than test for 0. SYS_MODEL still starts
            ''' at 0.
            ''' </summary>
            Public Sub Initialize()
                _sys_model = 0
                _sys_type1 = -1
                _sys_type2 = -1
                _sys_type3 = -1
                _sys_guide = 0
                _sys_fixed = -1
                _sys_output1 = 2
                _sys_output2 = -1
                _sys_pwr = 0
                _sys_treat = 0
                _sys_hba = 0
                _sys_ret = 0
                _sys_e1 = 0
                _sys_e2 = 0
                _sys_e3 = 0
                _sys_e4 = 0
                _sys_prog = 0
                _sys_toku = String.Empty
            End Sub
        End Class
    End Class
    ''' <summary>
    ''' Wraps the current UI culture: GetLCID returns its LCID, GetLCIDToLanguage keeps only the low
    ''' byte, and DbcsEnabled reports whether the system supports double-byte character sets.
    ''' </summary>
    Class LocaleCheck
        ''' <summary>
        ''' &amp;H411 is 1041, &amp;H4 is 4 and 1033 is &amp;H409. The constants mix hex and decimal
        ''' notation, but each equals the matching LCID integer.
        ''' </summary>
        Public Const LCID_jaJP As Integer = &H411
        Public Const LCID_zhCHS As Integer = &H4
        Public Const LCID_enUS As Integer = 1033
        ''' <summary>
        ''' ダイアログの用語対応のために、後２けたを取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetLCIDToLanguage() As Integer
            ' Masks off everything above the low eight bits: &H411 gives &H11 (17), 1033 (&H409)
            ' gives 9, and &H4 stays 4.
            Return Me.GetLCID And &HFF
        End Function
        ''' <summary>
        ''' 0x00000411	Standard Japanese 	ja-JP
        ''' 0x00000004	Simplified Chinese 	zh-CHS
        ''' 0x00000409	United States (English) 	en-US
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property GetLCID() As Integer
            Get
                ' Reads My.Application.UICulture on every access, so a culture change during the
                ' run is picked up by the next call.
                Return My.Application.UICulture.LCID
            End Get
        End Property
        Public ReadOnly Property DbcsEnabled() As Boolean
            Get
                ' Returns the Windows Forms SystemInformation.DbcsEnabled value on each access.
                Return System.Windows.Forms.SystemInformation.DbcsEnabled
            End Get

        End Property
    End Class
    ''' <summary>
    ''' Window内で使用するフォルダーへのパス
    ''' </summary>
    ''' <remarks>0.メンバ Property 変数はパス、必要な場合は１フォルダ１クラスとし、Table Setting TEmpは必要な場合は削除する
    ''' １．工程内ふぁいる置き場
    ''' 2.ユーザー設定格納部
    ''' 　　設定ファイル、キャッシュファイル、テンポラ
    ''' 3.ユーザーファイル部
    ''' 　ドキュメント
    ''' 　sheetのDLL　sheet検索パスはセルに表示、テーブル変換ファイルは隠蔽
    ''' 4.デフォルトユーザーファイルのPath
    ''' </remarks>
    Class FolderInfo
        'プログラムで使用するフォルダ名
        Const UTAConvFolder As String = "GREEN to UTAdvanced Conversion Tool"
        ''' <summary>
        ''' Folder names that Initialize joins to the standard roots: the table folder sits beside
        ''' the executable, the temp folder under the settings folder, and the Convert folder under
        ''' the program's folder name in Documents.
        ''' </summary>
        Const UTAConvTableFolder As String = "Table"
        Const UTAConvTempFolder As String = "Temp"
        Const UTAConvUserFoler As String = "Convert"

        ''' <summary>
        ''' Initialize fills each path. The green, error and pattern paths start equal to the
        ''' default user folder and can be reassigned through their setters, which store the text
        ''' without checking or creating the folder.
        ''' </summary>
        Dim _programFolderPath As String
        Dim _tableFolderPath As String
        Dim _settingsFolderPath As String
        Dim _tempFolderPath As String
        Dim _userFileFolderPath As String
        Dim _greenFolderPath As String
        Dim _errorFolderPath As String
        Dim _petternFolderPath As String
        Dim _commonAppDataPath As String
        ''' <summary>
        ''' The read-only paths have no setters, so they change only when Initialize runs again.
        ''' </summary>
        ReadOnly Property ProgramFolder() As String
            Get
                Return _programFolderPath
            End Get
        End Property
        ReadOnly Property TableFolder() As String
            Get
                Return _tableFolderPath
            End Get
        End Property
        ReadOnly Property TempFolder() As String
            Get
                Return _tempFolderPath
            End Get
        End Property
        ReadOnly Property SettingsFolder() As String
            Get
                Return _settingsFolderPath
            End Get
        End Property
        ''' <summary>
        ''' GREENで使用するファイルが置かれているフォルダーの絶対パス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property GreenFileFolder() As String
            Get
                Return _greenFolderPath
            End Get
            Set(ByVal value As String)
                _greenFolderPath = value
            End Set
        End Property

        ''' <summary>
        ''' ユーザーがファイルを保存する場所のフォルダパス
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property UserFileFolder() As String
            Get
                Return _userFileFolderPath
            End Get
            Set(ByVal value As String)
                _userFileFolderPath = value
            End Set
        End Property

        Property ErrorFileFolder() As String
            Get
                Return _errorFolderPath
            End Get
            Set(ByVal value As String)
                _errorFolderPath = value
            End Set
        End Property
        Property PetternFileFolder() As String
            Get
                Return _petternFolderPath
            End Get
            Set(ByVal value As String)
                _petternFolderPath = value
            End Set
        End Property
        ReadOnly Property CommonAppDataFolder() As String
            Get
                Return _commonAppDataPath
            End Get
        End Property
        ''' <summary>
        ''' Computes every path from the executable location and the per-user, local and common
        ''' application-data roots. The settings path must be set before the temp path, which is
        ''' built from it. Initialize is public, so calling it again recomputes all paths, discards
        ''' values set through the setters and creates no folders.
        ''' </summary>
        Sub Initialize()
            'run, dll, exeの入っているフォルダ
            _programFolderPath = Path.GetDirectoryName(Application.ExecutablePath)
            ' The table folder is the executable's directory plus "Table".
            _tableFolderPath = Path.Combine(_programFolderPath, UTAConvTableFolder)
            _settingsFolderPath = GetSettingsFileFolder()
            ' Temp lives beneath the settings folder, so both sit in per-user local data.
            _tempFolderPath = Path.Combine(_settingsFolderPath, UTAConvTempFolder)
            _userFileFolderPath = GetDefaultUserFileFolder()
            ' The green, error and pattern folders each call GetDefaultUserFileFolder again, so
            ' they start as the same path as the user folder.
            _greenFolderPath = GetDefaultUserFileFolder()
            _errorFolderPath = GetDefaultUserFileFolder()
            _petternFolderPath = GetDefaultUserFileFolder()
            ' The common application-data path is computed here, but the constructor does not
            ' create that folder.
            _commonAppDataPath = GetUTAConvCommonAppDataFolder()
        End Sub
        ''' <summary>
        ''' 設定、テンポラファイルを格納する場所を取得する
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetSettingsFileFolder() As String
            ' LocalApplicationData is the per-user, non-roaming application-data root; the program
            ' folder name is appended to it.
            Dim WindowSettingsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Return Path.Combine(WindowSettingsFolder, UTAConvFolder)
        End Function
        Private Function GetDefaultUserFileFolder() As String
            Dim ProjectDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            ' The user folder is the Personal (Documents) folder plus the program folder name and
            ' the Convert subfolder, joined with the platform separator.
            Return Path.Combine(ProjectDataFolder, UTAConvFolder & System.IO.Path.DirectorySeparatorChar & UTAConvUserFoler)
        End Function
        ''' <summary>
        ''' Creates the folder when it is missing. My.Computer.FileSystem.CreateDirectory also
        ''' creates any missing parent folders, and an existing folder is left untouched. Failures
        ''' such as denied access surface as exceptions.
        ''' </summary>
        Private Function CreateFolder(ByVal FolderPath As String) As Boolean
            If Not My.Computer.FileSystem.DirectoryExists(FolderPath) Then
                My.Computer.FileSystem.CreateDirectory(FolderPath)
            End If
        End Function
        Private Function GetUTAConvCommonAppDataFolder() As String
            Dim ProjectDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Return Path.Combine(ProjectDataFolder, UTAConvFolder)
        End Function
        ''' <summary>
        ''' Paths are computed first, then four folders are created in this order: table, settings,
        ''' temp and user. The green, error, pattern and common-data folders are not created here.
        ''' An exception while creating any of them, for instance when the executable's folder is
        ''' not writable, escapes the constructor.
        ''' </summary>
        Public Sub New()
            Initialize()
            CreateFolder(Me._tableFolderPath)
            CreateFolder(Me._settingsFolderPath)
            CreateFolder(Me._tempFolderPath)
            CreateFolder(Me._userFileFolderPath)
        End Sub
    End Class

    ''' <summary>
    ''' Serves both as one parsed resource entry and as the collection of such entries. Add parses a
    ''' delimited line into a new NeptuneResource, appends it to _Items and records its index under
    ''' its D-register and I-relay addresses in two hash tables; the Get methods resolve an address
    ''' to an index or an entry. Entries created by Add carry their own empty tables, and their
    ''' Items is Nothing.
    ''' </summary>
    Class NeptuneResource
        ''' <summary>
        ''' Add accepts a line only when it splits into exactly this many fields. The ResourceItem
        ''' indexes reach 26, so fields 0 to 26 are the ones read.
        ''' </summary>
        Private Const ITEMSCOUNT As Integer = 28
        Private Const DEFAULT_DELIMITER As String = "|"

        ''' <summary>
        ''' Entries in insertion order. The array stays Nothing until the first line is accepted,
        ''' and Count reports 0 until then.
        ''' </summary>
        Private _Items() As NeptuneResource
        ''' <summary>
        ''' Address-to-index maps: keys are the boxed Integer addresses and values are positions in
        ''' _Items, so both tables can point at the same entry.
        ''' </summary>
        Private _hashDRegister As Hashtable
        Private _hashIRelay As Hashtable

        Private _Index As Integer
        Private _Mark As String
        Private _IsVisibleTree_Parameter As Integer
        Private _IsVisibleTree_LadderLD As Integer
        Private _IsVisibleTree_LadderST As Integer
        Private _IsVisibleTree_Debug As Integer
        Private _IsVisibleTree_Monitor As Integer
        Private _IsVisibleTree_Profile As Integer
        Private _Name As String
        Private _KeyName As String
        Private _RefleshParameter As Integer
        Private _CanRead As Integer
        Private _CanWrite As Integer
        Private _BitSource_KeyName As String
        Private _Bit As Integer
        Private _DCUName As String
        Private _DRegisterAddress As Integer
        Private _CanReadDRegister As Integer
        Private _CanWriteDRegister As Integer
        Private _AccessType As Integer
        Private _RegisterCount As Integer
        Private _IRelayAddress As Integer
        Private _CanReadIRelay As Integer
        Private _CanWriteIRelay As Integer
        Private _selectonDisp() As String
        Private _low_selection As Integer
        Private _attr As Integer

        ''' <summary>
        ''' Field positions within one delimited line. Add indexes the split array with these
        ''' values, so the column order of the source text must match this list.
        ''' </summary>
        Private Enum ResourceItem
            Index = 0
            Mark = 1
            IsVisibleTree_Parameter = 2
            IsVisibleTree_LadderLD = 3
            IsVisibleTree_LadderST = 4
            IsVisibleTree_Debug = 5
            IsVisibleTree_Monitor = 6
            IsVisibleTree_Profile = 7
            Name = 8
            KeyName = 9
            RefleshParameter = 10
            CanRead = 11
            CanWrite = 12
            BitSource_KeyName = 13
            Bit = 14
            DCUName = 15
            DRegisterAddress = 16
            CanReadDRegister = 17
            CanWriteDRegister = 18
            AccessType = 19
            RegisterCount = 20
            IRelayAddress = 21
            CanReadIRelay = 22
            CanWriteIRelay = 23
            SelectionDisp = 24
            Low_Selection = 25
            Attr = 26
        End Enum

        ''' <summary>
        ''' Starts with no entries and two empty address tables.
        ''' </summary>
        Public Sub New()
            _Items = Nothing
            _hashDRegister = New Hashtable
            _hashIRelay = New Hashtable
        End Sub

        Public Property Index() As Integer
            Get
                Return _Index
            End Get
            Set(ByVal value As Integer)
                _Index = value
            End Set
        End Property
        Public Property Mark() As String
            Get
                Return _Mark
            End Get
            Set(ByVal value As String)
                _Mark = value
            End Set
        End Property
        Public Property IsVisibleTree_Parameter() As Integer
            Get
                Return _IsVisibleTree_Parameter
            End Get
            Set(ByVal value As Integer)
                _IsVisibleTree_Parameter = value
            End Set
        End Property
        Public Property IsVisibleTree_LadderLD() As Integer
            Get
                Return _IsVisibleTree_LadderLD
            End Get
            Set(ByVal value As Integer)
                _IsVisibleTree_LadderLD = value
            End Set
        End Property
        Public Property IsVisibleTree_LadderST() As Integer
            Get
                Return _IsVisibleTree_LadderST
            End Get
            Set(ByVal value As Integer)
                _IsVisibleTree_LadderST = value
            End Set
        End Property
        Public Property IsVisibleTree_Debug() As Integer
            Get
                Return _IsVisibleTree_Debug
            End Get
            Set(ByVal value As Integer)
                _IsVisibleTree_Debug = value
            End Set
        End Property
        Public Property IsVisibleTree_Monitor() As Integer
            Get
                Return _IsVisibleTree_Monitor
            End Get
            Set(ByVal value As Integer)
                _IsVisibleTree_Monitor = value
            End Set
        End Property
        Public Property IsVisibleTree_Profile() As Integer
            Get
                Return _IsVisibleTree_Profile
            End Get
            Set(ByVal value As Integer)
                _IsVisibleTree_Profile = value
            End Set
        End Property
        Public Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property
        Public Property KeyName() As String
            Get
                Return _KeyName
            End Get
            Set(ByVal value As String)
                _KeyName = value
            End Set
        End Property
        Public Property RefleshParameter() As Integer
            Get
                Return _RefleshParameter
            End Get
            Set(ByVal value As Integer)
                _RefleshParameter = value
            End Set
        End Property
        Public Property CanRead() As Integer
            Get
                Return _CanRead
            End Get
            Set(ByVal value As Integer)
                _CanRead = value
            End Set
        End Property
        Public Property CanWrite() As Integer
            Get
                Return _CanWrite
            End Get
            Set(ByVal value As Integer)
                _CanWrite = value
            End Set
        End Property
        Public Property BitSource_KeyName() As String
            Get
                Return _BitSource_KeyName
            End Get
            Set(ByVal value As String)
                _BitSource_KeyName = value
            End Set
        End Property
        Public Property Bit() As Integer
            Get
                Return _Bit
            End Get
            Set(ByVal value As Integer)
                _Bit = value
            End Set
        End Property
        Public Property DCUName() As String
            Get
                Return _DCUName
            End Get
            Set(ByVal value As String)
                _DCUName = value
            End Set
        End Property
        Public Property DRegisterAddress() As Integer
            Get
                Return _DRegisterAddress
            End Get
            Set(ByVal value As Integer)
                _DRegisterAddress = value
            End Set
        End Property
        Public Property CanReadDRegister() As Integer
            Get
                Return _CanReadDRegister
            End Get
            Set(ByVal value As Integer)
                _CanReadDRegister = value
            End Set
        End Property
        Public Property CanWriteDRegister() As Integer
            Get
                Return _CanWriteDRegister
            End Get
            Set(ByVal value As Integer)
                _CanWriteDRegister = value
            End Set
        End Property
        Public Property AccessType() As Integer
            Get
                Return _AccessType
            End Get
            Set(ByVal value As Integer)
                _AccessType = value
            End Set
        End Property
        Public Property RegisterCount() As Integer
            Get
                Return _RegisterCount
            End Get
            Set(ByVal value As Integer)
                _RegisterCount = value
            End Set
        End Property
        Public Property IRelayAddress() As Integer
            Get
                Return _IRelayAddress
            End Get
            Set(ByVal value As Integer)
                _IRelayAddress = value
            End Set
        End Property
        Public Property CanReadIRelay() As Integer
            Get
                Return _CanReadIRelay
            End Get
            Set(ByVal value As Integer)
                _CanReadIRelay = value
            End Set
        End Property
        Public Property CanWriteIRelay() As Integer
            Get
                Return _CanWriteIRelay
            End Get
            Set(ByVal value As Integer)
                _CanWriteIRelay = value
            End Set
        End Property
        Public Property SelectionDisp() As String()
            Get
                Return _selectonDisp
            End Get
            Set(ByVal value As String())
                _selectonDisp = value
            End Set
        End Property
        Public Property LowSelection() As Integer
            Get
                Return _low_selection
            End Get
            Set(ByVal value As Integer)
                _low_selection = value
            End Set
        End Property
        Public Property Attr() As Integer
            Get
                Return _attr
            End Get
            Set(ByVal value As Integer)
                _attr = value
            End Set
        End Property
        ''' <summary>
        ''' Returns the internal array itself, so a caller can overwrite elements without the
        ''' address tables being updated.
        ''' </summary>
        Public ReadOnly Property Items() As NeptuneResource()
            Get
                Return _Items
            End Get
        End Property
        ''' <summary>
        ''' Number of stored entries, 0 while _Items is Nothing; Add uses it as the index of the
        ''' next slot.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                If IsNothing(_Items) Then
                    Return 0
                End If
                Return _Items.Length
            End Get
        End Property

        ''' <summary>
        ''' Parses one line and appends the resulting entry when at least one of its addresses is
        ''' new and not -1, then returns the current _Items array in every case. Numeric fields go
        ''' through CInt, so a non-numeric field throws InvalidCastException and nothing is added.
        ''' Each append copies the array with ReDim Preserve.
        ''' </summary>
        Public Function Add(ByVal RecourceData As String, ByVal Delimiter As String) As NeptuneResource()
            Dim isAdded As Boolean
            Dim addIndex As Integer
            Dim values() As String = Split(RecourceData, Delimiter)
            addIndex = 0
            Dim resource As NeptuneResource
            Dim selections() As String
            Dim lowSelectionValue As Integer = 0
            ' A line with any other field count is ignored and the current array is returned
            ' unchanged. An empty line splits into a single field and is ignored the same way.
            If Not values.Count().Equals(ITEMSCOUNT) Then
                Return _Items
            End If
            resource = New NeptuneResource
            ' CInt on text like "3.6" rounds to 4 rather than failing, while text such as "abc"
            ' throws.
            resource.Index = CInt(values(ResourceItem.Index))
            resource.Mark = values(ResourceItem.Mark)
            resource.IsVisibleTree_Parameter = CInt(values(ResourceItem.IsVisibleTree_Parameter))
            resource.IsVisibleTree_LadderLD = CInt(values(ResourceItem.IsVisibleTree_LadderLD))
            resource.IsVisibleTree_LadderST = CInt(values(ResourceItem.IsVisibleTree_LadderST))
            resource.IsVisibleTree_Debug = CInt(values(ResourceItem.IsVisibleTree_Debug))
            resource.IsVisibleTree_Monitor = CInt(values(ResourceItem.IsVisibleTree_Monitor))
            resource.IsVisibleTree_Profile = CInt(values(ResourceItem.IsVisibleTree_Profile))
            resource.Name = values(ResourceItem.Name)
            resource.KeyName = values(ResourceItem.KeyName)
            resource.RefleshParameter = CInt(values(ResourceItem.RefleshParameter))
            resource.CanRead = CInt(values(ResourceItem.CanRead))
            resource.CanWrite = CInt(values(ResourceItem.CanWrite))
            resource.BitSource_KeyName = values(ResourceItem.BitSource_KeyName)
            resource.Bit = CInt(values(ResourceItem.Bit))
            resource.DCUName = values(ResourceItem.DCUName)
            resource.DRegisterAddress = CInt(values(ResourceItem.DRegisterAddress))
            resource.CanReadDRegister = CInt(values(ResourceItem.CanReadDRegister))
            resource.CanWriteDRegister = CInt(values(ResourceItem.CanWriteDRegister))
            resource.AccessType = CInt(values(ResourceItem.AccessType))
            resource.RegisterCount = CInt(values(ResourceItem.RegisterCount))
            resource.IRelayAddress = CInt(values(ResourceItem.IRelayAddress))
            resource.CanReadIRelay = CInt(values(ResourceItem.CanReadIRelay))
            resource.CanWriteIRelay = CInt(values(ResourceItem.CanWriteIRelay))
            resource.LowSelection = 0
            ' LowSelection is parsed leniently: an empty or non-integer field leaves it at 0
            ' instead of throwing.
            If Integer.TryParse(values(ResourceItem.Low_Selection), lowSelectionValue) Then
                resource.LowSelection = lowSelectionValue
            End If
            resource.Attr = 0
            Dim attrText As String
            ' Attr is hexadecimal text: the literal "0x" is removed and the rest parsed in base
            ' 16, so "0x2048" becomes 8264. An empty field leaves 0, and a non-hex value throws
            ' FormatException.
            If Not String.IsNullOrEmpty(values(ResourceItem.Attr)) Then
                attrText = values(ResourceItem.Attr).Replace("0x", String.Empty)
                resource.Attr = Convert.ToInt32(attrText, 16)
            End If
            selections = Nothing
            ' Selection texts have every apostrophe removed and are split on '@', so "'OFF'@'ON'"
            ' becomes the two strings OFF and ON. An empty field leaves SelectionDisp Nothing.
            If Not String.IsNullOrEmpty(values(ResourceItem.SelectionDisp)) Then
                selections = Split(values(ResourceItem.SelectionDisp).Replace("'", String.Empty), "@")
            End If
            resource.SelectionDisp = selections
            isAdded = False
            ' A D-register address of -1 means none. A new address appends the entry at index
            ' Count and maps the address to it; a repeated address leaves the first entry in
            ' place, and this branch appends nothing.
            If Not resource.DRegisterAddress.Equals(-1) AndAlso Not _hashDRegister.ContainsKey(resource.DRegisterAddress) Then
                isAdded = True
                addIndex = Count
                ReDim Preserve _Items(addIndex)
                _Items(addIndex) = resource
                _hashDRegister.Add(resource.DRegisterAddress, addIndex)
            End If
            ' The I-relay address follows the same rule. If the D-register branch already appended
            ' this entry, addIndex still holds its slot, so both tables point at one entry. Worked
            ' example: lines (D 10, I -1), (D -1, I 5), (D 20, I 7) and (D 10, I 5) give indexes
            ' 0, 1 and 2, and the fourth line is dropped because both its addresses are already
            ' known.
            If Not resource.IRelayAddress.Equals(-1) AndAlso Not _hashIRelay.ContainsKey(resource.IRelayAddress) Then
                If Not isAdded Then
                    addIndex = Count
                    ReDim Preserve _Items(addIndex)
                    _Items(addIndex) = resource
                End If
                _hashIRelay.Add(resource.IRelayAddress, addIndex)
            End If
            Return _Items
        End Function

        ''' <summary>
        ''' Returns the _Items index stored for a D-register address, or -1 when the address is not
        ''' present.
        ''' </summary>
        Public Function GetIndexByDRegisterAddress(ByVal DRegisterAddress As Integer) As Integer
            Dim itemIndex As Integer = -1
            If _hashDRegister.ContainsKey(DRegisterAddress) Then
                itemIndex = DirectCast(_hashDRegister(DRegisterAddress), Integer)
            End If
            Return itemIndex
        End Function

        ''' <summary>
        ''' Same lookup against the I-relay table, returning -1 when the address is absent.
        ''' </summary>
        Public Function GetIndexByIRelayAddress(ByVal IRelayAddress As Integer) As Integer
            Dim itemIndex As Integer = -1
            If _hashIRelay.ContainsKey(IRelayAddress) Then
                itemIndex = DirectCast(_hashIRelay(IRelayAddress), Integer)
            End If
            Return itemIndex
        End Function

        ''' <summary>
        ''' Looks up by D-register address only, so an entry added solely through its I-relay
        ''' address cannot be retrieved here; GetIndexByIRelayAddress with Items reaches those
        ''' entries. Returns Nothing when the address is unknown.
        ''' </summary>
        Public Function GetItem(ByVal DRegisterAddress As Integer) As NeptuneResource
            Dim itemIndex As Integer = GetIndexByDRegisterAddress(DRegisterAddress)
            Dim item As NeptuneResource = Nothing
            If itemIndex >= 0 Then
                item = _Items(itemIndex)
            End If
            Return item
        End Function
    End Class


    ''' <summary>
    ''' One selectable choice. Item is the text that the TS_PARAMETER_TABLE lookups compare against
    ''' and Value is the number they return; DispItem is a separate text that those lookups do not
    ''' read.
    ''' </summary>
    Structure SelectionItem
        Public Item As String
        Public Value As Integer
        Public DispItem As String

    End Structure
    ''' <summary>
    ''' DP値取得時の組み合わせ情報
    ''' </summary>
    ''' <remarks></remarks>
    Structure DPList
        ''' <summary>
        ''' PNo and DRegNo identify the source parameter by number and D-register, DPType holds a
        ''' TE_PARA_DP kind, and src and srcDP are arrays. Arrays are references, so copying a
        ''' DPList shares them with the original.
        ''' </summary>
        Public PNo As Integer
        Public DRegNo As Integer
        Public DPType As TE_PARA_DP
        Public DPNum As Integer
        Public src() As Integer
        Public srcDP() As Integer
    End Structure
#End Region
#Region "Function"

#End Region

    ''' <summary>
    ''' From here on the members are signatures only. Every implementer must provide all of them
    ''' with matching parameter lists, ByRef/ByVal modes and return types.
    ''' </summary>
    Function ConvertCSV(ByVal StringData As String) As String
    ''' <summary>
    ''' The table array is passed ByRef, so an implementation may replace the caller's array itself,
    ''' not only its elements.
    ''' </summary>
    Sub Set_TS_PARAMETER_TABLEs(ByRef parameter_tables() As TS_PARAMETER_TABLE, ByVal DLLVersion As String, ByVal IsNoLimit As Boolean)

    Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String
    Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String) As String
    ''' <summary>
    ''' DPList is passed ByRef, so an implementation may replace the caller's array as well as
    ''' return the Hashtable.
    ''' </summary>
    Function GetDPList_HashTable(ByRef DPList() As DPList, ByVal DLLVersion As String) As Hashtable
    ''' <summary>
    ''' errorFlg and hexFlg are Optional ByRef. When a caller omits them, VB passes a temporary, so
    ''' nothing written to them reaches that caller.
    ''' </summary>
    Sub ProcessingDivision(ByVal specialValue As Integer, ByRef dispValue As String, ByRef writeData As String, ByVal DLLVersion As String, Optional ByRef errorFlg As Boolean = False, Optional ByRef hexFlg As Boolean = False)

    ''' <summary>
    ''' all parameter read and setting
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetParaDataDLL(Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False, Optional ByVal isIntoLadderDp As Boolean = True) As IL5A_PAR.L5A_DataParameter
    ''' <summary>
    ''' Returns a NeptuneResource, whose Add and address lookups above define how the returned
    ''' entries are indexed.
    ''' </summary>
    Function GetALLRegister(Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As NeptuneResource

    Function GetAllMenuInfo(ByVal sheetNo As Integer, Optional ByVal DLLVersion As String = "") As IL5A_PAR.MenuParameter()
    Function GetAllParaInfoByScreen(ByVal menuName As String, ByVal DisplayLevel As LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As IL5A_PAR.ParameterInfomation()

    ''' <summary>
    ''' Many PAR_ members share one convention: a Boolean result, outputs in ByRef arguments and an
    ''' Optional DLLVersion that defaults to an empty string. Some also take an Optional DLLType
    ''' that defaults to None.
    ''' </summary>
    Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As IL5A_Host.TE_PARA_AREA, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean

    Function GetAllMenuInfoByPTN(ByVal sheetNo As Integer, Optional ByVal DLLVersion As String = "") As IL5A_PAR.MenuParameter()
    Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' menuName is ByRef here, unlike the ByVal menuName of PAR_GetMenuInfoByName, so an
    ''' implementation may change the caller's string.
    ''' </summary>
    Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean

    Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As Boolean
    Function GetAllParaInfoByScreenByPTN(ByVal menuName As String, ByVal DisplayLevel As LEVL_PARAMETER, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Boolean = False) As IL5A_PAR.ParameterInfomation()
    ''' <summary>
    ''' PAR_GetParameter is overloaded on its first argument, an Integer parameter number or a
    ''' String key name. That first parameter type differs even when the optional arguments are
    ''' omitted, so calls resolve without ambiguity.
    ''' </summary>
    Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_GetParameter(ByVal pKeyName As String, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_GetParameterNoByName(ByVal pKeyName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean

    Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False) As Boolean
    Function PAR_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items() As SelectionItem, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False) As Boolean
    Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_GetType(ByVal pno As Integer, ByRef DataType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean

    Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean

    Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    ''' <summary>
    ''' DP登録用構造体の取得
    ''' </summary>
    ''' <param name="dpType">取得するDP種類</param>
    ''' <param name="dpIndex">DP構造体取得用のインデックス </param>
    ''' <param name="pno">DPを取得する元のパラメータ番号</param>
    ''' <param name="DRegNo">DPを取得する元のパラメータ番号のDRegister番号</param>
    ''' <returns>0より大きい場合取得成功</returns>
    ''' <remarks></remarks>
    Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As TE_PARA_DP, ByRef src() As Integer, Optional ByVal DLLVersion As String = "") As Boolean

    Function GetLatestPARA_VER() As String
    ''' <summary>
    ''' パラメータデータ格納DLL一覧を取得する
    ''' </summary>
    ''' <returns>dll名称</returns>
    ''' <remarks></remarks>
    Function NPTPAR_LIST(Optional ByVal dllType As DLLType = DLLType.None) As String()
    Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean

    Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetDpRealWithSource(ByVal dpType As TE_PARA_DP, ByVal src() As Integer, ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean

    Function PAR_GetDispSelection(ByVal pno As Integer, ByVal sno As Integer, ByVal Low As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None) As Boolean
    ' IL5A_Hostに各ステップでの機能を追加する
    Function GetParaDataDLLByStep(ByVal WithBaseParameter As Boolean, ByVal DLLVersion As String, ByVal cancel_skipcheck As Boolean, ByVal PatternNum As List(Of Integer)) As IL5A_STP.L5A_DataStep

    Function GetParaDataDLLBySteoOne(ByVal ptnNo As Integer, ByVal menuData() As IL5A_PAR.MenuParameter, ByVal DLLVersion As String, ByVal SkipCheck As Boolean) As IL5A_STP.PatternData

    Function getDataReflectDp(ByVal keyName As String, ByVal pData As String, ByVal FlgGreen As Boolean, ByVal ParamDP As Integer) As String
    Function GetDllType(ByVal x_dllType As DLLType) As DLLType
    ''' <summary>
    ''' maxPattern and patternCount are Optional ByRef. When a caller omits one, it is written to a
    ''' temporary and lost.
    ''' </summary>
    Function GetPTN_USE(ByVal DLLVersion As String, Optional ByRef maxPattern As Integer = 0, Optional ByRef patternCount As Integer = 0) As Boolean()
    Function GetPTN_USE_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer) As Integer
    Function GetPTN_MAX_SEG(ByVal DLLVersion As String, ByVal PatternNo As Integer, Optional ByVal DllType As DLLType = DLLType.None) As Integer
    ''' <summary>
    ''' Every PTN_ member from here to PTN_GetLimitValue adds Optional a_ptnno and a_segno, both
    ''' defaulting to 1, so a call that omits them uses a_ptnno 1 and a_segno 1.
    ''' </summary>
    Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_dbf As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    ''' <summary>
    ''' A further Optional a_inc, defaulting to 0, comes before a_ptnno, so a caller passing a_ptnno
    ''' by position must also pass a_inc.
    ''' </summary>
    Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetALLSelectionNamesByName(ByVal pName As String, ByRef Items() As SelectionItem, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef Item As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal IsNoLimit As Boolean = False, Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As DLLType = DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    ''' <summary>
    ''' LadderData is ByRef, so the implementation may replace the caller's ladder object. The
    ''' system record is passed ByVal, which for a class still hands over a reference to the same
    ''' L5A_DataSystem instance.
    ''' </summary>
    Function LadderProgramCheck(ByRef LadderData As IL5A_LAD.L5A_DataLadder, ByVal ladDataSystem As L5A_DataSystem) As Boolean
    Sub SetDLLTypeByType(ByVal setDLLType As DLLType, Optional ByVal isDefaultDLL As Boolean = True)
    Sub CommitPattrnDataToDLL()

End Interface
