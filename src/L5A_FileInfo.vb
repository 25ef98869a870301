''' <summary>
'''L5A ファイル情報外部ファイルクラス
''' </summary>
''' <remarks></remarks>
Public Class L5A_FileInfo
    Implements ICloneable

    ''' <summary>データ更新フラグ</summary>
    Private _modified As Boolean
    ''' <summary>ファイル情報識別子</summary>
    Private _fileInfo As String
    ''' <summary>ユーザ名 タイトル</summary>
    Private _userNameTitle As String
    ''' <summary>ユーザ名</summary>
    Private _userName As String
    ''' <summary>Delivery(プロジェクト名) タイトル</summary>
    Private _deliveryTitle As String
    ''' <summary>Delivery(プロジェクト名)</summary>
    Private _delivery As String
    ''' <summary>機器名 タイトル</summary>
    Private _deviceTitle As String
    ''' <summary>機器名</summary>
    Private _device As String
    ''' <summary>機種名 タイトル</summary>
    Private _modelTitle As String
    ''' <summary>機種名</summary>
    Private _model As String
    ''' <summary>型式名 タイトル</summary>
    Private _orderNumberTitle As String
    ''' <summary>型式名</summary>
    Private _orderNumber As String
    ''' <summary>シリアル No.(パーツナンバー) タイトル</summary>
    Private _serialNumberTitle As String
    ''' <summary>シリアル No.(パーツナンバー)</summary>
    Private _serialNumber As String
    ''' <summary>著者名 タイトル</summary>
    Private _authorTitle As String
    ''' <summary>著者名</summary>
    Private _author As String
    ''' <summary>作成日付 タイトル</summary>
    Private _creationDateTitle As String
    ''' <summary>作成日付</summary>
    Private _creationDate As String
    ''' <summary>マニュアル No. タイトル</summary>
    Private _manualNumberTitle As String
    ''' <summary>マニュアル No.</summary>
    Private _manualNumber As String
    ''' <summary>リビジョンリンバー タイトル</summary>
    Private _revNumberTitle As String
    ''' <summary>リビジョンリンバー</summary>
    Private _revNumber As String
    ''' <summary>概要</summary>
    Private _overView As String
    ''' <summary>編集ノート</summary>
    Private _memo As String

    ''' <summary>データ更新フラグ</summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Modified() As Boolean
        Get
            ' Marked XmlIgnore, so it is not written by Save. Clone does not copy it either, and
            ' Initialize sets it only to False. No property setter in this class changes it, so it
            ' holds whatever callers assign.
            Return _modified
        End Get
        Set(ByVal value As Boolean)
            _modified = value
        End Set
    End Property

    ''' <summary>著者名</summary>
    <System.Xml.Serialization.XmlElement(Order:=15)> _
    Public Property Author() As String
        Get
            ' Properties are declared alphabetically, but the Order values set the XML layout.
            ' Author is element 15, right after AuthorTitle at 14, following the title-then-value
            ' pairing used by every pair.
            Return _author
        End Get
        Set(ByVal value As String)
            _author = value
        End Set
    End Property
    ''' <summary>著者名 タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=14)> _
    Public Property AuthorTitle() As String
        Get
            Return _authorTitle
        End Get
        Set(ByVal value As String)
            _authorTitle = value
        End Set
    End Property
    ''' <summary>作成日付 タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=16)> _
    Public Property CreationDateTitle() As String
        Get
            Return _creationDateTitle
        End Get
        Set(ByVal value As String)
            _creationDateTitle = value
        End Set
    End Property
    ''' <summary>作成日付</summary>
    <System.Xml.Serialization.XmlElement(Order:=17)> _
    Public Property CreationDate() As String
        Get
            ' Held as a plain string, so Save writes the text as stored, with no date parsing or
            ' validation.
            Return _creationDate
        End Get
        Set(ByVal value As String)
            _creationDate = value
        End Set
    End Property
    ''' <summary>Delivery(プロジェクト名)</summary>
    <System.Xml.Serialization.XmlElement(Order:=5)> _
    Public Property Delivery() As String
        Get
            ' The Delivery pair takes elements 4 and 5, after the UserName pair at 2 and 3. The
            ' XML therefore begins FileInfo, UserNameTitle, UserName, DeliveryTitle, Delivery.
            Return _delivery
        End Get
        Set(ByVal value As String)
            _delivery = value
        End Set
    End Property
    ''' <summary>Delivery(プロジェクト名) タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=4)> _
    Public Property DeliveryTitle() As String
        Get
            Return _deliveryTitle
        End Get
        Set(ByVal value As String)
            _deliveryTitle = value
        End Set
    End Property
    ''' <summary>機器名</summary>
    <System.Xml.Serialization.XmlElement(Order:=7)> _
    Public Property Device() As String
        Get
            ' Device sits at element 7, directly after DeviceTitle at 6.
            Return _device
        End Get
        Set(ByVal value As String)
            _device = value
        End Set
    End Property
    ''' <summary>機器名 タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=6)> _
    Public Property DeviceTitle() As String
        Get
            Return _deviceTitle
        End Get
        Set(ByVal value As String)
            _deviceTitle = value
        End Set
    End Property
    ''' <summary>機種名</summary>
    <System.Xml.Serialization.XmlElement(Order:=9)> _
    Public Property Model() As String
        Get
            Return _model
        End Get
        Set(ByVal value As String)
            _model = value
        End Set
    End Property
    ''' <summary>機種名 タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=8)> _
    Public Property ModelTitle() As String
        Get
            Return _modelTitle
        End Get
        Set(ByVal value As String)
            _modelTitle = value
        End Set
    End Property
    ''' <summary>ファイル情報識別子</summary>
    <System.Xml.Serialization.XmlElement(Order:=1)> _
    Public Property FileInfo() As String
        Get
            ' FileInfo is element 1, the first child of the root. The 23 serialized properties use
            ' each Order from 1 to 23 exactly once, which XmlSerializer requires once any element
            ' member sets Order.
            Return _fileInfo
        End Get
        Set(ByVal value As String)
            _fileInfo = value
        End Set
    End Property
    ''' <summary>マニュアル No.</summary>
    <System.Xml.Serialization.XmlElement(Order:=19)> _
    Public Property ManualNumber() As String
        Get
            Return _manualNumber
        End Get
        Set(ByVal value As String)
            _manualNumber = value
        End Set
    End Property
    ''' <summary>マニュアル No. タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=18)> _
    Public Property ManualNumberTitle() As String
        Get
            Return _manualNumberTitle
        End Get
        Set(ByVal value As String)
            _manualNumberTitle = value
        End Set
    End Property
    ''' <summary>編集ノート</summary>
    <System.Xml.Serialization.XmlElement(Order:=23)> _
    Public Property Memo() As String
        Get
            Return _memo
        End Get
        Set(ByVal value As String)
            _memo = value
        End Set
    End Property
    ''' <summary>型式名</summary>
    <System.Xml.Serialization.XmlElement(Order:=11)> _
    Public Property OrderNumber() As String
        Get
            Return _orderNumber
        End Get
        Set(ByVal value As String)
            _orderNumber = value
        End Set
    End Property
    ''' <summary>型式名 タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=10)> _
    Public Property OrderNumberTitle() As String
        Get
            Return _orderNumberTitle
        End Get
        Set(ByVal value As String)
            _orderNumberTitle = value
        End Set
    End Property
    ''' <summary>リビジョンリンバー</summary>
    <System.Xml.Serialization.XmlElement(Order:=21)> _
    Public Property RevNumber() As String
        Get
            ' RevNumber (21) follows RevNumberTitle (20). Changing any Order value changes the
            ' element sequence in every file Save writes afterward.
            Return _revNumber
        End Get
        Set(ByVal value As String)
            _revNumber = value
        End Set
    End Property
    ''' <summary>リビジョンリンバー タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=20)> _
    Public Property RevNumberTitle() As String
        Get
            Return _revNumberTitle
        End Get
        Set(ByVal value As String)
            _revNumberTitle = value
        End Set
    End Property
    ''' <summary>概要</summary>
    <System.Xml.Serialization.XmlElement(Order:=22)> _
    Public Property OverView() As String
        Get
            ' OverView (22) and Memo (23) are the only serialized values without a title partner.
            ' Memo is the last element written.
            Return _overView
        End Get
        Set(ByVal value As String)
            _overView = value
        End Set
    End Property
    ''' <summary>シリアル No.(パーツナンバー)</summary>
    <System.Xml.Serialization.XmlElement(Order:=13)> _
    Public Property SerialNumber() As String
        Get
            Return _serialNumber
        End Get
        Set(ByVal value As String)
            _serialNumber = value
        End Set
    End Property
    ''' <summary>シリアル No.(パーツナンバー) タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=12)> _
    Public Property SerialNumberTitle() As String
        Get
            Return _serialNumberTitle
        End Get
        Set(ByVal value As String)
            _serialNumberTitle = value
        End Set
    End Property

    ''' <summary>ユーザ名</summary>
    <System.Xml.Serialization.XmlElement(Order:=3)> _
    Public Property UserName() As String
        Get
            ' UserName is element 3, after its title at 2.
            Return _userName
        End Get
        Set(ByVal value As String)
            _userName = value
        End Set
    End Property
    ''' <summary>ユーザ名 タイトル</summary>
    <System.Xml.Serialization.XmlElement(Order:=2)> _
    Public Property UserNameTitle() As String
        Get
            Return _userNameTitle
        End Get
        Set(ByVal value As String)
            _userNameTitle = value
        End Set
    End Property

    ''' <summary>
    '''デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' The defaults come from resources, so a new instance and every Clone start from the same
        ' resource text.
        Call Initialize()
    End Sub

    ''' <summary>
    '''オブジェクトのクローンを作成する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' Clone builds on a fresh instance, so the clone's Modified is False from Initialize
        ' whatever the source holds. It then copies all 23 string fields directly. A new field
        ' must be added both here and in Initialize, or clones keep the resource default.
        Dim cloneobj As New L5A_FileInfo()
        cloneobj._fileInfo = Me._fileInfo
        cloneobj._userNameTitle = Me._userNameTitle
        cloneobj._userName = Me._userName
        cloneobj._deliveryTitle = Me._deliveryTitle
        cloneobj._delivery = Me._delivery
        cloneobj._deviceTitle = Me._deviceTitle
        cloneobj._device = Me._device
        cloneobj._modelTitle = Me._modelTitle
        cloneobj._model = Me._model
        cloneobj._orderNumberTitle = Me._orderNumberTitle
        cloneobj._orderNumber = Me._orderNumber
        cloneobj._serialNumberTitle = Me._serialNumberTitle
        cloneobj._serialNumber = Me._serialNumber
        cloneobj._authorTitle = Me._authorTitle
        cloneobj._author = Me._author
        cloneobj._creationDateTitle = Me._creationDateTitle
        cloneobj._creationDate = Me._creationDate
        cloneobj._manualNumberTitle = Me._manualNumberTitle
        cloneobj._manualNumber = Me._manualNumber
        cloneobj._revNumberTitle = Me._revNumberTitle
        cloneobj._revNumber = Me._revNumber
        cloneobj._overView = Me._overView
        cloneobj._memo = Me._memo
        Return cloneobj
    End Function

    ''' <summary>
    '''初期値設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialize()
        Me._modified = False
        ' Each field takes the resource string of the matching name, whatever text the resources
        ' hold.
        Me._fileInfo = My.Resources.DEF_FILEINFO_FINF
        Me._userNameTitle = My.Resources.DEF_FILEINFO_USER_T
        Me._userName = My.Resources.DEF_FILEINFO_USER
        Me._deliveryTitle = My.Resources.DEF_FILEINFO_DELV_T
        Me._delivery = My.Resources.DEF_FILEINFO_DELV
        Me._deviceTitle = My.Resources.DEF_FILEINFO_DEVICE_T
        Me._device = My.Resources.DEF_FILEINFO_DEVICE
        Me._modelTitle = My.Resources.DEF_FILEINFO_MODEL_T
        Me._model = My.Resources.DEF_FILEINFO_MODEL
        Me._orderNumberTitle = My.Resources.DEF_FILEINFO_ORDER_T
        Me._orderNumber = My.Resources.DEF_FILEINFO_ORDER
        Me._serialNumberTitle = My.Resources.DEF_FILEINFO_SERIAL_T
        Me._serialNumber = My.Resources.DEF_FILEINFO_SERIAL
        Me._authorTitle = My.Resources.DEF_FILEINFO_AUTHOR_T
        Me._author = My.Resources.DEF_FILEINFO_AUTHOR
        Me._creationDateTitle = My.Resources.DEF_FILEINFO_DATE_T
        Me._creationDate = My.Resources.DEF_FILEINFO_DATE
        Me._manualNumberTitle = My.Resources.DEF_FILEINFO_MANUAL_T
        Me._manualNumber = My.Resources.DEF_FILEINFO_MANUAL
        Me._revNumberTitle = My.Resources.DEF_FILEINFO_REV_T
        Me._revNumber = My.Resources.DEF_FILEINFO_REV
        Me._overView = My.Resources.DEF_FILEINFO_OVERVIEW
        Me._memo = My.Resources.DEF_FILEINFO_MEMO
    End Sub

    ''' <summary>
    '''データを保存する
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Save(ByVal Path As String) As Boolean
        ' Any existing file at Path is removed first. This delete runs before the Try, so an
        ' exception from it reaches the caller instead of becoming False.
        If System.IO.File.Exists(Path) Then
            My.Computer.FileSystem.DeleteFile(Path)
        End If
        Dim StrWrite As System.IO.StreamWriter = Nothing
        Try
            ' The serializer writes a root element named after this class. Its children are the
            ' public read/write properties in Order sequence, with Modified left out.
            Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(L5A_FileInfo))
            StrWrite = New System.IO.StreamWriter(Path)
            ' StreamWriter(Path) writes UTF-8. The whole object, including every title string,
            ' goes out in one call.
            serializer.Serialize(StrWrite, Me)
            Return True
        Catch ex As Exception
            ' Any failure while creating the serializer, opening the file or writing gives False.
            ' A partly written file can remain at Path, which L5AData.Save removes through
            ' FileDeleteAll.
            Return False
        Finally
            ' Close flushes the buffered text and releases the file. It runs on both paths before
            ' the result reaches the caller, so L5AData.Save can add or delete the file right
            ' after.
            If Not IsNothing(StrWrite) Then
                StrWrite.Close()
            End If
        End Try
    End Function

    ''' <summary>
    '''インスタンスのクラス名を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFileName() As String
        ' The name comes from the runtime type, here "L5A_FileInfo.xml". L5AData.Save combines it
        ' with the temp folder to form this part's file path.
        Return Me.GetType.Name & ".xml"
    End Function
End Class
