''' <summary>
''' Holds shared constants and two small helpers for the rest of the program. The Integer constants
''' come in two blocks: codes whose values in the first block are all distinct, and base-type values
''' in the second block that are reused across families. The String constants are keys whose values
''' all begin with PNO_. Being a Module, every Public member is Shared and can be used unqualified
''' anywhere in the project. NeptuneMsgBox wraps MsgBox and picks a resource title from the icon
''' bits of the style. GetVersion3 formats a Version as a three-part string.
''' </summary>
Module Common
    '機種固有
    Public Const UT520E_0n As Integer = &H8005
    ''' <summary>
    ''' Hex literals without a type suffix are Integer in VB, so &amp;H8205 is 33285 and every code
    ''' in this block is positive. A Short holding the same sixteen bits is -32251, so it compares
    ''' unequal to these constants unless it is converted without sign extension.
    ''' </summary>
    Public Const UT420E_0n As Integer = &H8205
    ''' <summary>
    ''' The five UT450E codes start at &amp;H8206 and add &amp;H20, &amp;H40, &amp;H100 and
    ''' &amp;H120 for 1n to 4n. The UT550E codes below apply the same offsets to &amp;H8006:
    ''' &amp;H8026, &amp;H8046, &amp;H8106, &amp;H8126.
    ''' </summary>
    Public Const UT450E_0n As Integer = &H8206
    Public Const UT450E_1n As Integer = &H8226
    Public Const UT450E_2n As Integer = &H8246
    Public Const UT450E_3n As Integer = &H8306
    Public Const UT450E_4n As Integer = &H8326
    ''' <summary>
    ''' Each UT550E code that has a plain UT550 code with the same suffix equals that code plus
    ''' &amp;H8000. For example, &amp;H8006 = 6 + &amp;H8000 = 32774, &amp;H8026 = 38 + &amp;H8000
    ''' and &amp;H8046 = 70 + &amp;H8000. The 3n and 4n codes have no plain partner in this module.
    ''' </summary>
    Public Const UT550E_0n As Integer = &H8006
    Public Const UT550E_1n As Integer = &H8026
    Public Const UT550E_2n As Integer = &H8046
    Public Const UT550E_3n As Integer = &H8106
    Public Const UT550E_4n As Integer = &H8126
    ''' <summary>
    ''' The UT551E codes keep the low-byte sequence 06, 26, 46, 06, 26 of the UT550E family. Their
    ''' high bytes, &amp;H8A, &amp;H8B, &amp;H94, &amp;H95 and &amp;H95, do not follow one step, so
    ''' these codes cannot be computed as a base plus the UT550E offsets and must be matched one by
    ''' one.
    ''' </summary>
    Public Const UT551E_0n As Integer = &H8A06
    Public Const UT551E_1n As Integer = &H8B26
    Public Const UT551E_2n As Integer = &H9446
    Public Const UT551E_3n As Integer = &H9506
    Public Const UT551E_4n As Integer = &H9526
    ''' <summary>
    ''' UP550 codes are small decimals: 7, 39 and 71, which are &amp;H07, &amp;H27 and &amp;H47. The
    ''' UP550E codes further down are exactly these values plus &amp;H8000.
    ''' </summary>
    Public Const UP550_0n As Integer = 7
    Public Const UP550_1n As Integer = 39
    Public Const UP550_2n As Integer = 71

    ''' <summary>
    ''' For UT320E, UT321E, UT350E and UT351E only 0n, 2n and 3n are declared. Each triple steps by
    ''' &amp;H40 and then by &amp;H100 from its base. For example, UT320E runs &amp;H8002,
    ''' &amp;H8042, &amp;H8102 and UT321E runs &amp;H800C, &amp;H804C, &amp;H810C.
    ''' </summary>
    Public Const UT320E_0n As Integer = &H8002
    Public Const UT320E_2n As Integer = &H8042
    Public Const UT320E_3n As Integer = &H8102
    Public Const UT321E_0n As Integer = &H800C
    Public Const UT321E_2n As Integer = &H804C
    Public Const UT321E_3n As Integer = &H810C
    Public Const UT350E_0n As Integer = &H8003
    Public Const UT350E_2n As Integer = &H8043
    Public Const UT350E_3n As Integer = &H8103
    Public Const UT351E_0n As Integer = &H800D
    Public Const UT351E_2n As Integer = &H804D
    Public Const UT351E_3n As Integer = &H810D
    ''' <summary>
    ''' &amp;H8007 is 32775, which is UP550_0n (7) plus &amp;H8000. UP550E_1n and UP550E_2n likewise
    ''' equal UP550_1n (39) and UP550_2n (71) plus &amp;H8000.
    ''' </summary>
    Public Const UP550E_0n As Integer = &H8007
    Public Const UP550E_1n As Integer = &H8027
    Public Const UP550E_2n As Integer = &H8047

    ''' <summary>
    ''' These plain codes carry no &amp;H8000 part. Every Integer code in this first block, hex and
    ''' decimal alike, differs from every other one, so a Select Case listing any of them never has
    ''' two branches that can match the same value.
    ''' </summary>
    Public Const UT520_0n As Integer = 5
    ''' <summary>
    ''' UT550 steps by 32 per suffix: 6, 38, 70 for 0n, 1n and 2n. These are the same low-byte steps
    ''' (&amp;H06, &amp;H26, &amp;H46) seen in the UT550E codes.
    ''' </summary>
    Public Const UT550_0n As Integer = 6
    Public Const UT550_1n As Integer = 38
    Public Const UT550_2n As Integer = 70
    ''' <summary>
    ''' UT320 and UT350 declare only 0n and 2n, with 2n equal to 0n plus 64 in both: 2 becomes 66
    ''' and 3 becomes 67.
    ''' </summary>
    Public Const UT320_0n As Integer = 2
    Public Const UT320_2n As Integer = 66
    Public Const UT350_0n As Integer = 3
    Public Const UT350_2n As Integer = 67

    '機種基本型式

    'UT520-□n
    Public Const UT520_n0 As Integer = 121  'UT520
    ''' <summary>
    ''' Base-type values are not unique across families. 34427 is also UT550_n1, UT551_n1 and
    ''' UT450_n1, and 121 is shared by the n0 constants of UT520, UT550, UT551, UT450 and UP550. A
    ''' value alone therefore only resolves to a constant once the family is known. VB accepts
    ''' duplicate values in one Select Case and runs only the first matching Case, so mixing
    ''' families in one Select hides the later branches without any error.
    ''' </summary>
    Public Const UT520_n7 As Integer = 34427 'UT520-7N
    ''' <summary>
    ''' 36473 appears nowhere else among the base-type constants, so it identifies this entry
    ''' without needing the family.
    ''' </summary>
    Public Const UT520_n8 As Integer = 36473 'UT520-8N

    'UT420-□n
    Public Const UT420_n0 As Integer = 57   'UT420
    ''' <summary>
    ''' UT420 shares only its n0 value, 57, with other families; 57 is also the n0 of UT320, UT321,
    ''' UT350 and UT351. Its n7 and n8 values, 34363 and 36409, appear nowhere else.
    ''' </summary>
    Public Const UT420_n7 As Integer = 34363 'UT420-7N
    Public Const UT420_n8 As Integer = 36409 'UT420-8N

    'UT550-□n
    Public Const UT550_n0 As Integer = 121  'UT550
    ''' <summary>
    ''' UT550, UT551 and UT450 use the same five values for n0 to n4 (121, 34427, 35451, 38009,
    ''' 39545). Editing one family's value makes it diverge from the other two, which otherwise
    ''' compare equal suffix by suffix.
    ''' </summary>
    Public Const UT550_n1 As Integer = 34427 'UT550-1N
    Public Const UT550_n2 As Integer = 35451 'UT550-2N
    Public Const UT550_n3 As Integer = 38009 'UT550-3N
    ''' <summary>
    ''' 39545 is also UT351_nA. This is the only value shared between the UT550/UT551/UT450 group
    ''' and the UT320/UT321/UT350/UT351 group.
    ''' </summary>
    Public Const UT550_n4 As Integer = 39545 'UT550-4N

    'UT551-□n
    Public Const UT551_n0 As Integer = 121  'UT551
    Public Const UT551_n1 As Integer = 34427 'UT551-1N
    Public Const UT551_n2 As Integer = 35451 'UT551-2N
    Public Const UT551_n3 As Integer = 38009 'UT551-3N
    Public Const UT551_n4 As Integer = 39545 'UT551-4N
    ''' <summary>
    ''' The nA to nD values are declared only for UT551. They rise evenly by 2560: 32895, 35455,
    ''' 38015, 40575.
    ''' </summary>
    Public Const UT551_nA As Integer = 32895 'UT551-Na
    Public Const UT551_nB As Integer = 35455 'UT551-Nb
    Public Const UT551_nC As Integer = 38015 'UT551-NC
    Public Const UT551_nD As Integer = 40575 'UT551-Nd

    'UT450-□n
    Public Const UT450_n0 As Integer = 121  'UT450
    Public Const UT450_n1 As Integer = 34427 'UT450-1N
    Public Const UT450_n2 As Integer = 35451 'UT450-2N
    Public Const UT450_n3 As Integer = 38009 'UT450-3N
    Public Const UT450_n4 As Integer = 39545 'UT450-4N


    'UT320-□n
    Public Const UT320_n0 As Integer = 57   'UT320
    ''' <summary>
    ''' UT320, UT321, UT350 and UT351 share n0 = 57, n1 = 32959 and n2 = 189. Because n2 is far
    ''' smaller than n1, sorting these values does not give suffix order.
    ''' </summary>
    Public Const UT320_n1 As Integer = 32959 'UT320-1N
    Public Const UT320_n2 As Integer = 189   'UT320-2N
    'UT321-□n
    Public Const UT321_n0 As Integer = 57    'UT321
    ''' <summary>
    ''' Identical to the UT320 values above, so UT320 and UT321 cannot be told apart from these
    ''' constants alone.
    ''' </summary>
    Public Const UT321_n1 As Integer = 32959 'UT321-1N
    Public Const UT321_n2 As Integer = 189   'UT321-2N

    'UT350-□n
    Public Const UT350_n0 As Integer = 57   'UT350
    ''' <summary>
    ''' Again the same three values as UT320 and UT321.
    ''' </summary>
    Public Const UT350_n1 As Integer = 32959 'UT350-1N
    Public Const UT350_n2 As Integer = 189   'UT350-2N


    'UT351-□n
    Public Const UT351_n0 As Integer = 57    'UT351
    ''' <summary>
    ''' UT351 repeats the shared 57, 32959 and 189, and adds n3 and nA, which no other family in
    ''' this group declares.
    ''' </summary>
    Public Const UT351_n1 As Integer = 32959 'UT351-1N
    Public Const UT351_n2 As Integer = 189   'UT351-2N
    ''' <summary>
    ''' 33595 appears only here. The nA value that follows repeats UT550_n4 and its peers.
    ''' </summary>
    Public Const UT351_n3 As Integer = 33595  'UT351-3N
    Public Const UT351_nA As Integer = 39545 'UT351-Na


    'UP550-□n
    Public Const UP550_n0 As Integer = 121  'UP550
    ''' <summary>
    ''' 33403 appears only here, and UP550 declares no suffixes beyond n0 and n1.
    ''' </summary>
    Public Const UP550_n1 As Integer = 33403 'UP550-1N


    'デバイス名********************************************
    Public Const MCU_VER As String = "PNO_MCU_VER" 'Mcu version

    'DCU
    Public Const DCU_VER As String = "PNO_DCU_VER" 'DCU version

    'ECU
    Public Const ECU_VER_E1 As String = "PNO_ECU_VER_E1" 'ECU-E1 version
    ''' <summary>
    ''' ECU_VER runs E1 to E4 with no E0. SYS_E1 to SYS_E4 and E1_OPTION_R to E4_OPTION_R use the
    ''' same numbering.
    ''' </summary>
    Public Const ECU_VER_E2 As String = "PNO_ECU_VER_E2" 'ECU-E2 version
    Public Const ECU_VER_E3 As String = "PNO_ECU_VER_E3" 'ECU-E3 version
    Public Const ECU_VER_E4 As String = "PNO_ECU_VER_E4" 'ECU-E4 version

    Public Const PARA_VER As String = "PNO_PARA_VER" 'Parameter version
    Public Const SYS_HVER As String = "PNO_SYS_HVER" 'Hardware version
    Public Const CTLMD As String = "PNO_CTLMD"
    Public Const SMP As String = "PNO_SMP"
    ''' <summary>
    ''' The value is PNO_COMWR, not PNO_ plus the constant name. LOAD_NOW (PNO_LOAD) and DP_E0
    ''' (PNO_E0) also differ from their names, so keys cannot be rebuilt from constant names by
    ''' adding the prefix; reference the constant itself.
    ''' </summary>
    Public Const COMMWR As String = "PNO_COMWR"
    ''' <summary>
    ''' The DO status keys form an _E0 set numbered 1 to 3 and an _E2 set numbered 1 to 4.
    ''' </summary>
    Public Const DO1S_E0 As String = "PNO_DO1S_E0"
    Public Const DO2S_E0 As String = "PNO_DO2S_E0"
    Public Const DO3S_E0 As String = "PNO_DO3S_E0"
    Public Const DO1S_E2 As String = "PNO_DO1S_E2"
    Public Const DO2S_E2 As String = "PNO_DO2S_E2"
    Public Const DO3S_E2 As String = "PNO_DO3S_E2"
    Public Const DO4S_E2 As String = "PNO_DO4S_E2"
    Public Const SYS_MSTYPE As String = "PNO_SYS_MSTYPE"
    Public Const SYS_MODEL As String = "PNO_SYS_MODEL"
    ''' <summary>
    ''' SYS_TYPE runs 1 to 3 and SYS_OUTPUT runs 1 to 2; the rest of the SYS_ keys are single,
    ''' unnumbered keys.
    ''' </summary>
    Public Const SYS_TYPE1 As String = "PNO_SYS_TYPE1"
    Public Const SYS_TYPE2 As String = "PNO_SYS_TYPE2"
    Public Const SYS_TYPE3 As String = "PNO_SYS_TYPE3"
    Public Const SYS_GUIDE As String = "PNO_SYS_GUIDE"
    Public Const SYS_FIXED As String = "PNO_SYS_FIXED"
    Public Const SYS_OUTPUT1 As String = "PNO_SYS_OUTPUT1"
    Public Const SYS_OUTPUT2 As String = "PNO_SYS_OUTPUT2"
    Public Const SYS_RET As String = "PNO_SYS_RET"
    Public Const SYS_RSPDI As String = "PNO_SYS_RSPDI"
    Public Const SYS_LPS As String = "PNO_SYS_LPS"
    Public Const SYS_HBA As String = "PNO_SYS_HBA"
    Public Const SYS_E1 As String = "PNO_SYS_E1"
    Public Const SYS_E2 As String = "PNO_SYS_E2"
    Public Const SYS_E3 As String = "PNO_SYS_E3"
    Public Const SYS_E4 As String = "PNO_SYS_E4"
    Public Const SYS_PWR As String = "PNO_SYS_PWR"
    Public Const SYS_PROG As String = "PNO_SYS_PROG"
    Public Const SYS_TREAT As String = "PNO_SYS_TREAT"
    Public Const SYS_MD As String = "PNO_SYS_MD"
    Public Const SYS_TOKU As String = "PNO_SYS_TOKU"
    Public Const E1_OPTION_R As String = "PNO_E1_OPTION_R"
    Public Const E2_OPTION_R As String = "PNO_E2_OPTION_R"
    Public Const E3_OPTION_R As String = "PNO_E3_OPTION_R"
    Public Const E4_OPTION_R As String = "PNO_E4_OPTION_R"
    ''' <summary>
    ''' Two serial-number keys, numbered 1 and 2.
    ''' </summary>
    Public Const SERIAL_NO1 As String = "PNO_SERIAL_NO1"
    Public Const SERIAL_NO2 As String = "PNO_SERIAL_NO2"
    Public Const MODEUSB As String = "PNO_MODEUSB"
    Public Const LADDER_SELECT As String = "PNO_LADDER_SELECT"
    Public Const LADDER_ERASER As String = "PNO_LADDER_ERASER"
    Public Const PROF_WRITTING As String = "PNO_PROF_WRITTING"
    Public Const PROFILE_NO As String = "PNO_PROFILE_NO"
    Public Const STOP_TOOL As String = "PNO_STOP_TOOL"
    Public Const LOAD_NOW As String = "PNO_LOAD"
    Public Const LOAD_MAX As String = "PNO_LOAD_MAX"
    ''' <summary>
    ''' PSL, BPS, PRI, STP, DLN and ADR are declared for E1 only.
    ''' </summary>
    Public Const PSL_E1 As String = "PNO_PSL_E1"
    Public Const BPS_E1 As String = "PNO_BPS_E1"
    Public Const PRI_E1 As String = "PNO_PRI_E1"
    Public Const STP_E1 As String = "PNO_STP_E1"
    Public Const DLN_E1 As String = "PNO_DLN_E1"
    Public Const ADR_E1 As String = "PNO_ADR_E1"
    ''' <summary>
    ''' ADERROR_STS and ERROR_STS_L each come as a pair numbered 1 and 2. PARAERR, LADDERERR and
    ''' OPTERR have one key each.
    ''' </summary>
    Public Const ADERROR_STS1 As String = "PNO_ADERROR_STS1"
    Public Const ADERROR_STS2 As String = "PNO_ADERROR_STS2"
    Public Const ERROR_STS_L1 As String = "PNO_ERROR_STS_L1"
    Public Const ERROR_STS_L2 As String = "PNO_ERROR_STS_L2"
    Public Const PARAERR_STS As String = "PNO_PARAERR_STS"
    Public Const LADDERERR_STS As String = "PNO_LADDERERR_STS"
    Public Const OPTERR_STS As String = "PNO_OPTERR_STS"
    Public Const CALIB_WRITE As String = "PNO_CALIB_WRITE"
    Public Const DP_E0 As String = "PNO_E0"
    ''' <summary>
    ''' PV_DP is declared per loop, L1 and L2, while SDP is numbered E0 and E1.
    ''' </summary>
    Public Const PV_DP_L1 As String = "PNO_PV_DP_L1"
    Public Const PV_DP_L2 As String = "PNO_PV_DP_L2"
    Public Const SDP_E0 As String = "PNO_SDP_E0"
    Public Const SDP_E1 As String = "PNO_SDP_E1"
    Public Const RET_SEL As String = "PNO_RET_SEL"
    Public Const OUT1_RET_SEL As String = "PNO_OUT1_RET_SEL"
    Public Const PROG_TMU As String = "PNO_PROG_TMU"
    ''' <summary>
    ''' The UNI and IN pairs exist for E0, E1, E2 and E4, but not E3. A loop from 0 to 4 that builds
    ''' these names would ask for an E3 key this module does not declare. The RH, RL, SH and SL
    ''' groups below have the same gap.
    ''' </summary>
    Public Const UNI_E0 As String = "PNO_UNI_E0"
    Public Const IN_E0 As String = "PNO_IN_E0"
    Public Const UNI_E1 As String = "PNO_UNI_E1"
    Public Const IN_E1 As String = "PNO_IN_E1"
    Public Const UNI_E2 As String = "PNO_UNI_E2"
    Public Const IN_E2 As String = "PNO_IN_E2"
    Public Const UNI_E4 As String = "PNO_UNI_E4"
    Public Const IN_E4 As String = "PNO_IN_E4"
    ''' <summary>
    ''' The PV_UNI, PV_RH and PV_RL keys are declared per loop, L1 and L2.
    ''' </summary>
    Public Const PV_UNI_L1 As String = "PNO_PV_UNI_L1"
    Public Const PV_UNI_L2 As String = "PNO_PV_UNI_L2"
    Public Const PV_RH_L1 As String = "PNO_PV_RH_L1"
    Public Const PV_RL_L1 As String = "PNO_PV_RL_L1"
    Public Const PV_RH_L2 As String = "PNO_PV_RH_L2"
    Public Const PV_RL_L2 As String = "PNO_PV_RL_L2"
    Public Const MENU_PT_START As String = "PNO_MENU_PT_START"
    Public Const MENU_PT_SEG As String = "PNO_MENU_PT_SEG"
    ''' <summary>
    ''' SPH and SPL come per loop, and RDV follows with its own L1 and L2 keys.
    ''' </summary>
    Public Const SPH_L1 As String = "PNO_SPH_L1"
    Public Const SPL_L1 As String = "PNO_SPL_L1"
    Public Const SPH_L2 As String = "PNO_SPH_L2"
    Public Const SPL_L2 As String = "PNO_SPL_L2"
    Public Const RDV_L1 As String = "PNO_RDV_L1"
    Public Const RDV_L2 As String = "PNO_RDV_L2"
    ''' <summary>
    ''' PNO_K01 to PNO_K30 and the D-suffixed PNO_K01D to PNO_K30D form two parallel series of
    ''' thirty keys. The two-digit numbering keeps them in order when sorted as text.
    ''' </summary>
    Public Const PNO_K01 As String = "PNO_K01"
    Public Const PNO_K02 As String = "PNO_K02"
    Public Const PNO_K03 As String = "PNO_K03"
    Public Const PNO_K04 As String = "PNO_K04"
    Public Const PNO_K05 As String = "PNO_K05"
    Public Const PNO_K06 As String = "PNO_K06"
    Public Const PNO_K07 As String = "PNO_K07"
    Public Const PNO_K08 As String = "PNO_K08"
    Public Const PNO_K09 As String = "PNO_K09"
    Public Const PNO_K10 As String = "PNO_K10"
    Public Const PNO_K11 As String = "PNO_K11"
    Public Const PNO_K12 As String = "PNO_K12"
    Public Const PNO_K13 As String = "PNO_K13"
    Public Const PNO_K14 As String = "PNO_K14"
    Public Const PNO_K15 As String = "PNO_K15"
    Public Const PNO_K16 As String = "PNO_K16"
    Public Const PNO_K17 As String = "PNO_K17"
    Public Const PNO_K18 As String = "PNO_K18"
    Public Const PNO_K19 As String = "PNO_K19"
    Public Const PNO_K20 As String = "PNO_K20"
    Public Const PNO_K21 As String = "PNO_K21"
    Public Const PNO_K22 As String = "PNO_K22"
    Public Const PNO_K23 As String = "PNO_K23"
    Public Const PNO_K24 As String = "PNO_K24"
    Public Const PNO_K25 As String = "PNO_K25"
    Public Const PNO_K26 As String = "PNO_K26"
    Public Const PNO_K27 As String = "PNO_K27"
    Public Const PNO_K28 As String = "PNO_K28"
    Public Const PNO_K29 As String = "PNO_K29"
    Public Const PNO_K30 As String = "PNO_K30"
    Public Const PNO_K01D As String = "PNO_K01D"
    Public Const PNO_K02D As String = "PNO_K02D"
    Public Const PNO_K03D As String = "PNO_K03D"
    Public Const PNO_K04D As String = "PNO_K04D"
    Public Const PNO_K05D As String = "PNO_K05D"
    Public Const PNO_K06D As String = "PNO_K06D"
    Public Const PNO_K07D As String = "PNO_K07D"
    Public Const PNO_K08D As String = "PNO_K08D"
    Public Const PNO_K09D As String = "PNO_K09D"
    Public Const PNO_K10D As String = "PNO_K10D"
    Public Const PNO_K11D As String = "PNO_K11D"
    Public Const PNO_K12D As String = "PNO_K12D"
    Public Const PNO_K13D As String = "PNO_K13D"
    Public Const PNO_K14D As String = "PNO_K14D"
    Public Const PNO_K15D As String = "PNO_K15D"
    Public Const PNO_K16D As String = "PNO_K16D"
    Public Const PNO_K17D As String = "PNO_K17D"
    Public Const PNO_K18D As String = "PNO_K18D"
    Public Const PNO_K19D As String = "PNO_K19D"
    Public Const PNO_K20D As String = "PNO_K20D"
    Public Const PNO_K21D As String = "PNO_K21D"
    Public Const PNO_K22D As String = "PNO_K22D"
    Public Const PNO_K23D As String = "PNO_K23D"
    Public Const PNO_K24D As String = "PNO_K24D"
    Public Const PNO_K25D As String = "PNO_K25D"
    Public Const PNO_K26D As String = "PNO_K26D"
    Public Const PNO_K27D As String = "PNO_K27D"
    Public Const PNO_K28D As String = "PNO_K28D"
    Public Const PNO_K29D As String = "PNO_K29D"
    Public Const PNO_K30D As String = "PNO_K30D"
    Public Const LADDER_PASS As String = "PNO_LADDER_PASS"
    Public Const LADDER_NAME As String = "PNO_LADDER_NAME"
    Public Const LADDER_MODE As String = "PNO_LADDER_MODE"
    ''' <summary>
    ''' The IN and OUT ladder count keys come as a pair; LADDER_MAX_STEP is a single key.
    ''' </summary>
    Public Const IN_LDR_CNT As String = "PNO_IN_LDR_CNT"
    Public Const OUT_LDR_CNT As String = "PNO_OUT_LDR_CNT"
    Public Const LADDER_MAX_STEP As String = "PNO_LADDER_MAX_STEP"
    ''' <summary>
    ''' The BOSEL status keys are ordered L1 PV, L1 RSP, L2 PV, L2 RSP, so the loop changes every
    ''' second key.
    ''' </summary>
    Public Const PV_BOSEL_STS_L1 As String = "PNO_PV_BOSEL_STS_L1"
    Public Const RSP_BOSEL_STS_L1 As String = "PNO_RSP_BOSEL_STS_L1"
    Public Const PV_BOSEL_STS_L2 As String = "PNO_PV_BOSEL_STS_L2"
    Public Const RSP_BOSEL_STS_L2 As String = "PNO_RSP_BOSEL_STS_L2"
    ''' <summary>
    ''' RS485 menu keys exist for E1, E3 and E4, and the Ethernet menu key only for E3.
    ''' </summary>
    Public Const MENU_RS485_E1 As String = "PNO_MENU_RS485_E1"
    Public Const MENU_ETHR_E3 As String = "PNO_MENU_ETHR_E3"
    Public Const MENU_RS485_E3 As String = "PNO_MENU_RS485_E3"
    Public Const MENU_RS485_E4 As String = "PNO_MENU_RS485_E4"
    ''' <summary>
    ''' CTL_TYPE comes per loop; the heat and cool output types have no loop suffix.
    ''' </summary>
    Public Const CTL_TYPE_L1 As String = "PNO_CTL_TYPE_L1"
    Public Const CTL_TYPE_L2 As String = "PNO_CTL_TYPE_L2"
    Public Const OT_HEAT_TYPE As String = "PNO_OT_HEAT_TYPE"
    Public Const OT_COOL_TYPE As String = "PNO_OT_COOL_TYPE"
    Public Const PYS1_SEL As String = "PNO_PYS1_SEL"
    Public Const PYS2_SEL As String = "PNO_PYS2_SEL"
    ''' <summary>
    ''' The _L1_P0 group has three keys with no _L2_P0 counterpart: HYSSUB, DRSUB and POSUB.
    ''' Otherwise L1 and L2 list the same items in the same order, so pairing the two lists by
    ''' position goes out of step right after HYS.
    ''' </summary>
    Public Const P_L1_P0 As String = "PNO_P_L1_P0"
    Public Const I_L1_P0 As String = "PNO_I_L1_P0"
    Public Const D_L1_P0 As String = "PNO_D_L1_P0"
    Public Const OH_L1_P0 As String = "PNO_OH_L1_P0"
    Public Const OL_L1_P0 As String = "PNO_OL_L1_P0"
    Public Const MR_L1_P0 As String = "PNO_MR_L1_P0"
    Public Const HYS_L1_P0 As String = "PNO_HYS_L1_P0"
    Public Const HYSSUB_L1_P0 As String = "PNO_HYSSUB_L1_P0"
    Public Const ON_HYS_L1_P0 As String = "PNO_ON_HYS_L1_P0"
    Public Const OFF_HYS_L1_P0 As String = "PNO_OFF_HYS_L1_P0"
    Public Const DR_L1_P0 As String = "PNO_DR_L1_P0"
    Public Const DRSUB_L1_P0 As String = "PNO_DRSUB_L1_P0"
    Public Const Pc_L1_P0 As String = "PNO_Pc_L1_P0"
    Public Const Ic_L1_P0 As String = "PNO_Ic_L1_P0"
    Public Const Dc_L1_P0 As String = "PNO_Dc_L1_P0"
    Public Const OHC_L1_P0 As String = "PNO_OHC_L1_P0"
    Public Const OLC_L1_P0 As String = "PNO_OLC_L1_P0"
    Public Const HYSC_L1_P0 As String = "PNO_HYSC_L1_P0"
    Public Const DB_L1_P0 As String = "PNO_DB_L1_P0"
    Public Const PO_L1_P0 As String = "PNO_PO_L1_P0"
    Public Const POSUB_L1_P0 As String = "PNO_POSUB_L1_P0"
    Public Const Oc_L1_P0 As String = "PNO_Oc_L1_P0"
    Public Const P_L2_P0 As String = "PNO_P_L2_P0"
    Public Const I_L2_P0 As String = "PNO_I_L2_P0"
    Public Const D_L2_P0 As String = "PNO_D_L2_P0"
    Public Const OH_L2_P0 As String = "PNO_OH_L2_P0"
    Public Const OL_L2_P0 As String = "PNO_OL_L2_P0"
    Public Const MR_L2_P0 As String = "PNO_MR_L2_P0"
    Public Const HYS_L2_P0 As String = "PNO_HYS_L2_P0"
    Public Const ON_HYS_L2_P0 As String = "PNO_ON_HYS_L2_P0"
    Public Const OFF_HYS_L2_P0 As String = "PNO_OFF_HYS_L2_P0"
    Public Const DR_L2_P0 As String = "PNO_DR_L2_P0"
    Public Const Pc_L2_P0 As String = "PNO_Pc_L2_P0"
    Public Const Ic_L2_P0 As String = "PNO_Ic_L2_P0"
    Public Const Dc_L2_P0 As String = "PNO_Dc_L2_P0"
    Public Const OHC_L2_P0 As String = "PNO_OHC_L2_P0"
    Public Const OLC_L2_P0 As String = "PNO_OLC_L2_P0"
    Public Const HYSC_L2_P0 As String = "PNO_HYSC_L2_P0"
    Public Const DB_L2_P0 As String = "PNO_DB_L2_P0"
    Public Const PO_L2_P0 As String = "PNO_PO_L2_P0"
    Public Const Oc_L2_P0 As String = "PNO_Oc_L2_P0"
    ''' <summary>
    ''' Each of E0, E1, E2 and E4 has four keys in the order RH, RL, SH, SL; E3 has none.
    ''' </summary>
    Public Const RH_E0 As String = "PNO_RH_E0"
    Public Const RL_E0 As String = "PNO_RL_E0"
    Public Const SH_E0 As String = "PNO_SH_E0"
    Public Const SL_E0 As String = "PNO_SL_E0"
    Public Const RH_E1 As String = "PNO_RH_E1"
    Public Const RL_E1 As String = "PNO_RL_E1"
    Public Const SH_E1 As String = "PNO_SH_E1"
    Public Const SL_E1 As String = "PNO_SL_E1"
    Public Const RH_E2 As String = "PNO_RH_E2"
    Public Const RL_E2 As String = "PNO_RL_E2"
    Public Const SH_E2 As String = "PNO_SH_E2"
    Public Const SL_E2 As String = "PNO_SL_E2"
    Public Const RH_E4 As String = "PNO_RH_E4"
    Public Const RL_E4 As String = "PNO_RL_E4"
    Public Const SH_E4 As String = "PNO_SH_E4"
    Public Const SL_E4 As String = "PNO_SL_E4"
    ''' <summary>
    ''' OUT1 and OUT2 each have their own RH and RL pair, while RET_RH and RET_RL carry no output
    ''' number.
    ''' </summary>
    Public Const OUT1_RET_RH As String = "PNO_OUT1_RET_RH"
    Public Const OUT1_RET_RL As String = "PNO_OUT1_RET_RL"
    Public Const OUT2_RET_RH As String = "PNO_OUT2_RET_RH"
    Public Const OUT2_RET_RL As String = "PNO_OUT2_RET_RL"
    Public Const RET_RH As String = "PNO_RET_RH"
    Public Const RET_RL As String = "PNO_RET_RL"
    Public Const DI_SEL_A_M As String = "PNO_DI_SEL_A_M"
    Public Const DI_SEL_S_R As String = "PNO_DI_SEL_S_R"
    ''' <summary>
    ''' SPNO and PIDNO each have BIT0 to BIT3, four keys per selector. The other DI_SEL keys are
    ''' single.
    ''' </summary>
    Public Const DI_SEL_SPNO_BIT0 As String = "PNO_DI_SEL_SPNO_BIT0"
    Public Const DI_SEL_SPNO_BIT1 As String = "PNO_DI_SEL_SPNO_BIT1"
    Public Const DI_SEL_SPNO_BIT2 As String = "PNO_DI_SEL_SPNO_BIT2"
    Public Const DI_SEL_SPNO_BIT3 As String = "PNO_DI_SEL_SPNO_BIT3"
    Public Const DI_SEL_R_L_L1 As String = "PNO_DI_SEL_R_L_L1"
    Public Const DI_SEL_CAS As String = "PNO_DI_SEL_CAS"
    Public Const DI_SEL_AUTO As String = "PNO_DI_SEL_AUTO"
    Public Const DI_SEL_MAN As String = "PNO_DI_SEL_MAN"
    Public Const DI_SEL_REM_L1 As String = "PNO_DI_SEL_REM_L1"
    Public Const DI_SEL_LCL_L1 As String = "PNO_DI_SEL_LCL_L1"
    Public Const DI_SEL_PIDNO_BIT0 As String = "PNO_DI_SEL_PIDNO_BIT0"
    Public Const DI_SEL_PIDNO_BIT1 As String = "PNO_DI_SEL_PIDNO_BIT1"
    Public Const DI_SEL_PIDNO_BIT2 As String = "PNO_DI_SEL_PIDNO_BIT2"
    Public Const DI_SEL_PIDNO_BIT3 As String = "PNO_DI_SEL_PIDNO_BIT3"
    Public Const DI_SEL_SPBC As String = "PNO_DI_SEL_SPBC"
    ''' <summary>
    ''' The lock keys start with two unsuffixed ones; the menu lock keys below pair L1 and L2 for
    ''' SP_AL, PV, PID, ZONE and TUNE.
    ''' </summary>
    Public Const DAT_LK As String = "PNO_DAT_LK"
    Public Const AM_LK As String = "PNO_AM_LK"
    Public Const MENU_MODE_LK As String = "PNO_MENU_MODE_LK"
    Public Const MENU_SP_AL_L1_LK As String = "PNO_MENU_SP_AL_L1_LK"
    Public Const MENU_PV_L1_LK As String = "PNO_MENU_PV_L1_LK"
    ''' <summary>
    ''' The value spells PDI where the constant name has PID, as does MENU_PID_L2_LK. Code must use
    ''' the constant rather than compose the string from the name.
    ''' </summary>
    Public Const MENU_PID_L1_LK As String = "PNO_MENU_PDI_L1_LK"
    Public Const MENU_ZONE_L1_LK As String = "PNO_MENU_ZONE_L1_LK"
    Public Const MENU_SP_AL_L2_LK As String = "PNO_MENU_SP_AL_L2_LK"
    Public Const MENU_PV_L2_LK As String = "PNO_MENU_PV_L2_LK"
    Public Const MENU_PID_L2_LK As String = "PNO_MENU_PDI_L2_LK"
    Public Const MENU_ZONE_L2_LK As String = "PNO_MENU_ZONE_L2_LK"
    Public Const MENU_TUNE_L1_LK As String = "PNO_MENU_TUNE_L1_LK"
    Public Const MENU_TUNE_L2_LK As String = "PNO_MENU_TUNE_L2_LK"
    Public Const ZON_L1 As String = "PNO_ZON_L1"
    ''' <summary>
    ''' OH and OL run P1 to P8 for both L1 and L2, in addition to the P0 keys above. OHC follows
    ''' with P1 to P8 per loop but has no OLC counterpart in this numbered set.
    ''' </summary>
    Public Const OH_L1_P1 As String = "PNO_OH_L1_P1"
    Public Const OL_L1_P1 As String = "PNO_OL_L1_P1"
    Public Const OH_L1_P2 As String = "PNO_OH_L1_P2"
    Public Const OL_L1_P2 As String = "PNO_OL_L1_P2"
    Public Const OH_L1_P3 As String = "PNO_OH_L1_P3"
    Public Const OL_L1_P3 As String = "PNO_OL_L1_P3"
    Public Const OH_L1_P4 As String = "PNO_OH_L1_P4"
    Public Const OL_L1_P4 As String = "PNO_OL_L1_P4"
    Public Const OH_L1_P5 As String = "PNO_OH_L1_P5"
    Public Const OL_L1_P5 As String = "PNO_OL_L1_P5"
    Public Const OH_L1_P6 As String = "PNO_OH_L1_P6"
    Public Const OL_L1_P6 As String = "PNO_OL_L1_P6"
    Public Const OH_L1_P7 As String = "PNO_OH_L1_P7"
    Public Const OL_L1_P7 As String = "PNO_OL_L1_P7"
    Public Const OH_L1_P8 As String = "PNO_OH_L1_P8"
    Public Const OL_L1_P8 As String = "PNO_OL_L1_P8"
    Public Const OH_L2_P1 As String = "PNO_OH_L2_P1"
    Public Const OL_L2_P1 As String = "PNO_OL_L2_P1"
    Public Const OH_L2_P2 As String = "PNO_OH_L2_P2"
    Public Const OL_L2_P2 As String = "PNO_OL_L2_P2"
    Public Const OH_L2_P3 As String = "PNO_OH_L2_P3"
    Public Const OL_L2_P3 As String = "PNO_OL_L2_P3"
    Public Const OH_L2_P4 As String = "PNO_OH_L2_P4"
    Public Const OL_L2_P4 As String = "PNO_OL_L2_P4"
    Public Const OH_L2_P5 As String = "PNO_OH_L2_P5"
    Public Const OL_L2_P5 As String = "PNO_OL_L2_P5"
    Public Const OH_L2_P6 As String = "PNO_OH_L2_P6"
    Public Const OL_L2_P6 As String = "PNO_OL_L2_P6"
    Public Const OH_L2_P7 As String = "PNO_OH_L2_P7"
    Public Const OL_L2_P7 As String = "PNO_OL_L2_P7"
    Public Const OH_L2_P8 As String = "PNO_OH_L2_P8"
    Public Const OL_L2_P8 As String = "PNO_OL_L2_P8"
    Public Const OHC_L1_P1 As String = "PNO_OHC_L1_P1"
    Public Const OHC_L1_P2 As String = "PNO_OHC_L1_P2"
    Public Const OHC_L1_P3 As String = "PNO_OHC_L1_P3"
    Public Const OHC_L1_P4 As String = "PNO_OHC_L1_P4"
    Public Const OHC_L1_P5 As String = "PNO_OHC_L1_P5"
    Public Const OHC_L1_P6 As String = "PNO_OHC_L1_P6"
    Public Const OHC_L1_P7 As String = "PNO_OHC_L1_P7"
    Public Const OHC_L1_P8 As String = "PNO_OHC_L1_P8"
    Public Const OHC_L2_P1 As String = "PNO_OHC_L2_P1"
    Public Const OHC_L2_P2 As String = "PNO_OHC_L2_P2"
    Public Const OHC_L2_P3 As String = "PNO_OHC_L2_P3"
    Public Const OHC_L2_P4 As String = "PNO_OHC_L2_P4"
    Public Const OHC_L2_P5 As String = "PNO_OHC_L2_P5"
    Public Const OHC_L2_P6 As String = "PNO_OHC_L2_P6"
    Public Const OHC_L2_P7 As String = "PNO_OHC_L2_P7"
    Public Const OHC_L2_P8 As String = "PNO_OHC_L2_P8"
    ''' <summary>
    ''' PV_CAL and PV_SEL are declared for L1 only.
    ''' </summary>
    Public Const PV_CAL_L1 As String = "PNO_PV_CAL_L1"
    Public Const PV_SEL_L1 As String = "PNO_PV_SEL_L1"
    ''' <summary>
    ''' MENU_PARA_LK and the two PYS menu lock keys carry no loop suffix.
    ''' </summary>
    Public Const MENU_PARA_LK As String = "PNO_MENU_PARA_LK"
    Public Const MENU_PYS1_LK As String = "PNO_MENU_PYS1_LK"
    Public Const MENU_PYS2_LK As String = "PNO_MENU_PYS2_LK"
    ''' <summary>
    ''' The alarm SEL, WAIT and DR groups each run 1 to 8 on L1 and 1 to 4 on L2. A loop over eight
    ''' alarms must stop at four for L2.
    ''' </summary>
    Public Const AL1_SEL_L1 As String = "PNO_AL1_SEL_L1"
    Public Const AL2_SEL_L1 As String = "PNO_AL2_SEL_L1"
    Public Const AL3_SEL_L1 As String = "PNO_AL3_SEL_L1"
    Public Const AL4_SEL_L1 As String = "PNO_AL4_SEL_L1"
    Public Const AL5_SEL_L1 As String = "PNO_AL5_SEL_L1"
    Public Const AL6_SEL_L1 As String = "PNO_AL6_SEL_L1"
    Public Const AL7_SEL_L1 As String = "PNO_AL7_SEL_L1"
    Public Const AL8_SEL_L1 As String = "PNO_AL8_SEL_L1"
    Public Const AL1_SEL_L2 As String = "PNO_AL1_SEL_L2"
    Public Const AL2_SEL_L2 As String = "PNO_AL2_SEL_L2"
    Public Const AL3_SEL_L2 As String = "PNO_AL3_SEL_L2"
    Public Const AL4_SEL_L2 As String = "PNO_AL4_SEL_L2"
    Public Const AL1_WAIT_L1 As String = "PNO_AL1_WAIT_L1"
    Public Const AL2_WAIT_L1 As String = "PNO_AL2_WAIT_L1"
    Public Const AL3_WAIT_L1 As String = "PNO_AL3_WAIT_L1"
    Public Const AL4_WAIT_L1 As String = "PNO_AL4_WAIT_L1"
    Public Const AL5_WAIT_L1 As String = "PNO_AL5_WAIT_L1"
    Public Const AL6_WAIT_L1 As String = "PNO_AL6_WAIT_L1"
    Public Const AL7_WAIT_L1 As String = "PNO_AL7_WAIT_L1"
    Public Const AL8_WAIT_L1 As String = "PNO_AL8_WAIT_L1"
    Public Const AL1_WAIT_L2 As String = "PNO_AL1_WAIT_L2"
    Public Const AL2_WAIT_L2 As String = "PNO_AL2_WAIT_L2"
    Public Const AL3_WAIT_L2 As String = "PNO_AL3_WAIT_L2"
    Public Const AL4_WAIT_L2 As String = "PNO_AL4_WAIT_L2"
    Public Const AL1_DR_L1 As String = "PNO_AL1_DR_L1"
    Public Const AL2_DR_L1 As String = "PNO_AL2_DR_L1"
    Public Const AL3_DR_L1 As String = "PNO_AL3_DR_L1"
    Public Const AL4_DR_L1 As String = "PNO_AL4_DR_L1"
    Public Const AL5_DR_L1 As String = "PNO_AL5_DR_L1"
    Public Const AL6_DR_L1 As String = "PNO_AL6_DR_L1"
    Public Const AL7_DR_L1 As String = "PNO_AL7_DR_L1"
    Public Const AL8_DR_L1 As String = "PNO_AL8_DR_L1"
    Public Const AL1_DR_L2 As String = "PNO_AL1_DR_L2"
    Public Const AL2_DR_L2 As String = "PNO_AL2_DR_L2"
    Public Const AL3_DR_L2 As String = "PNO_AL3_DR_L2"
    Public Const AL4_DR_L2 As String = "PNO_AL4_DR_L2"
    ''' <summary>
    ''' Each E group has one STS key (X000, X100, X200, X300, X400) followed by BIT keys numbered
    ''' from 1. E0 has three BIT keys, E1, E2 and E4 have six each, and E3 has five.
    ''' </summary>
    Public Const X000_STS_E0 As String = "PNO_X000_STS_E0"
    Public Const X001_BIT_E0 As String = "PNO_X001_BIT_E0"
    Public Const X002_BIT_E0 As String = "PNO_X002_BIT_E0"
    Public Const X003_BIT_E0 As String = "PNO_X003_BIT_E0"
    Public Const X100_STS_E1 As String = "PNO_X100_STS_E1"
    Public Const X101_BIT_E1 As String = "PNO_X101_BIT_E1"
    Public Const X102_BIT_E1 As String = "PNO_X102_BIT_E1"
    Public Const X103_BIT_E1 As String = "PNO_X103_BIT_E1"
    Public Const X104_BIT_E1 As String = "PNO_X104_BIT_E1"
    Public Const X105_BIT_E1 As String = "PNO_X105_BIT_E1"
    Public Const X106_BIT_E1 As String = "PNO_X106_BIT_E1"
    Public Const X200_STS_E2 As String = "PNO_X200_STS_E2"
    Public Const X201_BIT_E2 As String = "PNO_X201_BIT_E2"
    Public Const X202_BIT_E2 As String = "PNO_X202_BIT_E2"
    Public Const X203_BIT_E2 As String = "PNO_X203_BIT_E2"
    Public Const X204_BIT_E2 As String = "PNO_X204_BIT_E2"
    Public Const X205_BIT_E2 As String = "PNO_X205_BIT_E2"
    Public Const X206_BIT_E2 As String = "PNO_X206_BIT_E2"
    Public Const X300_STS_E3 As String = "PNO_X300_STS_E3"
    Public Const X301_BIT_E3 As String = "PNO_X301_BIT_E3"
    Public Const X302_BIT_E3 As String = "PNO_X302_BIT_E3"
    Public Const X303_BIT_E3 As String = "PNO_X303_BIT_E3"
    Public Const X304_BIT_E3 As String = "PNO_X304_BIT_E3"
    Public Const X305_BIT_E3 As String = "PNO_X305_BIT_E3"
    Public Const X400_STS_E4 As String = "PNO_X400_STS_E4"
    Public Const X401_BIT_E4 As String = "PNO_X401_BIT_E4"
    Public Const X402_BIT_E4 As String = "PNO_X402_BIT_E4"
    Public Const X403_BIT_E4 As String = "PNO_X403_BIT_E4"
    Public Const X404_BIT_E4 As String = "PNO_X404_BIT_E4"
    Public Const X405_BIT_E4 As String = "PNO_X405_BIT_E4"
    Public Const X406_BIT_E4 As String = "PNO_X406_BIT_E4"
    ''' <summary>
    ''' These three keys carry no E or loop suffix.
    ''' </summary>
    Public Const CTLMD_SPAL_STS As String = "PNO_CTLMD_SPAL_STS"
    Public Const CAS2_AMS_ON_BIT As String = "PNO_CAS2_AMS_ON_BIT"
    Public Const FAIL_ALARM_BIT As String = "PNO_FAIL_ALARM_BIT"
    ''' <summary>
    ''' CS display selectors are declared for 1 to 5 and 10 to 19 only; numbers 6 to 9 have no key
    ''' here.
    ''' </summary>
    Public Const CS1_DISP_SEL As String = "PNO_CS1_DISP_SEL"
    Public Const CS2_DISP_SEL As String = "PNO_CS2_DISP_SEL"
    Public Const CS3_DISP_SEL As String = "PNO_CS3_DISP_SEL"
    Public Const CS4_DISP_SEL As String = "PNO_CS4_DISP_SEL"
    Public Const CS5_DISP_SEL As String = "PNO_CS5_DISP_SEL"
    Public Const CS10_DISP_SEL As String = "PNO_CS10_DISP_SEL"
    Public Const CS11_DISP_SEL As String = "PNO_CS11_DISP_SEL"
    Public Const CS12_DISP_SEL As String = "PNO_CS12_DISP_SEL"
    Public Const CS13_DISP_SEL As String = "PNO_CS13_DISP_SEL"
    Public Const CS14_DISP_SEL As String = "PNO_CS14_DISP_SEL"
    Public Const CS15_DISP_SEL As String = "PNO_CS15_DISP_SEL"
    Public Const CS16_DISP_SEL As String = "PNO_CS16_DISP_SEL"
    Public Const CS17_DISP_SEL As String = "PNO_CS17_DISP_SEL"
    Public Const CS18_DISP_SEL As String = "PNO_CS18_DISP_SEL"
    Public Const CS19_DISP_SEL As String = "PNO_CS19_DISP_SEL"
    ''' <summary>
    ''' HY keys run 1 to 8 on L1 and 1 to 4 on L2, matching the alarm counts above.
    ''' </summary>
    Public Const HY1_L1 As String = "PNO_HY1_L1" 'OUT1用 /HY1Lo,HY1Hi独立設定時
    Public Const HY2_L1 As String = "PNO_HY2_L1" 'OUT2用 /HY2Lo,HY2Hi独立設定時
    Public Const HY3_L1 As String = "PNO_HY3_L1" 'OUT3用 /HY3Lo,HY3Hi独立設定時
    Public Const HY4_L1 As String = "PNO_HY4_L1" 'OUT4用 /HY4Lo,HY4Hi独立設定時
    Public Const HY5_L1 As String = "PNO_HY5_L1" 'OUT5用 /HY5Lo,HY5Hi独立設定時
    Public Const HY6_L1 As String = "PNO_HY6_L1" 'OUT6用 /HY6Lo,HY6Hi独立設定時
    Public Const HY7_L1 As String = "PNO_HY7_L1" 'OUT7用 /HY7Lo,HY7Hi独立設定時
    Public Const HY8_L1 As String = "PNO_HY8_L1" 'OUT8用 /HY8Lo,HY8Hi独立設定時
    Public Const HY1_L2 As String = "PNO_HY1_L2" 'OUT1用 /HY1Lo,HY1Hi独立設定時
    Public Const HY2_L2 As String = "PNO_HY2_L2" 'OUT2用 /HY2Lo,HY2Hi独立設定時
    Public Const HY3_L2 As String = "PNO_HY3_L2" 'OUT3用 /HY3Lo,HY3Hi独立設定時
    Public Const HY4_L2 As String = "PNO_HY4_L2" 'OUT4用 /HY4Lo,HY4Hi独立設定時
    ''' <summary>
    ''' The L1 series starts at 5 and the L2 series at 1 (DYON5_L1 to DYON8_L1, DYON1_L2 to
    ''' DYON4_L2), so no DYON number is declared for both loops.
    ''' </summary>
    Public Const DYON5_L1 As String = "PNO_DYON5_L1" 'SP5点用ON出力DV設定
    Public Const DYON6_L1 As String = "PNO_DYON6_L1" 'SP6点用ON出力DV設定
    Public Const DYON7_L1 As String = "PNO_DYON7_L1" 'SP7点用ON出力DV設定
    Public Const DYON8_L1 As String = "PNO_DYON8_L1" 'SP8点用ON出力DV設定
    Public Const DYON1_L2 As String = "PNO_DYON1_L2" 'SP1点用ON出力DV設定
    Public Const DYON2_L2 As String = "PNO_DYON2_L2" 'SP2点用ON出力DV設定
    Public Const DYON3_L2 As String = "PNO_DYON3_L2" 'SP3点用ON出力DV設定
    Public Const DYON4_L2 As String = "PNO_DYON4_L2" 'SP4点用ON出力DV設定
    ''' <summary>
    ''' A1 to A4 carry S1 to S8 keys only on L2, and A5 to A8 only on L1, the same split as DYON.
    ''' Each of the eight groups has eight keys.
    ''' </summary>
    Public Const A1_L2_S1 As String = "PNO_A1_L2_S1"
    Public Const A1_L2_S2 As String = "PNO_A1_L2_S2"
    Public Const A1_L2_S3 As String = "PNO_A1_L2_S3"
    Public Const A1_L2_S4 As String = "PNO_A1_L2_S4"
    Public Const A1_L2_S5 As String = "PNO_A1_L2_S5"
    Public Const A1_L2_S6 As String = "PNO_A1_L2_S6"
    Public Const A1_L2_S7 As String = "PNO_A1_L2_S7"
    Public Const A1_L2_S8 As String = "PNO_A1_L2_S8"
    Public Const A2_L2_S1 As String = "PNO_A2_L2_S1"
    Public Const A2_L2_S2 As String = "PNO_A2_L2_S2"
    Public Const A2_L2_S3 As String = "PNO_A2_L2_S3"
    Public Const A2_L2_S4 As String = "PNO_A2_L2_S4"
    Public Const A2_L2_S5 As String = "PNO_A2_L2_S5"
    Public Const A2_L2_S6 As String = "PNO_A2_L2_S6"
    Public Const A2_L2_S7 As String = "PNO_A2_L2_S7"
    Public Const A2_L2_S8 As String = "PNO_A2_L2_S8"
    Public Const A3_L2_S1 As String = "PNO_A3_L2_S1"
    Public Const A3_L2_S2 As String = "PNO_A3_L2_S2"
    Public Const A3_L2_S3 As String = "PNO_A3_L2_S3"
    Public Const A3_L2_S4 As String = "PNO_A3_L2_S4"
    Public Const A3_L2_S5 As String = "PNO_A3_L2_S5"
    Public Const A3_L2_S6 As String = "PNO_A3_L2_S6"
    Public Const A3_L2_S7 As String = "PNO_A3_L2_S7"
    Public Const A3_L2_S8 As String = "PNO_A3_L2_S8"
    Public Const A4_L2_S1 As String = "PNO_A4_L2_S1"
    Public Const A4_L2_S2 As String = "PNO_A4_L2_S2"
    Public Const A4_L2_S3 As String = "PNO_A4_L2_S3"
    Public Const A4_L2_S4 As String = "PNO_A4_L2_S4"
    Public Const A4_L2_S5 As String = "PNO_A4_L2_S5"
    Public Const A4_L2_S6 As String = "PNO_A4_L2_S6"
    Public Const A4_L2_S7 As String = "PNO_A4_L2_S7"
    Public Const A4_L2_S8 As String = "PNO_A4_L2_S8"
    Public Const A5_L1_S1 As String = "PNO_A5_L1_S1"
    Public Const A5_L1_S2 As String = "PNO_A5_L1_S2"
    Public Const A5_L1_S3 As String = "PNO_A5_L1_S3"
    Public Const A5_L1_S4 As String = "PNO_A5_L1_S4"
    Public Const A5_L1_S5 As String = "PNO_A5_L1_S5"
    Public Const A5_L1_S6 As String = "PNO_A5_L1_S6"
    Public Const A5_L1_S7 As String = "PNO_A5_L1_S7"
    Public Const A5_L1_S8 As String = "PNO_A5_L1_S8"
    Public Const A6_L1_S1 As String = "PNO_A6_L1_S1"
    Public Const A6_L1_S2 As String = "PNO_A6_L1_S2"
    Public Const A6_L1_S3 As String = "PNO_A6_L1_S3"
    Public Const A6_L1_S4 As String = "PNO_A6_L1_S4"
    Public Const A6_L1_S5 As String = "PNO_A6_L1_S5"
    Public Const A6_L1_S6 As String = "PNO_A6_L1_S6"
    Public Const A6_L1_S7 As String = "PNO_A6_L1_S7"
    Public Const A6_L1_S8 As String = "PNO_A6_L1_S8"
    Public Const A7_L1_S1 As String = "PNO_A7_L1_S1"
    Public Const A7_L1_S2 As String = "PNO_A7_L1_S2"
    Public Const A7_L1_S3 As String = "PNO_A7_L1_S3"
    Public Const A7_L1_S4 As String = "PNO_A7_L1_S4"
    Public Const A7_L1_S5 As String = "PNO_A7_L1_S5"
    Public Const A7_L1_S6 As String = "PNO_A7_L1_S6"
    Public Const A7_L1_S7 As String = "PNO_A7_L1_S7"
    Public Const A7_L1_S8 As String = "PNO_A7_L1_S8"
    Public Const A8_L1_S1 As String = "PNO_A8_L1_S1"
    Public Const A8_L1_S2 As String = "PNO_A8_L1_S2"
    Public Const A8_L1_S3 As String = "PNO_A8_L1_S3"
    Public Const A8_L1_S4 As String = "PNO_A8_L1_S4"
    Public Const A8_L1_S5 As String = "PNO_A8_L1_S5"
    Public Const A8_L1_S6 As String = "PNO_A8_L1_S6"
    Public Const A8_L1_S7 As String = "PNO_A8_L1_S7"
    Public Const A8_L1_S8 As String = "PNO_A8_L1_S8"
    ''' <summary>
    ''' Four name keys, numbered 1 to 4.
    ''' </summary>
    Public Const MG1_NAME As String = "PNO_MG1_NAME"
    Public Const MG2_NAME As String = "PNO_MG2_NAME"
    Public Const MG3_NAME As String = "PNO_MG3_NAME"
    Public Const MG4_NAME As String = "PNO_MG4_NAME"
    ''' <summary>
    ''' Unlike the S-suffixed groups above, A1 to A4 here exist for both L1 and L2 and carry no S
    ''' number.
    ''' </summary>
    Public Const A1_L1 As String = "PNO_A1_L1"
    Public Const A2_L1 As String = "PNO_A2_L1"
    Public Const A3_L1 As String = "PNO_A3_L1"
    Public Const A4_L1 As String = "PNO_A4_L1"
    Public Const A1_L2 As String = "PNO_A1_L2"
    Public Const A2_L2 As String = "PNO_A2_L2"
    Public Const A3_L2 As String = "PNO_A3_L2"
    Public Const A4_L2 As String = "PNO_A4_L2"
    ''' <summary>
    ''' PROG_START1 and PROG_ESEG1 carry a 1 with no 2 declared alongside them.
    ''' </summary>
    Public Const PROG_PTNO As String = "PNO_PROG_PTNO"
    Public Const PROG_SSP As String = "PNO_PROG_SSP"
    Public Const PROG_STC As String = "PNO_PROG_STC"
    Public Const PROG_JC As String = "PNO_PROG_JC"
    Public Const PROG_SEGT As String = "PNO_PROG_SEGT"
    Public Const PROG_START1 As String = "PNO_PROG_START1"
    Public Const PROG_ESEG1 As String = "PNO_PROG_ESEG1"
    Public Const PROG_RCY As String = "PNO_PROG_RCY"
    Public Const PROG_RST As String = "PNO_PROG_RST"
    Public Const PROG_RED As String = "PNO_PROG_RED"
    Public Const PROG_WAIT_TIME As String = "PNO_PROG_WAIT_TIME"
    Public Const PROG_WZ_ONOFF As String = "PNO_PROG_WZ_ONOFF"
    Public Const PROG_WZ_PULS As String = "PNO_PROG_WZ_PULS"
    Public Const PROG_WZ_MINUS As String = "PNO_PROG_WZ_MINUS"
    Public Const SP_L1_SEG As String = "PNO_SP_L1_SEG"
    Public Const TIME_L1_SEG As String = "PNO_TIME_L1_SEG"
    Public Const RAMP_L1_SEG As String = "PNO_RAMP_L1_SEG"
    Public Const PIDNO_L1_SEG As String = "PNO_PIDNO_L1_SEG"
    ''' <summary>
    ''' Per-segment A keys run the full 1 to 8 on L1, with no L2 segment series declared.
    ''' </summary>
    Public Const A1_L1_SEG As String = "PNO_A1_L1_SEG"
    Public Const A2_L1_SEG As String = "PNO_A2_L1_SEG"
    Public Const A3_L1_SEG As String = "PNO_A3_L1_SEG"
    Public Const A4_L1_SEG As String = "PNO_A4_L1_SEG"
    Public Const A5_L1_SEG As String = "PNO_A5_L1_SEG"
    Public Const A6_L1_SEG As String = "PNO_A6_L1_SEG"
    Public Const A7_L1_SEG As String = "PNO_A7_L1_SEG"
    Public Const A8_L1_SEG As String = "PNO_A8_L1_SEG"
    ''' <summary>
    ''' Sixteen numbered triples of START_ONOFF, TIME_EV_ON and TIME_EV_OFF follow. The SEG_TSC, TON
    ''' and TOF triples further down repeat the same 1 to 16 numbering.
    ''' </summary>
    Public Const START_ONOFF1_SEG As String = "PNO_START_ONOFF1_SEG"
    Public Const TIME_EV_ON1_SEG As String = "PNO_TIME_EV_ON1_SEG"
    Public Const TIME_EV_OFF1_SEG As String = "PNO_TIME_EV_OFF1_SEG"
    Public Const START_ONOFF2_SEG As String = "PNO_START_ONOFF2_SEG"
    Public Const TIME_EV_ON2_SEG As String = "PNO_TIME_EV_ON2_SEG"
    Public Const TIME_EV_OFF2_SEG As String = "PNO_TIME_EV_OFF2_SEG"
    Public Const START_ONOFF3_SEG As String = "PNO_START_ONOFF3_SEG"
    Public Const TIME_EV_ON3_SEG As String = "PNO_TIME_EV_ON3_SEG"
    Public Const TIME_EV_OFF3_SEG As String = "PNO_TIME_EV_OFF3_SEG"
    Public Const START_ONOFF4_SEG As String = "PNO_START_ONOFF4_SEG"
    Public Const TIME_EV_ON4_SEG As String = "PNO_TIME_EV_ON4_SEG"
    Public Const TIME_EV_OFF4_SEG As String = "PNO_TIME_EV_OFF4_SEG"
    Public Const START_ONOFF5_SEG As String = "PNO_START_ONOFF5_SEG"
    Public Const TIME_EV_ON5_SEG As String = "PNO_TIME_EV_ON5_SEG"
    Public Const TIME_EV_OFF5_SEG As String = "PNO_TIME_EV_OFF5_SEG"
    Public Const START_ONOFF6_SEG As String = "PNO_START_ONOFF6_SEG"
    Public Const TIME_EV_ON6_SEG As String = "PNO_TIME_EV_ON6_SEG"
    Public Const TIME_EV_OFF6_SEG As String = "PNO_TIME_EV_OFF6_SEG"
    Public Const START_ONOFF7_SEG As String = "PNO_START_ONOFF7_SEG"
    Public Const TIME_EV_ON7_SEG As String = "PNO_TIME_EV_ON7_SEG"
    Public Const TIME_EV_OFF7_SEG As String = "PNO_TIME_EV_OFF7_SEG"
    Public Const START_ONOFF8_SEG As String = "PNO_START_ONOFF8_SEG"
    Public Const TIME_EV_ON8_SEG As String = "PNO_TIME_EV_ON8_SEG"
    Public Const TIME_EV_OFF8_SEG As String = "PNO_TIME_EV_OFF8_SEG"
    Public Const START_ONOFF9_SEG As String = "PNO_START_ONOFF9_SEG"
    Public Const TIME_EV_ON9_SEG As String = "PNO_TIME_EV_ON9_SEG"
    Public Const TIME_EV_OFF9_SEG As String = "PNO_TIME_EV_OFF9_SEG"
    Public Const START_ONOFF10_SEG As String = "PNO_START_ONOFF10_SEG"
    Public Const TIME_EV_ON10_SEG As String = "PNO_TIME_EV_ON10_SEG"
    Public Const TIME_EV_OFF10_SEG As String = "PNO_TIME_EV_OFF10_SEG"
    Public Const START_ONOFF11_SEG As String = "PNO_START_ONOFF11_SEG"
    Public Const TIME_EV_ON11_SEG As String = "PNO_TIME_EV_ON11_SEG"
    Public Const TIME_EV_OFF11_SEG As String = "PNO_TIME_EV_OFF11_SEG"
    Public Const START_ONOFF12_SEG As String = "PNO_START_ONOFF12_SEG"
    Public Const TIME_EV_ON12_SEG As String = "PNO_TIME_EV_ON12_SEG"
    Public Const TIME_EV_OFF12_SEG As String = "PNO_TIME_EV_OFF12_SEG"
    Public Const START_ONOFF13_SEG As String = "PNO_START_ONOFF13_SEG"
    Public Const TIME_EV_ON13_SEG As String = "PNO_TIME_EV_ON13_SEG"
    Public Const TIME_EV_OFF13_SEG As String = "PNO_TIME_EV_OFF13_SEG"
    Public Const START_ONOFF14_SEG As String = "PNO_START_ONOFF14_SEG"
    Public Const TIME_EV_ON14_SEG As String = "PNO_TIME_EV_ON14_SEG"
    Public Const TIME_EV_OFF14_SEG As String = "PNO_TIME_EV_OFF14_SEG"
    Public Const START_ONOFF15_SEG As String = "PNO_START_ONOFF15_SEG"
    Public Const TIME_EV_ON15_SEG As String = "PNO_TIME_EV_ON15_SEG"
    Public Const TIME_EV_OFF15_SEG As String = "PNO_TIME_EV_OFF15_SEG"
    Public Const START_ONOFF16_SEG As String = "PNO_START_ONOFF16_SEG"
    Public Const TIME_EV_ON16_SEG As String = "PNO_TIME_EV_ON16_SEG"
    Public Const TIME_EV_OFF16_SEG As String = "PNO_TIME_EV_OFF16_SEG"
    Public Const PROG_PT_NAME As String = "PNO_PROG_PT_NAME"
    Public Const CURRENT_PROG_PTNO As String = "PNO_CURRENT_PROG_PTNO"
    Public Const SEGNO As String = "PNO_SEGNO"
    ''' <summary>
    ''' LSP and UP_A_M come per loop; LSP_CAS has no loop suffix.
    ''' </summary>
    Public Const LSP_L1 As String = "PNO_LSP_L1"
    Public Const LSP_L2 As String = "PNO_LSP_L2"
    Public Const RST_PRG_LOC_REM As String = "PNO_RST_PRG_LOC_REM"
    Public Const UP_A_M_L1 As String = "PNO_UP_A_M_L1"
    Public Const UP_A_M_L2 As String = "PNO_UP_A_M_L2"
    Public Const LSP_CAS As String = "PNO_LSP_CAS"
    Public Const PRG_PTN2_TRA As String = "PNO_PRG_PTN2_TRA"
    Public Const PTN_USE1 As String = "PNO_PTN_USE1"
    Public Const PTN_USE2 As String = "PNO_PTN_USE2"
    ''' <summary>
    ''' PRG_PTN_MAX and PRG_SEG_MAX sit here, while PRG_1PTN_SEG_MAX is declared separately near the
    ''' end of the list.
    ''' </summary>
    Public Const PRG_PTN_MAX As String = "PNO_PRG_PTN_MAX"
    Public Const PRG_SEG_MAX As String = "PNO_PRG_SEG_MAX"
    Public Const PROG_PTNO_SEL As String = "PNO_PROG_PTNO_SEL"
    Public Const PTN_PNAME As String = "PNO_PTN_PNAME"
    Public Const SEG_TIME As String = "PNO_SEG_TIME"
    Public Const NOKORI_SEG As String = "PNO_NOKORI_SEG"
    Public Const PTN_USE_SEG As String = "PNO_PTN_USE_SEG"
    Public Const PTN_ENT_USE_SEG_D As String = "PNO_PTN_ENT_USE_SEG_D"
    Public Const PTN_USE_SEG_D As String = "PNO_PTN_USE_SEG_D"
    Public Const PROG_SEGNO_SEL As String = "PNO_PROG_SEGNO_SEL"
    ''' <summary>
    ''' The SSP keys are numbered 1 and 2. The WZS, WZP, WZM and WT keys that follow form five
    ''' groups of four, numbered 1 to 5.
    ''' </summary>
    Public Const PTN_SSP1 As String = "PNO_PTN_SSP1"
    Public Const PTN_SSP2 As String = "PNO_PTN_SSP2"
    Public Const PTN_STC As String = "PNO_PTN_STC"
    Public Const PTN_WZS1 As String = "PNO_PTN_WZS1"
    Public Const PTN_WZP1 As String = "PNO_PTN_WZP1"
    Public Const PTN_WZM1 As String = "PNO_PTN_WZM1"
    Public Const PTN_WT1 As String = "PNO_PTN_WT1"
    Public Const PTN_WZS2 As String = "PNO_PTN_WZS2"
    Public Const PTN_WZP2 As String = "PNO_PTN_WZP2"
    Public Const PTN_WZM2 As String = "PNO_PTN_WZM2"
    Public Const PTN_WT2 As String = "PNO_PTN_WT2"
    Public Const PTN_WZS3 As String = "PNO_PTN_WZS3"
    Public Const PTN_WZP3 As String = "PNO_PTN_WZP3"
    Public Const PTN_WZM3 As String = "PNO_PTN_WZM3"
    Public Const PTN_WT3 As String = "PNO_PTN_WT3"
    Public Const PTN_WZS4 As String = "PNO_PTN_WZS4"
    Public Const PTN_WZP4 As String = "PNO_PTN_WZP4"
    Public Const PTN_WZM4 As String = "PNO_PTN_WZM4"
    Public Const PTN_WT4 As String = "PNO_PTN_WT4"
    Public Const PTN_WZS5 As String = "PNO_PTN_WZS5"
    Public Const PTN_WZP5 As String = "PNO_PTN_WZP5"
    Public Const PTN_WZM5 As String = "PNO_PTN_WZM5"
    Public Const PTN_WT5 As String = "PNO_PTN_WT5"
    Public Const PTN_RCY As String = "PNO_PTN_RCY"
    Public Const PTN_RST As String = "PNO_PTN_RST"
    Public Const PTN_RED As String = "PNO_PTN_RED"
    Public Const PROG_PTN_ERR As String = "PNO_PROG_PTN_ERR"
    ''' <summary>
    ''' SEG_TSP and SEG_TSP2 form a pair, with the first one unnumbered.
    ''' </summary>
    Public Const SEG_TSP As String = "PNO_SEG_TSP"
    Public Const SEG_TSP2 As String = "PNO_SEG_TSP2"
    Public Const SEG_TMRT As String = "PNO_SEG_TMRT"
    Public Const SEG_P_PID As String = "PNO_SEG_P_PID"
    ''' <summary>
    ''' SEG_PTY and SEG_PEV alternate in pairs numbered 1 to 8, half the count of the TSC, TON and
    ''' TOF triples that follow.
    ''' </summary>
    Public Const SEG_PTY1 As String = "PNO_SEG_PTY1"
    Public Const SEG_PEV1 As String = "PNO_SEG_PEV1"
    Public Const SEG_PTY2 As String = "PNO_SEG_PTY2"
    Public Const SEG_PEV2 As String = "PNO_SEG_PEV2"
    Public Const SEG_PTY3 As String = "PNO_SEG_PTY3"
    Public Const SEG_PEV3 As String = "PNO_SEG_PEV3"
    Public Const SEG_PTY4 As String = "PNO_SEG_PTY4"
    Public Const SEG_PEV4 As String = "PNO_SEG_PEV4"
    Public Const SEG_PTY5 As String = "PNO_SEG_PTY5"
    Public Const SEG_PEV5 As String = "PNO_SEG_PEV5"
    Public Const SEG_PTY6 As String = "PNO_SEG_PTY6"
    Public Const SEG_PEV6 As String = "PNO_SEG_PEV6"
    Public Const SEG_PTY7 As String = "PNO_SEG_PTY7"
    Public Const SEG_PEV7 As String = "PNO_SEG_PEV7"
    Public Const SEG_PTY8 As String = "PNO_SEG_PTY8"
    Public Const SEG_PEV8 As String = "PNO_SEG_PEV8"
    Public Const SEG_TSC1 As String = "PNO_SEG_TSC1"
    Public Const SEG_TON1 As String = "PNO_SEG_TON1"
    Public Const SEG_TOF1 As String = "PNO_SEG_TOF1"
    Public Const SEG_TSC2 As String = "PNO_SEG_TSC2"
    Public Const SEG_TON2 As String = "PNO_SEG_TON2"
    Public Const SEG_TOF2 As String = "PNO_SEG_TOF2"
    Public Const SEG_TSC3 As String = "PNO_SEG_TSC3"
    Public Const SEG_TON3 As String = "PNO_SEG_TON3"
    Public Const SEG_TOF3 As String = "PNO_SEG_TOF3"
    Public Const SEG_TSC4 As String = "PNO_SEG_TSC4"
    Public Const SEG_TON4 As String = "PNO_SEG_TON4"
    Public Const SEG_TOF4 As String = "PNO_SEG_TOF4"
    Public Const SEG_TSC5 As String = "PNO_SEG_TSC5"
    Public Const SEG_TON5 As String = "PNO_SEG_TON5"
    Public Const SEG_TOF5 As String = "PNO_SEG_TOF5"
    Public Const SEG_TSC6 As String = "PNO_SEG_TSC6"
    Public Const SEG_TON6 As String = "PNO_SEG_TON6"
    Public Const SEG_TOF6 As String = "PNO_SEG_TOF6"
    Public Const SEG_TSC7 As String = "PNO_SEG_TSC7"
    Public Const SEG_TON7 As String = "PNO_SEG_TON7"
    Public Const SEG_TOF7 As String = "PNO_SEG_TOF7"
    Public Const SEG_TSC8 As String = "PNO_SEG_TSC8"
    Public Const SEG_TON8 As String = "PNO_SEG_TON8"
    Public Const SEG_TOF8 As String = "PNO_SEG_TOF8"
    Public Const SEG_TSC9 As String = "PNO_SEG_TSC9"
    Public Const SEG_TON9 As String = "PNO_SEG_TON9"
    Public Const SEG_TOF9 As String = "PNO_SEG_TOF9"
    Public Const SEG_TSC10 As String = "PNO_SEG_TSC10"
    Public Const SEG_TON10 As String = "PNO_SEG_TON10"
    Public Const SEG_TOF10 As String = "PNO_SEG_TOF10"
    Public Const SEG_TSC11 As String = "PNO_SEG_TSC11"
    Public Const SEG_TON11 As String = "PNO_SEG_TON11"
    Public Const SEG_TOF11 As String = "PNO_SEG_TOF11"
    Public Const SEG_TSC12 As String = "PNO_SEG_TSC12"
    Public Const SEG_TON12 As String = "PNO_SEG_TON12"
    Public Const SEG_TOF12 As String = "PNO_SEG_TOF12"
    Public Const SEG_TSC13 As String = "PNO_SEG_TSC13"
    Public Const SEG_TON13 As String = "PNO_SEG_TON13"
    Public Const SEG_TOF13 As String = "PNO_SEG_TOF13"
    Public Const SEG_TSC14 As String = "PNO_SEG_TSC14"
    Public Const SEG_TON14 As String = "PNO_SEG_TON14"
    Public Const SEG_TOF14 As String = "PNO_SEG_TOF14"
    Public Const SEG_TSC15 As String = "PNO_SEG_TSC15"
    Public Const SEG_TON15 As String = "PNO_SEG_TON15"
    Public Const SEG_TOF15 As String = "PNO_SEG_TOF15"
    Public Const SEG_TSC16 As String = "PNO_SEG_TSC16"
    Public Const SEG_TON16 As String = "PNO_SEG_TON16"
    Public Const SEG_TOF16 As String = "PNO_SEG_TOF16"
    Public Const SEG_JC As String = "PNO_SEG_JC"
    Public Const PV_EVNO As String = "PNO_PV_EVNO"
    Public Const PRG_PTN_INIT As String = "PNO_PRG_PTN_INIT"
    ''' <summary>
    ''' The erase group has one pattern-number key and one trigger key. The copy group below has two
    ''' pattern-number keys, A and B, and its own trigger.
    ''' </summary>
    Public Const ERASE_PTNO As String = "PNO_ERASE_PTNO"
    Public Const PTN_ERASE_TRG As String = "PNO_PTN_ERASE_TRG"
    Public Const COPY_PTNO_A As String = "PNO_COPY_PTNO_A"
    Public Const COPY_PTNO_B As String = "PNO_COPY_PTNO_B"
    Public Const PTN_COPY_TRG As String = "PNO_PTN_COPY_TRG"
    Public Const PRG_1PTN_SEG_MAX As String = "PNO_PRG_1PTN_SEG_MAX"
    Public Const TIME_EVNO As String = "PNO_TIME_EVNO"

    Public Function NeptuneMsgBox(ByVal Prompt As String, ByVal Buttons As MsgBoxStyle) As MsgBoxResult
        ' Stays empty when Buttons has none of the 16, 32 or 64 bits set, and that empty string is
        ' then passed to MsgBox as the title.
        Dim Title As String = String.Empty
        ' Set by the 16-bit check so the 32-bit check can tell Question (32) from Exclamation (48,
        ' which is 16 Or 32).
        Dim IsCriticalMsg As Boolean = False

        '英語リソースでは、@CRLF@ -> vbCrLf変換
        Prompt = Prompt.Replace("@CRLF@", vbCrLf)

        'システム関数 MsgBox()とやりとりして結果を得る
        '手抜きだけど仕方が無い

        If 1 = (Buttons And 16) / 16 Then
            ' (Buttons And 16) / 16 is 1 when bit 16 is set and 0 otherwise. VB's / gives a
            ' Double, but 16 / 16 is exactly 1.0, so the comparison with 1 is exact.
            ' MsgBoxStyle.Critical (16) sets this title.
            Title = My.Resources.MSGBOX_TITLE_C
            IsCriticalMsg = True
        End If
        ' Bit 32 is set by both Question (32) and Exclamation (48). Example: YesNo Or Exclamation
        ' = 4 + 48 = 52. 52 And 16 = 16 first sets the C title and IsCriticalMsg; then 52 And 32 =
        ' 32 with IsCriticalMsg True replaces it with the E title.
        If 1 = (Buttons And 32) / 32 Then
            If IsCriticalMsg = False Then
                ' Reached for 32 without 16, for example YesNo Or Question = 4 + 32 = 36.
                Title = My.Resources.MSGBOX_TITLE_Q
            Else
                Title = My.Resources.MSGBOX_TITLE_E
            End If
        End If
        If 1 = (Buttons And 64) / 64 Then
            Title = My.Resources.MSGBOX_TITLE_I
        End If

        ' Buttons reaches MsgBox unmodified, so the button set, default-button and modality bits
        ' still apply; only the title is derived here.
        Return MsgBox(Prompt, Buttons, Title)
    End Function

    ''' <summary>
    ''' バージョン情報を文字列として(3桁書式で)返す
    ''' </summary>
    ''' <param name="Ver"></param>
    ''' <returns></returns>
    ''' <remarks>約束事は3桁：「1.1.1 」</remarks>
    Public Function GetVersion3(ByVal Ver As Version) As String
        Return Ver.Major.ToString() + "." + Ver.Minor.ToString("00") + "." + Ver.Build.ToString("00")
    End Function

End Module
