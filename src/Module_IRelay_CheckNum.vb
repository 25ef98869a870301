''' <summary>
''' Builds a fixed table of check entries, each pairing a check number, a register number and a
''' parameter name. Every read of IRelay_List clears the shared public IRelayCheckNum list and
''' refills it with the same 23 entries, then returns that same list instance. Callers holding an
''' earlier reference therefore see it rebuilt, and any entries they added are dropped on the next
''' read.
''' </summary>
Module Module_IRelay_CheckNum
    Public IRelayCheckNum As New List(Of IRelay_CheckNum)
    Public ReadOnly Property IRelay_List As List(Of IRelay_CheckNum)
        Get
            ' Clearing first keeps repeated reads from piling up duplicate entries in the shared
            ' list.
            IRelayCheckNum.Clear()
            IRelayCheckNum.Add(New IRelay_CheckNum(701, 1106, "PNO_DO1S_E0"))
            IRelayCheckNum.Add(New IRelay_CheckNum(702, 1107, "PNO_DO2S_E0"))
            IRelayCheckNum.Add(New IRelay_CheckNum(703, 1108, "PNO_DO3S_E0"))
            IRelayCheckNum.Add(New IRelay_CheckNum(704, 1109, "PNO_DO1S_E2"))
            IRelayCheckNum.Add(New IRelay_CheckNum(705, 1110, "PNO_DO2S_E2"))
            IRelayCheckNum.Add(New IRelay_CheckNum(706, 1111, "PNO_DO3S_E2"))
            IRelayCheckNum.Add(New IRelay_CheckNum(707, 1112, "PNO_DO4S_E2"))
            IRelayCheckNum.Add(New IRelay_CheckNum(708, 1129, "PNO_DI_SEL_A_M"))
            IRelayCheckNum.Add(New IRelay_CheckNum(709, 1131, "PNO_DI_SEL_R_L_L1"))
            IRelayCheckNum.Add(New IRelay_CheckNum(710, 1133, "PNO_DI_SEL_S_R"))
            IRelayCheckNum.Add(New IRelay_CheckNum(711, 1134, "PNO_DI_SEL_CAS"))
            IRelayCheckNum.Add(New IRelay_CheckNum(713, 1136, "PNO_DI_SEL_MAN"))
            IRelayCheckNum.Add(New IRelay_CheckNum(714, 1137, "PNO_DI_SEL_SPNO_BIT0"))
            IRelayCheckNum.Add(New IRelay_CheckNum(715, 1138, "PNO_DI_SEL_SPNO_BIT1"))
            IRelayCheckNum.Add(New IRelay_CheckNum(716, 1139, "PNO_DI_SEL_SPNO_BIT2"))
            IRelayCheckNum.Add(New IRelay_CheckNum(717, 1140, "PNO_DI_SEL_SPNO_BIT3"))
            IRelayCheckNum.Add(New IRelay_CheckNum(718, 1174, "PNO_DI_SEL_PIDNO_BIT0"))
            IRelayCheckNum.Add(New IRelay_CheckNum(719, 1175, "PNO_DI_SEL_PIDNO_BIT1"))
            IRelayCheckNum.Add(New IRelay_CheckNum(720, 1176, "PNO_DI_SEL_PIDNO_BIT2"))
            IRelayCheckNum.Add(New IRelay_CheckNum(721, 1177, "PNO_DI_SEL_PIDNO_BIT3"))
            IRelayCheckNum.Add(New IRelay_CheckNum(722, 1178, "PNO_DI_SEL_REM_L1"))
            IRelayCheckNum.Add(New IRelay_CheckNum(723, 1180, "PNO_DI_SEL_LCL_L1"))
            ' Check number 712 is added last, so list positions do not follow check-number order
            ' and lookups by position will not match it.
            IRelayCheckNum.Add(New IRelay_CheckNum(712, 1135, "PNO_DI_SEL_AUTO"))

            Return IRelayCheckNum
        End Get
    End Property
End Module

''' <summary>
''' Holds one table entry; the constructor copies its three arguments into the public fields in
''' order: check number, register number, parameter name.
''' </summary>
Public Class IRelay_CheckNum
    Public _CheckNum As Integer
    Public _GreenRegister As Integer
    Public _UTAPara As String
    Public Sub New(ByVal ChangeValue As Integer, ByVal DregNo As Integer, ByVal ChangeType As String)
        _CheckNum = ChangeValue
        _GreenRegister = DregNo
        _UTAPara = ChangeType
    End Sub
End Class
