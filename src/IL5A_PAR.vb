' Declares the plugin contract: an XML-serializable interface exposing plugin information, plus
' nested types for parameters. ParameterInfomation carries one parameter's key, value and display
' metadata, and maps selection-list text to numbers. MenuParameter groups such entries for a menu
' item. L5A_DataParameter holds a whole parameter array and writes it to an XML file named after
' its type. Only the key and the value of each entry reach the XML, so the metadata has to be
' filled in again after a file is read back.
Imports System.Xml.Serialization

Public Interface IL5A_PAR
    Inherits Xml.Serialization.IXmlSerializable

    ReadOnly Property PluginInfo() As PluginInformation

#Region "ENUM"

#End Region

#Region "STRUCTURE"
    Structure PluginInformation
        Public Name As String
        Public Version As Version
        Public Description As String
    End Structure
#End Region

#Region "CLASS"
    ''' <summary>
    ''' GroupNum, ParaNum and the length of paraInfo sit side by side with nothing here tying them
    ''' together, so whoever fills this object keeps them consistent.
    ''' </summary>
    Class MenuParameter
        Public MenuIndex As Integer '// メニュー選択項目
        Public MenuName As String   '// メニュー表示文字リソースKEY
        Public MenuAttrib As Integer     '// メニュー属性（パラメータへの参照有り／参照なし（グラフは除く））

        'グループ数
        Public GroupNum As Integer
        'パラメータID
        Public paramNo As Integer
        'パラメータ数
        Public ParaNum As Integer
        '設定パラメータIDと因果関係の有るパラメータ
        Public paraInfo() As ParameterInfomation
    End Class

    'パラメータクラス
    Class ParameterInfomation
        Implements ICloneable

        'パラメータ
        Public paraKeyName As String    ' プログラムで指定するパラメータの名前（変更不可）
        ''' <summary>
        ''' With paraKeyName, this is one of the two fields XmlSerializer writes. Every field below
        ''' is XmlIgnore, so after deserialization those fields hold their defaults (0, False or
        ''' Nothing).
        ''' </summary>
        Public ParaData As String       '// パラメータ値

        <Xml.Serialization.XmlIgnore()> _
        Public paramNo As Integer       ' パラメータＮｏ（デフォルトローダファイル生成用）

        <Xml.Serialization.XmlIgnore()> _
        Public ParaMark As String       '// パラメータマーク
        <Xml.Serialization.XmlIgnore()> _
        Public ParaDispName As String   '// パラメータタイトル名文字リソースKEY

        <Xml.Serialization.XmlIgnore()> _
        Public ParaUnit As String       '// パラメータ単位名文字リソースKEY
        <Xml.Serialization.XmlIgnore()> _
        Public ParaAttr As Integer      '// パラメータアトリビュート（READ-ONLYビットによる制御）
        <Xml.Serialization.XmlIgnore()> _
        Public ParaDCUName As String    '// パラメータDCU名（変更不可）
        <Xml.Serialization.XmlIgnore()> _
        Public ParaUpper As String      '// パラメータ上限値
        <Xml.Serialization.XmlIgnore()> _
        Public ParaLower As String      '// パラメータ下限値

        <Xml.Serialization.XmlIgnore()> _
        Public ParaType As Integer      '// パラメータデータタイプ
        <Xml.Serialization.XmlIgnore()> _
        Public ParaMaxByteLength As Integer '// 最大バイト長
        <Xml.Serialization.XmlIgnore()> _
        Public ParaDecimalPoint As Integer  '// パラメータ少数点位置
        <Xml.Serialization.XmlIgnore()> _
        Public ParaSelectNum As Integer     '// パラメータ選択項目数
        <Xml.Serialization.XmlIgnore()> _
        Public ParaSelectItems() As IL5A_Host.SelectionItem    '// パラメータ選択項目

        <Xml.Serialization.XmlIgnore()> _
        Public Flg_UpDate As Boolean    ' パラメータ更新要求フラグ（内部処理用）
        <Xml.Serialization.XmlIgnore()> _
        Public IsCommunicationSettingParameter As Boolean '通信設定パラメータ
        <Xml.Serialization.XmlIgnore()> _
        Public IsSkip As Boolean '点数算出時に無視するかどうか

        ''' <summary>
        ''' Finds the first item whose Item text equals the argument exactly, case-sensitively. It
        ''' returns 0 both when no list is set and when nothing matches, so 0 cannot tell a real
        ''' value from a miss. Example: with items {("OFF",0),("ON",1)}, "ON" gives 1 and "on" gives
        ''' 0.
        ''' </summary>
        Public Function GetSelectionValue(ByVal Item As String) As Integer
            Dim retval As Integer = 0

            If IsNothing(ParaSelectItems) Then
                Return retval
            End If

            For loopcounter As Integer = 0 To ParaSelectItems.Length - 1 Step 1
                If ParaSelectItems(loopcounter).Item.Equals(Item) Then
                    retval = ParaSelectItems(loopcounter).Value
                    Exit For
                End If
            Next

            Return retval
        End Function

        ''' <summary>
        ''' Returns the zero-based position of the first item with that Value, or -1 when the list
        ''' is unset or has no such value. With the items above, 1 gives 1 and 5 gives -1.
        ''' </summary>
        Public Function GetSelectionIndex(ByVal Value As Integer) As Integer
            Dim retval As Integer = -1

            If IsNothing(ParaSelectItems) Then
                Return retval
            End If

            For loopcounter As Integer = 0 To ParaSelectItems.Length - 1 Step 1
                If ParaSelectItems(loopcounter).Value.Equals(Value) Then
                    retval = loopcounter
                    Exit For
                End If
            Next

            Return retval
        End Function

        ''' <summary>
        ''' Only the argument is trimmed, not the stored text, so " ON " finds "ON" but never an
        ''' item stored as "ON ". A Nothing ItemText throws on Trim unless the list is unset or
        ''' empty.
        ''' </summary>
        Public Function GetSelectionIndex(ByVal ItemText As String) As Integer
            Dim retval As Integer = -1

            If IsNothing(ParaSelectItems) Then
                Return retval
            End If

            For loopcounter As Integer = 0 To ParaSelectItems.Length - 1 Step 1
                If ParaSelectItems(loopcounter).Item.Equals(ItemText.Trim()) Then
                    retval = loopcounter
                    Exit For
                End If
            Next

            Return retval
        End Function

        ''' <summary>
        ''' Copies every field, including the XmlIgnore metadata. ParaSelectItems is an array, so
        ''' the copy and the source share one array object, and an element replaced through one
        ''' shows through the other.
        ''' </summary>
        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone

            Dim paraDeta As New ParameterInfomation
            With paraDeta
                .Flg_UpDate = Me.Flg_UpDate
                .paraKeyName = Me.paraKeyName
                .ParaData = Me.ParaData
                ' パラメータＮｏ（デフォルトローダファイル生成用）
                .paramNo = Me.paramNo

                '// パラメータマーク
                .ParaMark = Me.ParaMark
                '// パラメータタイトル名文字リソースKEY
                .ParaDispName = Me.ParaDispName

                '// パラメータ単位名文字リソースKEY
                .ParaUnit = Me.ParaUnit
                '// パラメータアトリビュート（READ-ONLYビットによる制御）
                .ParaAttr = Me.ParaAttr
                '// パラメータDCU名（変更不可）
                .ParaDCUName = Me.ParaDCUName
                '// パラメータ上限値
                .ParaUpper = Me.ParaUpper
                '// パラメータ下限値
                .ParaLower = Me.ParaLower

                '// パラメータデータタイプ
                .ParaType = Me.ParaType
                '// 最大バイト長
                .ParaMaxByteLength = Me.ParaMaxByteLength
                '// パラメータ少数点位置
                .ParaDecimalPoint = Me.ParaDecimalPoint
                '// パラメータ選択項目数
                .ParaSelectNum = Me.ParaSelectNum
                '// パラメータ選択項目
                .ParaSelectItems = Me.ParaSelectItems

                .IsCommunicationSettingParameter = Me.IsCommunicationSettingParameter

                .IsSkip = Me.IsSkip
            End With


            Return paraDeta
        End Function

    End Class

    ''' <summary>
    ''' Modified is XmlIgnore, so the dirty flag never reaches the file and reads back as False.
    ''' </summary>
    Class L5A_DataParameter
        Implements ICloneable

        Private _modified As Boolean
        <Xml.Serialization.XmlIgnore()> _
        Public Property Modified() As Boolean
            Get
                Return Me._modified
            End Get
            Set(ByVal value As Boolean)
                Me._modified = value
            End Set
        End Property

        Public paramInfo() As ParameterInfomation

        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone

            Dim pmData As New L5A_DataParameter

            ' UBound needs paramInfo to be set and throws on Nothing. A source of n entries gives
            ' a copy indexed 0 to n-1.
            ReDim pmData.paramInfo(UBound(paramInfo))
            For loop1 As Integer = 0 To UBound(paramInfo) Step 1
                pmData.paramInfo(loop1) = New ParameterInfomation
                pmData.paramInfo(loop1) = paramInfo(loop1)
            Next
            Return pmData
        End Function

        ''' <summary>
        ''' Any existing file is deleted first, so a failed write leaves no file at all. A
        ''' DeleteFile failure is outside Try and reaches the caller. Closing the writer in Finally
        ''' flushes the XML to disk.
        ''' </summary>
        Public Function Save(ByVal Path As String) As Boolean
            If IO.File.Exists(Path) Then
                My.Computer.FileSystem.DeleteFile(Path)
            End If

            Dim objWriter As IO.StreamWriter = Nothing
            Try
                Dim xserializer As New Xml.Serialization.XmlSerializer(GetType(L5A_DataParameter))
                objWriter = New IO.StreamWriter(Path)
                xserializer.Serialize(objWriter, Me)

                Return True
            Catch ex As Exception
                Return False
            Finally
                If Not (IsNothing(objWriter)) Then
                    objWriter.Close()
                End If
            End Try
        End Function

        ''' <summary>
        ''' Clears only the dirty flag and leaves paramInfo as it is.
        ''' </summary>
        Public Sub Initialize()
            _modified = False
        End Sub

        ''' <summary>
        ''' Uses the runtime type name, so this class yields "L5A_DataParameter.xml" and a derived
        ''' class gets its own name.
        ''' </summary>
        Public Function GetFileName() As String
            Return Me.GetType.Name() & ".xml"
        End Function

    End Class
#End Region

End Interface
