' Declares the normal-format pattern structures that are filled one segment at a time by FileGet,
' plus widening conversions that turn this class's events and segments into the GreenPattern
' equivalents so the results of both readers can be handled as one type.
Partial Class GreenPatternNormal

    Structure typeNormalPatternFile
        Dim MAX_SEG As Integer
        Dim UTMD_DB As Integer
        <VBFixedArray(40)> Dim lINFO() As Integer
    End Structure

    Structure typeFileInformation
        <VBFixedString(20), VBFixedArray(2)> Dim sTitleName() As String
        <VBFixedString(40), VBFixedArray(1)> Dim sTitle() As String
        <VBFixedString(40)> Dim sName As String
        Dim dDate As Date
        <VBFixedString(40)> Dim sFileName As String
        <VBFixedString(20)> Dim sParameter As String
        <VBFixedString(400)> Dim sComment As String
    End Structure

    Structure typePatternEvent
        Dim lNo As Integer
        Dim lA As Integer
        Dim lB As Integer

        Public Shared Widening Operator CType(ByVal oldEvt As GreenPatternNormal.typePatternEvent) As GreenPattern.typePatternEvent
            Dim ret As New GreenPattern.typePatternEvent
            ret.lNo = oldEvt.lNo
            ret.lA = oldEvt.lA
            ret.lB = oldEvt.lB
            Return ret
        End Operator

    End Structure

    Structure typeSegment
        <VBFixedArray(1)> Dim lTSP() As Integer
        Dim lTime As Integer
        Dim lTMRT As Integer
        Dim lPIDno As Integer
        Dim lJC As Integer
        <VBFixedArray(7)> Dim uEvent() As typePatternEvent

        Public Shared Widening Operator CType(ByVal oldSeg As GreenPatternNormal.typeSegment) As GreenPattern.typeSegment
            Dim ret As New GreenPattern.typeSegment
            ' The array is assigned, not copied, so the converted segment shares its lTSP array
            ' with the source.
            ret.lTSP = oldSeg.lTSP
            ret.lTime = oldSeg.lTime
            ret.lTMRT = oldSeg.lTMRT
            ret.lPIDno = oldSeg.lPIDno
            ret.lJC = oldSeg.lJC
            ' Sized from the source rather than fixed at eight; each element is converted through
            ' the event widening operator above.
            ReDim ret.uEvent(oldSeg.uEvent.Length - 1)
            Dim i As Integer
            For i = 0 To ret.uEvent.Length - 1
                ret.uEvent(i) = oldSeg.uEvent(i)
            Next
            Return ret
        End Operator
    End Structure

End Class
