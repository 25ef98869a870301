Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module NimoniccCmdTable

    ' ニモニックテーブル 
    Public ReadOnly R0_00_12_NimoniccCmdTable As LAD_Base.TBL_NIMONICC() = _
    {
    New LAD_Base.TBL_NIMONICC( _
    0, 50, 0, 1, _
    "LDL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1, 50, 1, 1, _
    "LDORL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2, 50, 2, 0, _
    "LDANDL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    3, 51, 0, 1, _
    "LDNL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    4, 51, 1, 1, _
    "LDORNL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    5, 51, 2, 0, _
    "LDANDNL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    6, 1, 0, 0, _
    "@NO_CONVERT@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    7, 1, 1, 0, _
    "@NO_CONVERT@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    8, 1, 2, 0, _
    "@NO_CONVERT@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    9, 100, 0, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    10, 100, 1, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL @CRLF@ ORLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    11, 100, 2, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ GTL @CRLF@ ANDLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    12, 101, 0, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    13, 101, 1, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL @CRLF@ ORLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    14, 101, 2, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LTL @CRLF@ ANDLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    15, 102, 0, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    16, 102, 1, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL @CRLF@ ORLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    17, 102, 2, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ GEL @CRLF@ ANDLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    18, 103, 0, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    19, 103, 1, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL @CRLF@ ORLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    20, 103, 2, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LEL @CRLF@ ANDLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    21, 104, 0, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    22, 104, 1, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL @CRLF@ ORLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    23, 104, 2, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ EQL @CRLF@ ANDLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    24, 105, 0, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    25, 105, 1, 1, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL @CRLF@ ORLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    26, 105, 2, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ NEQL @CRLF@ ANDLDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1000, 54, -1, 0, _
    "OUTL @0@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1001, 55, -1, 0, _
    "SETL @1@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2001, 1055, -1, 0, _
    "E_SETL @1@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1002, 56, -1, 0, _
    "RSTL @1@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2002, 1056, -1, 0, _
    "E_RSTL @1@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1003, 57, -1, 0, _
    "LDPNOL @1@ @CRLF@ LDPNOL @2@ @CRLF@ LD @3@ @CRLF@ TIML @2_BITBEFORE@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1004, 58, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ CNTL @1_BITBEFORE@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1005, 59, -1, 0, _
    "DIFUL @1@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1006, 60, -1, 0, _
    "DIFDL @1@" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1007, 110, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ PLUSL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2007, 1110, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_PLUSL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1008, 111, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ MINUSL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2008, 1111, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_MINUSL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1009, 112, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ MULL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2009, 1112, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_MULL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1010, 113, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ DIVL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2010, 1113, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_DIVL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1011, 114, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ SQRL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2011, 1114, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_SQRL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1012, 115, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ ABSL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2012, 1115, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_ABSL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1016, 123, -1, 0, _
    "LDPNOL @1@ @CRLF@ NEGL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2016, 1123, -1, 0, _
    "LDPNOL @1@ @CRLF@ E_NEGL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1018, 130, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ RROTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2018, 1130, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_RROTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1019, 131, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ LROTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2019, 1131, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_LROTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1020, 140, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ RSFTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2020, 1140, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_RSFTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1021, 141, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ LSFTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2021, 1141, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_LSFTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2022, 1142, -1, 0, _
    "LDPNOL @1@ @CRLF@ LD @2@ @CRLF@ E_SFTL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1023, 150, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ MOVL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2023, 1150, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_MOVL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1024, 160, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ BINL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2024, 1160, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_BINL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1025, 161, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ BCDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2025, 1161, -1, 0, _
    "LD @1@ @CRLF@ LDPNOL @2@ @CRLF@ E_BCDL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1028, 164, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ RATIOL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2028, 1164, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_RATIOL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1031, 167, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ HSLL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2031, 1167, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_HSLL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1032, 168, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ LSLL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2032, 1168, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_LSLL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1033, 169, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ HLML" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2033, 1169, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_HLML" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1034, 170, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ LLML" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2034, 1170, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LDPNOL @3@ @CRLF@ E_LLML" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1035, 171, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ SCALL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2035, 1171, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_SCALL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1036, 172, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ NORML" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2036, 1172, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_NORML" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1037, 173, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ MAXL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2037, 1173, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_MAXL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1038, 174, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ MINL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2038, 1174, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_MINL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1039, 175, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ AVEL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2039, 1175, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LD @4@ @CRLF@ LD @5@ @CRLF@ LDPNOL @6@ @CRLF@ E_AVEL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1040, 176, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ TCMP1L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2040, 1176, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_TCMP1L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1041, 177, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ TCMP2L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2041, 1177, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_TCMP2L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1042, 178, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP1L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2042, 1178, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP1L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1043, 179, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP2L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2043, 1179, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP2L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1044, 180, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ PCMP3L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2044, 1180, -1, 0, _
    "LD @1@ @CRLF@ LD @2@ @CRLF@ LD @3@ @CRLF@ LDPNOL @4@ @CRLF@ E_PCMP3L" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1050, 125, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ ANDWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2050, 1125, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_ANDWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1051, 126, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ ORWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2051, 1126, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_ORWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1052, 127, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ EORWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2052, 1127, -1, 0, _
    "LD @0@ @CRLF@ LD @2@ @CRLF@ LDPNOL @4@ @CRLF@ E_EORWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    1053, 128, -1, 0, _
    "LDPNOL @1@ @CRLF@ NOTWL" _
    ), _
    New LAD_Base.TBL_NIMONICC( _
    2053, 1128, -1, 0, _
    "LDPNOL @1@ @CRLF@ E_NOTWL" _
    ) _
    }


End Module
