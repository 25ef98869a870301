''' <summary>
''' Holds three fixed GUID strings and the nested ParameterInfomation record for one device
''' parameter. The record is a set of public fields with no checks, so a new instance has ParaType 0
''' (numeric), ParaAttr 0 (not changeable) and every flag False. ParaSelectItems stays Nothing until
''' assigned, and nothing here keeps ParaSelectNum equal to its length. ParaUpper and ParaLower are
''' strings, so any comparison needs its own conversion.
''' </summary>
Public Class Parameter

    '     // Implementation ID of this object.
    Public Const ClassId As String = "8521956d-b2b2-410a-853a-beb45519f323"

    '     // ID of Automation interface.
    Public Const InterfaceId As String = "3adaad72-d12d-4690-8fdc-9b8c455b10d8"

    '     // ID of Events dispatch interface.
    Public Const EventsId As String = "396e08cc-f136-4d20-97e9-1fc4d443caf6"

    ''' <summary>
    ''' Vnetパラメータ用
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ParameterInfomation

#Region "メンバ変数"
        ''' <summary>
        ''' パラメータキー（Vnetのパラメータのキー）
        ''' </summary>
        ''' <remarks></remarks>
        Public paraKeyName As String

        ''' <summary>
        ''' パラメータデータ（Vnetのパラメータの値）
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaData As String

        ''' <summary>
        ''' パラメータ番号
        ''' </summary>
        ''' <remarks></remarks>
        Public paramNo As Integer

        ''' <summary>
        ''' パラメータ略号
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaMark As String

        ''' <summary>
        ''' パラメータ名称
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaDispName As String

        ''' <summary>
        ''' 単位
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaUnit As String

        ''' <summary>
        ''' DCU操作との関連 (0:変更不可、1:変更可)
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaAttr As Integer

        ''' <summary>
        ''' DCU名称
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaDCUName As String

        ''' <summary>
        ''' 上限
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaUpper As String

        ''' <summary>
        ''' 下限
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaLower As String

        ''' <summary>
        ''' 設定値形式
        ''' 0：数値 1：文字 3：選択 4：機種依存
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaType As Integer

        ''' <summary>
        ''' 最大バイト数
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaMaxByteLength As Integer

        ''' <summary>
        ''' 小数点位置
        ''' (読み込みGREEN時点では、取得される値は設定されていない）
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaDecimalPoint As Integer

        ''' <summary>
        ''' パラメータ設定値数
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaSelectNum As Integer

        ''' <summary>
        ''' 選択パラメータの、選択可能な領域を格納する
        ''' </summary>
        ''' <remarks></remarks>
        Public ParaSelectItems() As IL5A_Host.SelectionItem

        ''' <summary>
        ''' パラメータ更新フラグ
        ''' </summary>
        ''' <remarks></remarks>
        Public Flg_UpDate As Boolean

        ''' <summary>
        ''' Vnet通信設定パラメータであるか（ノード設定、リボン設定、上位機器設定)
        ''' </summary>
        ''' <remarks></remarks>
        Public IsCommunicationSettingParameter As Boolean

        ''' <summary>
        ''' 設定しないパラメータであるか(デジタル入力)
        ''' </summary>
        ''' <remarks></remarks>
        Public IsSkip As Boolean

#End Region


    End Class

End Class
