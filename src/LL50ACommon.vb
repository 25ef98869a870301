''' <summary>
''' Shared constants for register bits, a log file name pattern, hex and separator strings and
''' language codes, plus two string helpers. ConvertCSV turns one value into a CSV field, and
''' ResizeStringdata pads or cuts a string to a set width.
''' </summary>
Public Module LL50ACommon
    Public Const REGISTER_BIT_ON_VALUE As Integer = 1
    Public Const REGISTER_BIT_OFF_VALUE As Integer = 0

    Public Const COMM_LOGFILENAME As String = "LLCom_@DATETIME@.Log"

    Public Const HexStr As String = "0x"
    Public Const Bar As String = "-"

#Region "Language definition"
    Public Const LANG_NEUTRAL As Integer = &H0
    Public Const LANG_ENGLISH As Integer = &H9
    Public Const LANG_JAPANESE As Integer = &H11
    Public Const SHIFT_JIS As Integer = 932
#End Region

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Performs conversion when surrounding data in the function with an escape.
    ''' </summary>
    ''' <param name="StringData">Character string data</param>
    ''' <returns>Converted character string data</returns>
    ''' -----------------------------------------------------------------------------
    Public Function ConvertCSV(ByVal StringData As String) As String
        ' The value is quoted if it holds a double quote, CR, LF, comma, space or full-width
        ' space, or if it starts or ends with a tab. A Nothing argument fails at IndexOfAny.
        Dim charsToEscape() As Char = New Char() {""""c, ControlChars.Cr, ControlChars.Lf, ","c, " "c, "　"c}
        If StringData.IndexOfAny(charsToEscape) > -1 OrElse _
            StringData.StartsWith(" ") OrElse _
            StringData.StartsWith(ControlChars.Tab) OrElse _
            StringData.EndsWith(" ") OrElse _
            StringData.EndsWith(ControlChars.Tab) Then
            If (InStr(StringData, Chr(34)) <> 0) Then 'Chr(34) = '"'
                ' Inner quotes are doubled before wrapping, so a"b becomes "a""b".
                StringData = Replace(StringData, CStr(Chr(34)), CStr(Chr(34) & Chr(34)))
            End If
            Return ControlChars.Quote & StringData & ControlChars.Quote
        End If

        Return StringData

    End Function

    Public Function ResizeStringdata(ByVal Value As String, ByVal DataSize As Integer) As String
        Dim Tempdata As String = Value + Space(DataSize)
        ' The result always has DataSize - 1 characters: "AB" with 4 gives "AB " and "ABCDE" with
        ' 3 gives "AB".
        ResizeStringdata = Tempdata.Substring(0, DataSize - 1)
    End Function

End Module
