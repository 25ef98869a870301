Imports System
Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' User folder and language settings, persisted as XML in the settings folder under a fixed file
''' name.
''' </summary>
Public Class UTAConvProperty

    Private _folderInfo As IL5A_Host.FolderInfo = New IL5A_Host.FolderInfo
    Private _language As Integer
    Private Const FILENAME As String = "GREEN to UTAdvanced Conversion Tool Settings.xml"
    Private _xmlFilePath As String

    ''' <summary>
    ''' フォルダー情報
    ''' </summary>
    <XmlElement(Order:=1)> _
    Public Property FolderInfo() As IL5A_Host.FolderInfo
        Get
            Return _folderInfo
        End Get
        Set(ByVal Value As IL5A_Host.FolderInfo)
            _folderInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer requires Order on every serialized element once any element has it, so a new
    ''' property needs its own Order too.
    ''' </summary>
    <XmlElement(Order:=4)> _
    Public Property Language() As Integer
        Get
            Return _language
        End Get
        Set(ByVal Value As Integer)
            _language = Value
        End Set
    End Property

    Public Sub New()
        Initialize()
        ' Runs after Initialize so SettingsFolder is set. The path is fixed here and never read
        ' from the file.
        _xmlFilePath = Path.Combine(_folderInfo.SettingsFolder, FILENAME)
    End Sub

    Public Sub Initialize()
        _folderInfo.Initialize()
        ' The default language is the LCID of the current UI culture.
        _language = My.Application.UICulture.LCID
    End Sub

    ''' <summary>
    ''' プロパティをXMLファイルに保存します
    ''' </summary>
    Public Sub Save()
        Dim writer As StreamWriter = Nothing
        ' Any error while writing is swallowed, so a failed save leaves the previous file or no
        ' file at all.
        Try
            Dim serializer As New XmlSerializer(GetType(UTAConvProperty))
            writer = New StreamWriter(_xmlFilePath)
            serializer.Serialize(writer, Me)
            writer.Close()
        Catch ex As Exception
        Finally
            If Not IsNothing(writer) Then writer.Close()
        End Try
    End Sub

    ''' <summary>
    ''' XMLファイルからプロパティを読み込みます
    ''' </summary>
    Public Sub Load()
        If File.Exists(_xmlFilePath) = False Then     'ファイルが存在しない場合
            ' Resets the in-memory values and writes the defaults, so the read below normally
            ' finds a file.
            Initialize() '要素の初期化
            Save() '要素の保存
        End If


        Dim result As New UTAConvProperty
        Dim reader As StreamReader = Nothing
        Dim serializer As XmlSerializer

        Try
            'シリアル化
            serializer = New XmlSerializer(GetType(UTAConvProperty))
            'テキストファイルから読み込む
            reader = New StreamReader(_xmlFilePath)
            ' Deserializing creates a new instance, whose constructor runs Initialize again; only
            ' FolderInfo and Language are copied back.
            result = CType(serializer.Deserialize(reader), UTAConvProperty)

            FolderInfo = result.FolderInfo
            Language = result.Language

            reader.Close()
        Catch ex As Exception
        Finally
            If Not IsNothing(reader) Then reader.Close()
            serializer = Nothing
            result = Nothing
        End Try
    End Sub

End Class
