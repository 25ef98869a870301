''' <summary>
''' Holds one converted parameter until it is written. Until set, ParamNo is -1, Para_Type is
''' type_SELECT, DP is 0 and IsSkip is True.
''' </summary>
Public Class CheckParameter
    ''' <summary>
    ''' The constructor is empty, so every default comes from the field initializers, which run
    ''' before its body.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so it can be read before it is set without a
    ''' null check.
    ''' </summary>
    Private _keyname As String = String.Empty
    Public Property KeyName() As String
        Get
            Return _keyname
        End Get
        Set(ByVal value As String)
            _keyname = value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty like KeyName; the setter stores whatever string it is given.
    ''' </summary>
    Private _value As String = String.Empty
    Public Property Value() As String
        Get
            Return _value
        End Get
        Set(ByVal value As String)
            _value = value
        End Set
    End Property

    Private _parano As Integer = -1
    Public Property ParamNo() As Integer
        Get
            Return _parano
        End Get
        Set(ByVal value As Integer)
            ' Each setter stores its value as given with no range check, so ParamNo can hold -1 or
            ' any other integer.
            _parano = value
        End Set
    End Property

    Private _te_para_type As IL5A_Host.TE_PARA_TYPE = IL5A_Host.TE_PARA_TYPE.type_SELECT
    Public Property Para_Type() As IL5A_Host.TE_PARA_TYPE
        Get
            Return _te_para_type
        End Get
        Set(ByVal value As IL5A_Host.TE_PARA_TYPE)
            _te_para_type = value
        End Set
    End Property

    Private _dp As Integer = 0
    Public Property DP() As Integer
        Get
            Return _dp
        End Get
        Set(ByVal value As Integer)
            _dp = value
        End Set
    End Property

    ''' <summary>
    ''' Because this starts True, a new instance reports skip until a caller sets it False.
    ''' </summary>
    Private _IsSkip As Boolean = True
    Public Property IsSkip() As Boolean
        Get
            Return _IsSkip
        End Get
        Set(ByVal value As Boolean)
            _IsSkip = value
        End Set
    End Property
End Class
