''' <summary>
''' Holds one row of the alarm tables in public fields set once by the constructor: a change value,
''' _DregNo, a HANTEITYPE and _Non_Hantei.
''' </summary>
Public Class Alarm_Type

    Public _ChangeValue As Integer
    Public _DregNo As Integer
    Public _ChangeType As HANTEITYPE
    Public _Non_Hantei As Integer

    Enum HANTEITYPE
        non = -1
        Type_KEIHOU = 0
        Type_TAIKI = 1
        Type_REIJI = 2
    End Enum

    Public Sub New(ByVal ChangeValue As Integer, ByVal DregNo As Integer, ByVal ChangeType As HANTEITYPE, ByVal Non_Hantei As Integer)

        _ChangeValue = ChangeValue
        _DregNo = DregNo
        _ChangeType = ChangeType
        _Non_Hantei = Non_Hantei

    End Sub

End Class

''' <summary>
''' Finds the Alarm_Type row of ChangeValue in the alarm tables.
''' </summary>
Public Class AlarmTypeMatch
    Public ChangeValue As Integer

    ''' <summary>
    ''' Both methods compare only _ChangeValue with ChangeValue and give the same result for any
    ''' row, so ChangeValue must be set before either is used as a predicate.
    ''' </summary>
    Public Function MatchesType1(ByVal a As Alarm_Type) As Boolean
        Return a._ChangeValue = ChangeValue
    End Function

    Public Function MatchesType2(ByVal a As Alarm_Type) As Boolean
        Return a._ChangeValue = ChangeValue
    End Function
End Class
