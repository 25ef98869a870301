' Declares native entry points into three parameter-table DLLs kept under a Table subfolder, one
' block per DLL, along with version strings for the table release each DLL serves. Every block
' binds the same PAR_ export names, so each managed name carries a prefix (R10102_, UT3_R10202_,
' UP5_R10103_) that selects the DLL. The UP5 block also binds PTN_ exports, which take extra
' a_ptnno and a_segno arguments. Most calls take a parameter number pno, return an Integer, and
' pass results back through ByRef integers, doubles or VBByRefStr string buffers. The managed side
' holds no state and enforces no call order.
Imports System.Runtime.InteropServices
''' <summary>
''' Every member is Shared, so the class only groups declarations and is never needed as an
''' instance. The runtime loads a DLL on the first call into it. A missing DLL raises
''' DllNotFoundException, and a missing export raises EntryPointNotFoundException, at that call
''' rather than at startup.
''' </summary>
Public Class ParameterTableNativeMethods

    ''' <summary>
    ''' Release string for NPTPAR10102.dll. Removing the dots from R1.01.02 gives 10102, the number
    ''' in that DLL's file name and in the R10102_ prefix of the first block.
    ''' </summary>
    Public Shared ReadOnly MAX_NPTPAR_VER_UT5x As String = "R1.01.02"
    ''' <summary>
    ''' New String(0) sets an upper bound of 0, so the array holds exactly one element, equal to
    ''' MAX_NPTPAR_VER_UT5x. A search through it matches only R1.01.02.
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT5x As String() = New String(0) {"R1.01.02"}

    ''' <summary>
    ''' Release string for UT3_PAR10202.dll. R1.02.02 without dots is 10202, the number in the
    ''' UT3_R10202_ prefix of the second block.
    ''' </summary>
    Public Shared ReadOnly MAX_NPTPAR_VER_UT3x As String = "R1.02.02"
    ''' <summary>
    ''' Single-element list (upper bound 0), so its only entry equals MAX_NPTPAR_VER_UT3x.
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UT3x As String() = New String(0) {"R1.02.02"}


    ''' <summary>
    ''' Release string for UP5_PAR10103.dll. R1.01.03 without dots is 10103, which matches the
    ''' UP5_R10103_ prefix used for both its PAR_ and PTN_ declarations.
    ''' </summary>
    Public Shared ReadOnly MAX_NPTPAR_VER_UP5x As String = "R1.01.03"
    ''' <summary>
    ''' One element, R1.01.03, the same value as MAX_NPTPAR_VER_UP5x.
    ''' </summary>
    Public Shared ReadOnly NPTPAR_LIST_UP5x As String() = New String(0) {"R1.01.03"}

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetLoop@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetLoop(ByVal pno As Integer, ByRef loopNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same 8-byte shape as GetLoop. pno goes in by value and paraType comes back through a
    ''' pointer. The Integer return is a separate value from what lands in paraType.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetType@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetSize@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Writes dataArea through its ByRef pointer. A caller that ignores the return value has no way
    ''' to tell whether dataArea was actually set.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetArea@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer) As Integer
    End Function

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetInitValue@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetInitValue(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef initValue As String, ByRef dataType As Integer) As Integer
    End Function

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParameterDetails@72", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParameterDetails(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pKeyName As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, _
                                         ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer, _
                                         ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pAttr As String) As Integer
    End Function
    ''' <summary>
    ''' Reads the value of parameter pno into pData as text. The caller sizes pData beforehand
    ''' because the marshaler uses the string's existing length as the native buffer.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParameter@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function
    ''' <summary>
    ''' pData is an input here but is still marshaled as VBByRefStr, which copies the buffer back
    ''' after the call. Whatever the native side leaves in the buffer therefore replaces the
    ''' caller's string.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_SetParameter@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_SetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_IsNotSkipPara@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer) As Integer
    End Function

    ''' <summary>
    ''' Takes a value in the same pData string form that GetParameter and SetParameter exchange.
    ''' Because the buffer is copied back after the call, the caller's string can change.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_IsNotLimitPara@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_IsNotLimitPara(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function

    ''' <summary>
    ''' Returns pDP for a parameter number. GetDp returns a dpType instead, and GetDpRealWithSource
    ''' computes a dp from a dpType plus ten source values.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDPReal@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer) As Integer
    End Function

    ''' <summary>
    ''' pUnit must be pre-sized like the other VBByRefStr outputs. It is the same kind of field that
    ''' GetParameterDetails also returns as pUnit.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetUnitReal@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetUnitReal(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String) As Integer
    End Function

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetSelectionName@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function

    ''' <summary>
    ''' Reverse lookup of the pName returned by GetParameterDetails. The name goes in as a
    ''' VBByRefStr, so it is passed as ANSI and may be rewritten on return. The matching number
    ''' comes out in pno.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParameterNoByName@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParameterNoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, ByRef pno As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetLimitValue@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParaNoByDRegNo@24", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParaNoByDRegNo(ByVal DRegNo As Integer, ByRef paramNo As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParaNoByIRelayNo@20", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef paramNo As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer) As Integer
    End Function
    ''' <summary>
    ''' sheetNo and menuIndex go in by value, and the menu name and four counts or attributes come
    ''' out. GetMenuInfoByName performs the reverse lookup with the same output set.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetMenuInfoByIndex@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetMenuInfoByName@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetMenuInfoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParaInfoByScreen@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef paramName As String, ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
    End Function

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_SetInitializeDLL@0", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_SetInitializeDLL() As Integer
    End Function

    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_IsValidityMSCode@84", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku() As Integer) As Integer

    End Function

    ''' <summary>
    ''' rowNo selects one row of a register map, and the call returns its register range, a display
    ''' flag, three group strings and two flags. The group strings are VBByRefStr buffers that need
    ''' pre-sizing.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDRegisterMapInfo@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDRegisterMapInfo(ByVal rowNo As Integer, ByRef regStart As Integer, ByRef regEnd As Integer, ByRef isDisplay As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group1 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group2 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group3 As String, ByRef isFloat As Integer, ByRef isDRegister As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetLimitParaNo@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Gives the register range regStart to regEnd for parameter pno. GetParaNoByDRegNo maps a
    ''' single register number back to its parameter.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDRegNo@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDRegNo(ByVal pno As Integer, ByRef regStart As Integer, ByRef regEnd As Integer) As Integer
    End Function
    ''' <summary>
    ''' Reverse lookup of the pSign that GetParameterDetails returns. Like GetParameterNoByName, the
    ''' input string is copied back after the call.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetParameterNoBySign@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetParameterNoBySign(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, ByRef pno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns dpType for a parameter. The same dpType is what GetDpSourceInfo reports and what
    ''' GetDpRealWithSource takes as its first argument.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDp@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDp(ByVal pno As Integer, ByRef dpType As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDpSourceInfo@56", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As Integer, ByRef src1 As Integer, ByRef src2 As Integer, ByRef src3 As Integer, ByRef src4 As Integer, ByRef src5 As Integer, ByRef src6 As Integer, ByRef src7 As Integer, ByRef src8 As Integer, ByRef src9 As Integer, ByRef src10 As Integer) As Integer
    End Function
    ''' <summary>
    ''' The export is spelled Resorce, and because ExactSpelling is on, the EntryPoint text must
    ''' keep that spelling. The managed function name is free to change, since only EntryPoint
    ''' drives binding.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetResorceInfo@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef ResorceValue As String) As Integer
    End Function
    ''' <summary>
    ''' Returns the relay number tied to pno. GetParaNoByIRelayNo performs the inverse mapping and
    ''' also reports a bitno.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetIRelayNo@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same parameters and 16-byte size as GetSelectionName. The two differ only in the export they
    ''' bind, so swapping the EntryPoint strings would silently swap behavior.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetSelectionName_NoLimit@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function

    ''' <summary>
    ''' langID goes in by value. langName is a VBByRefStr, so it is passed as an ANSI buffer and
    ''' copied back after the call. This binding affects only NPTPAR10102.dll.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_SetLanguageID@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_SetLanguageID(ByVal langID As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef langName As String) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDpRealWithSource@48", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDpRealWithSource(ByVal dpType As Integer, ByVal src1 As Integer, ByVal src2 As Integer, ByVal src3 As Integer, ByVal src4 As Integer, ByVal src5 As Integer, ByVal src6 As Integer, ByVal src7 As Integer, ByVal src8 As Integer, ByVal src9 As Integer, ByVal src10 As Integer, ByRef dp As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns only the dispselection text for pno. GetSelectionName returns the same field
    ''' alongside sname for one sno.
    ''' </summary>
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetDispSelection@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetDispSelection(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function
    ' GetSelectionFiducial
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_GetSelectionFiducial@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer) As Integer
    End Function
    <DllImport("Table\NPTPAR10102.dll", EntryPoint:="_PAR_CheckFileName@0", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function R10102_PAR_CheckFileName() As Integer
    End Function

    ' +------------------------------------------------------------------+
    ' |
    ' |    To UT3
    ' |
    ' +------------------------------------------------------------------+
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetLoop@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetLoop(ByVal pno As Integer, ByRef loopNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same export and signature as R10102_PAR_GetType, bound to UT3_PAR10202.dll. Values from the
    ''' two DLLs come from separate loaded modules.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetType@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer) As Integer
    End Function
    ''' <summary>
    ''' pno in, paraSize out. This is identical to the first block apart from the DLL file.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetSize@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' dataArea is written through its ByRef pointer. The export name matches the first block's, so
    ''' only the DLL path separates them.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetArea@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer) As Integer
    End Function

    ''' <summary>
    ''' initValue is a VBByRefStr buffer whose existing length sets how much native code may write.
    ''' dataType comes back through a pointer.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetInitValue@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetInitValue(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef initValue As String, ByRef dataType As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same 72-byte layout as the R10102 version: six string buffers, two Double pointers, eight
    ''' flag pointers and pAttr. Each string must be pre-sized before the call.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParameterDetails@72", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParameterDetails(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pKeyName As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, _
                                         ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer, _
                                         ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pAttr As String) As Integer
    End Function
    ''' <summary>
    ''' Reads parameter pno from the UT3 table into a pre-sized pData buffer.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParameter@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function
    ''' <summary>
    ''' pData is copied back after the call even though it carries the value being set, so the
    ''' caller's string may change.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_SetParameter@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_SetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function
    ''' <summary>
    ''' Three ByVal Integers and no outputs. The result is only the return value.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_IsNotSkipPara@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer) As Integer
    End Function

    ''' <summary>
    ''' Checks a pData value for pno in this DLL. The buffer is copied back after the call.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_IsNotLimitPara@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_IsNotLimitPara(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function

    ''' <summary>
    ''' Returns pDP through its pointer. This is the UT3 counterpart of R10102_PAR_GetDPReal.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDPReal@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer) As Integer
    End Function

    ''' <summary>
    ''' pUnit is a caller-sized VBByRefStr output.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetUnitReal@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetUnitReal(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String) As Integer
    End Function

    ''' <summary>
    ''' sno picks an entry of parameter pno. sname and dispselection both need pre-sized buffers.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetSelectionName@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function

    ''' <summary>
    ''' Returns pno for a name in the UT3 table. The name is passed as ANSI and may be rewritten on
    ''' return.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParameterNoByName@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParameterNoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, ByRef pno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Writes the upper and lower limits through two Double pointers.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetLimitValue@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double) As Integer
    End Function
    ''' <summary>
    ''' Maps DRegNo to a parameter number plus four flags, all written through pointers.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParaNoByDRegNo@24", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParaNoByDRegNo(ByVal DRegNo As Integer, ByRef paramNo As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer) As Integer
    End Function
    ''' <summary>
    ''' Maps IRelayNo to a parameter number, read and write flags, and bitno.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParaNoByIRelayNo@20", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef paramNo As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Index-to-name menu lookup. GetMenuInfoByName below is its reverse.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetMenuInfoByIndex@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function
    ''' <summary>
    ''' Name-to-index menu lookup, returning sheetNo and menuIndex for use in GetParaInfoByScreen.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetMenuInfoByName@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetMenuInfoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function

    ''' <summary>
    ''' Six ByVal inputs and three outputs (paramIndex, paramName, attrbute). paramName must be
    ''' pre-sized.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParaInfoByScreen@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef paramName As String, ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
    End Function

    ''' <summary>
    ''' Reaches only UT3_PAR10202.dll. Calling the R10102_ or UP5_ version has no bearing on this
    ''' module.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_SetInitializeDLL@0", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_SetInitializeDLL() As Integer
    End Function

    ''' <summary>
    ''' sys_toku is passed as a bare pointer with no length, so the array must be at least as long
    ''' as the native code reads.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_IsValidityMSCode@84", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku() As Integer) As Integer

    End Function

    ''' <summary>
    ''' Returns one register-map row: its range, flags and three group strings.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDRegisterMapInfo@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDRegisterMapInfo(ByVal rowNo As Integer, ByRef regStart As Integer, ByRef regEnd As Integer, ByRef isDisplay As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group1 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group2 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group3 As String, ByRef isFloat As Integer, ByRef isDRegister As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns the start and end parameter numbers of this table through two pointers.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetLimitParaNo@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Register range for parameter pno, the inverse of GetParaNoByDRegNo.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDRegNo@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDRegNo(ByVal pno As Integer, ByRef regStart As Integer, ByRef regEnd As Integer) As Integer
    End Function
    ''' <summary>
    ''' Sign-to-number lookup. The input buffer is copied back after the call.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetParameterNoBySign@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetParameterNoBySign(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, ByRef pno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns dpType, which matches the first argument of GetDpRealWithSource.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDp@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDp(ByVal pno As Integer, ByRef dpType As Integer) As Integer
    End Function
    ''' <summary>
    ''' Outputs dpType and ten sources, which can be fed directly into
    ''' UT3_R10202_PAR_GetDpRealWithSource.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDpSourceInfo@56", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As Integer, ByRef src1 As Integer, ByRef src2 As Integer, ByRef src3 As Integer, ByRef src4 As Integer, ByRef src5 As Integer, ByRef src6 As Integer, ByRef src7 As Integer, ByRef src8 As Integer, ByRef src9 As Integer, ByRef src10 As Integer) As Integer
    End Function
    ''' <summary>
    ''' The Resorce spelling must stay as it is in EntryPoint for the export to bind.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetResorceInfo@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef ResorceValue As String) As Integer
    End Function
    ''' <summary>
    ''' Returns the relay number for pno. This is the inverse of GetParaNoByIRelayNo.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetIRelayNo@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same shape as UT3_R10202_PAR_GetSelectionName, but bound to the _NoLimit export.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetSelectionName_NoLimit@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function

    ''' <summary>
    ''' Sets the language for this DLL only. langName is marshaled as an in/out ANSI buffer.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_SetLanguageID@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_SetLanguageID(ByVal langID As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef langName As String) As Integer
    End Function
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDpRealWithSource@48", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDpRealWithSource(ByVal dpType As Integer, ByVal src1 As Integer, ByVal src2 As Integer, ByVal src3 As Integer, ByVal src4 As Integer, ByVal src5 As Integer, ByVal src6 As Integer, ByVal src7 As Integer, ByVal src8 As Integer, ByVal src9 As Integer, ByVal src10 As Integer, ByRef dp As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns the display-selection text for pno into a pre-sized buffer.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetDispSelection@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetDispSelection(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function
    ' GetSelectionFiducial
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_GetSelectionFiducial@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer) As Integer
    End Function
    ''' <summary>
    ''' No arguments. The result is only the return value from UT3_PAR10202.dll.
    ''' </summary>
    <DllImport("Table\UT3_PAR10202.dll", EntryPoint:="_PAR_CheckFileName@0", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UT3_R10202_PAR_CheckFileName() As Integer
    End Function

    ' +------------------------------------------------------------------+
    ' |
    ' |    To UP5
    ' |
    ' +------------------------------------------------------------------+
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetLoop@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetLoop(ByVal pno As Integer, ByRef loopNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' This block repeats the PAR_ set against UP5_PAR10103.dll. The PTN_ exports that follow live
    ''' in the same module.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetType@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer) As Integer
    End Function
    ''' <summary>
    ''' pno in, paraSize out through a pointer.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetSize@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer) As Integer
    End Function

    ''' <summary>
    ''' Writes dataArea for pno in the UP5 table.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetArea@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer) As Integer
    End Function

    ''' <summary>
    ''' initValue needs a pre-sized string. dataType is written through a pointer.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetInitValue@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetInitValue(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef initValue As String, ByRef dataType As Integer) As Integer
    End Function

    ''' <summary>
    ''' Plain-parameter detail lookup with 18 arguments (72 bytes). PTN_GetParameterDetails adds the
    ''' two pattern arguments to this same list.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParameterDetails@72", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParameterDetails(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pKeyName As String, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, _
                                         ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer, _
                                         ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer, _
                                         <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pAttr As String) As Integer
    End Function
    ''' <summary>
    ''' Reads a plain parameter. UP5_R10103_PTN_GetParameter reads the pattern form with a_Ptnno and
    ''' a_Segno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParameter@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function
    ''' <summary>
    ''' Writes a plain parameter. The pattern form is UP5_R10103_PTN_SetParameter, which also takes
    ''' a_inc.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_SetParameter@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_SetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function
    ''' <summary>
    ''' Three ByVal Integers, result only through the return value. No pattern variant is declared.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_IsNotSkipPara@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer) As Integer
    End Function

    ''' <summary>
    ''' Plain limit check. UP5_R10103_PTN_IsNotLimitPara adds a_ptnno and a_segno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_IsNotLimitPara@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_IsNotLimitPara(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String) As Integer
    End Function

    ''' <summary>
    ''' Plain pDP lookup. UP5_R10103_PTN_GetDPReal takes the same pno and pDP plus the two pattern
    ''' numbers.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDPReal@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer) As Integer
    End Function

    ''' <summary>
    ''' Plain unit lookup. The pattern version appends a_ptnno and a_segno after pUnit.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetUnitReal@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetUnitReal(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String) As Integer
    End Function

    ''' <summary>
    ''' Plain selection lookup (16 bytes). The pattern version grows to 24 bytes by adding two ByVal
    ''' Integers.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetSelectionName@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function

    ''' <summary>
    ''' Name-to-number lookup in the UP5 table. The input string may be rewritten on return.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParameterNoByName@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParameterNoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, ByRef pno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Plain limit lookup (12 bytes). The pattern version adds a_ptnno and a_segno, giving 20.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetLimitValue@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double) As Integer
    End Function
    ''' <summary>
    ''' Maps DRegNo to a parameter number and four flags.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParaNoByDRegNo@24", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParaNoByDRegNo(ByVal DRegNo As Integer, ByRef paramNo As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer) As Integer
    End Function
    ''' <summary>
    ''' Maps IRelayNo to a parameter number, read and write flags, and bitno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParaNoByIRelayNo@20", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef paramNo As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Plain menu lookup. A PTN_ export with the identical signature follows further down.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetMenuInfoByIndex@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function
    ''' <summary>
    ''' Reverse menu lookup by name, returning sheetNo and menuIndex.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetMenuInfoByName@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetMenuInfoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function

    ''' <summary>
    ''' Plain screen lookup. UP5_R10103_PTN_GetParaInfoByScreen has the same nine-argument layout.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParaInfoByScreen@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal displayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef paramName As String, ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
    End Function

    ''' <summary>
    ''' Reaches only UP5_PAR10103.dll, the same module that serves the PTN_ calls.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_SetInitializeDLL@0", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_SetInitializeDLL() As Integer
    End Function

    ''' <summary>
    ''' Same 84-byte layout as the other two DLLs. sys_toku must be long enough for what the native
    ''' code reads.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_IsValidityMSCode@84", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku() As Integer) As Integer

    End Function

    ''' <summary>
    ''' Returns one register-map row with three group string buffers.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDRegisterMapInfo@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDRegisterMapInfo(ByVal rowNo As Integer, ByRef regStart As Integer, ByRef regEnd As Integer, ByRef isDisplay As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group1 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group2 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef group3 As String, ByRef isFloat As Integer, ByRef isDRegister As Integer) As Integer
    End Function
    ''' <summary>
    ''' Start and end parameter numbers for the UP5 table.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetLimitParaNo@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Register range for parameter pno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDRegNo@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDRegNo(ByVal pno As Integer, ByRef regStart As Integer, ByRef regEnd As Integer) As Integer
    End Function
    ''' <summary>
    ''' Sign-to-number lookup. The input buffer is copied back after the call.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetParameterNoBySign@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetParameterNoBySign(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, ByRef pno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Returns dpType for pno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDp@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDp(ByVal pno As Integer, ByRef dpType As Integer) As Integer
    End Function
    ''' <summary>
    ''' Its dpType and src outputs feed UP5_R10103_PAR_GetDpRealWithSource.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDpSourceInfo@56", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As Integer, ByRef src1 As Integer, ByRef src2 As Integer, ByRef src3 As Integer, ByRef src4 As Integer, ByRef src5 As Integer, ByRef src6 As Integer, ByRef src7 As Integer, ByRef src8 As Integer, ByRef src9 As Integer, ByRef src10 As Integer) As Integer
    End Function
    ''' <summary>
    ''' The export name keeps the Resorce spelling.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetResorceInfo@12", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef ResorceValue As String) As Integer
    End Function
    ''' <summary>
    ''' Relay number for pno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetIRelayNo@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same shape as GetSelectionName, bound to the _NoLimit export.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetSelectionName_NoLimit@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function

    ''' <summary>
    ''' Language setting for the UP5 DLL, which serves both its PAR_ and PTN_ exports.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_SetLanguageID@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_SetLanguageID(ByVal langID As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef langName As String) As Integer
    End Function
    ''' <summary>
    ''' Twelve arguments (48 bytes). dp is written back.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDpRealWithSource@48", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDpRealWithSource(ByVal dpType As Integer, ByVal src1 As Integer, ByVal src2 As Integer, ByVal src3 As Integer, ByVal src4 As Integer, ByVal src5 As Integer, ByVal src6 As Integer, ByVal src7 As Integer, ByVal src8 As Integer, ByVal src9 As Integer, ByVal src10 As Integer, ByRef dp As Integer) As Integer
    End Function
    ''' <summary>
    ''' Display-selection text for pno.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetDispSelection@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetDispSelection(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String) As Integer
    End Function
    ' GetSelectionFiducial
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_GetSelectionFiducial@8", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer) As Integer
    End Function
    ''' <summary>
    ''' No-argument check in UP5_PAR10103.dll, result only through the return value.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PAR_CheckFileName@0", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PAR_CheckFileName() As Integer
    End Function
    '****************for Pattern UP5x
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetMenuInfoByIndex@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function
    ''' <summary>
    ''' Same signature and 28-byte size as PAR_GetMenuInfoByName, but bound to the PTN_ export.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetMenuInfoByName@28", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetMenuInfoByName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer) As Integer
    End Function
    ''' <summary>
    ''' Identical nine-argument layout to the PAR_ version. Only the export differs, so sheetNo and
    ''' menuIndex should come from the PTN_ menu lookups.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetParaInfoByScreen@36", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal MenuIndex As Integer, ByVal groupNum As Integer, ByVal DisplayLevel As Integer, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef paramName As String, ByRef attrbute As Integer, ByVal cancel_skipcheck As Integer) As Integer
    End Function
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetParameterDetails@80", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetParameterDetails(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pSign As String, _
                                        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pName As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, _
                                        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pKeyName As String, _
                                        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, _
                                        ByRef flg_UpDate As Integer, ByRef flg_Para As Integer, ByRef flg_LadLD As Integer, ByRef flg_LadST As Integer, _
                                        ByRef flg_Dbg As Integer, ByRef flg_Mnt As Integer, ByRef flg_Profile As Integer, ByRef CanWriteDreg As Integer, _
                                        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pAttr As String, _
                                        ByVal a_ptnno As Integer, ByVal byvala_segno As Integer) As Integer
    End Function
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetDPReal@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetDPReal(ByVal a_pno As Integer, ByRef pDP As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
    End Function
    ''' <summary>
    ''' pUnit is a VBByRefStr buffer placed between a_pno and the two pattern numbers. It must be
    ''' sized before the call.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetUnitReal@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetUnitReal(ByVal a_pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pUnit As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
    End Function
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_SetParameter@20", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_SetParameter(ByVal a_pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, ByVal a_inc As Integer, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Reads the pattern form of parameter pno into a pre-sized pData. a_Ptnno and a_Segno pick the
    ''' pattern and segment.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetParameter@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetParameter(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, ByVal a_Ptnno As Integer, ByVal a_Segno As Integer) As Integer
    End Function
    ''' <summary>
    ''' 24 bytes: pno and sno by value, two string pointers, then a_ptnno and a_segno. Both strings
    ''' must be pre-sized.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetSelectionName@24", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef sname As String, _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef dispselection As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
    End Function
    ''' <summary>
    ''' Limit check for a pData value in a given a_ptnno and a_segno. The buffer is copied back
    ''' after the call.
    ''' </summary>
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_IsNotLimitPara@16", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_IsNotLimitPara(ByVal pno As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pData As String, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
    End Function
    <DllImport("Table\UP5_PAR10103.dll", EntryPoint:="_PTN_GetLimitValue@20", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function UP5_R10103_PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Integer
    End Function
End Class
