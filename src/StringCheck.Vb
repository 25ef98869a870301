Public Module StringCheck
    Public Function GetByteCount(ByVal CheckString As String) As Integer
        Dim Encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Return Encoding.GetByteCount(CheckString)
    End Function

    Public Function IsZenkaku(ByVal CheckString As String) As Boolean
        If String.IsNullOrEmpty(CheckString) = True Then
            Return False
        Else
            Dim bResult As Integer
            Dim Encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
            bResult = Encoding.GetByteCount(CheckString)
            If bResult = CheckString.Length * 2 Then
                Return True
            End If
        End If
        Return False
    End Function
End Module
