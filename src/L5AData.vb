''' <summary>
'''L5A ファイルデータを格納する集約クラス
''' </summary>
''' <remarks></remarks>
Public Class L5AData
    Implements ICloneable
    ''' <summary>ラダーデータ</summary>
    Private _ladder As IL5A_LAD.L5A_DataLadder

    ''' <summary>パラメータデータ</summary>
    Private _parameter As IL5A_PAR.L5A_DataParameter

    ''' <summary>ステップラダー用データ</summary>
    Private _step As IL5A_STP.L5A_DataStep

    ''' <summary>システムデータ</summary>
    Private _system As IL5A_Host.L5A_DataSystem

    ''' <summary>ファイル情報</summary>
    Private _fileInfo As L5A_FileInfo

    ''' <summary>L5Aファイル識別子</summary>
    Private _identification As String

    ''' <summary>L5Aファイル識別子の既定値</summary>
    Private Const LL50AIDENTIFICATION As String = "LL50A"

    ''' <summary>
    '''L5A ファイル識別子
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Identification As String
        Get
            ' Starts as the LL50A constant set by the constructor and is copied by Clone, but Save
            ' writes only the five part files, so this value is never put into the archive.
            Return _identification
        End Get
        Set(ByVal value As String)
            _identification = value
        End Set
    End Property

    ''' <summary>
    '''システムデータ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SystemData() As IL5A_Host.L5A_DataSystem
        Get
            Return _system
        End Get
        Set(ByVal value As IL5A_Host.L5A_DataSystem)
            ' Callers must keep every part non-Nothing, because Clone and Save call members on
            ' each part without checking; the setters accept Nothing and would let it through.
            _system = value
        End Set
    End Property

    ''' <summary>
    '''ステップラダー用データ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StepData() As IL5A_STP.L5A_DataStep
        Get
            Return _step
        End Get
        Set(ByVal value As IL5A_STP.L5A_DataStep)
            _step = value
        End Set
    End Property

    ''' <summary>
    '''パラメータデータ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ParameterData() As IL5A_PAR.L5A_DataParameter
        Get
            Return _parameter
        End Get
        Set(ByVal value As IL5A_PAR.L5A_DataParameter)
            _parameter = value
        End Set
    End Property

    ''' <summary>
    '''ラダーデータ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property LadderData() As IL5A_LAD.L5A_DataLadder
        Get
            Return _ladder
        End Get
        Set(ByVal value As IL5A_LAD.L5A_DataLadder)
            _ladder = value
        End Set
    End Property

    ''' <summary>
    '''プロジェクト情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property L5A_FileInfo() As L5A_FileInfo
        Get
            Return _fileInfo
        End Get
        Set(ByVal value As L5A_FileInfo)
            _fileInfo = value
        End Set
    End Property

    ''' <summary>
    '''処理時に格納された全てのバッチのファイルを削除する
    ''' </summary>
    ''' <param name="list">ファイルパスリスト</param>
    ''' <remarks></remarks>
    Private Sub FileDeleteAll(ByVal list As System.Collections.ArrayList)
        ' Save calls this with all five temp paths whenever any part fails to save.
        For Each file As String In list
            Call FileDelete(file)
        Next file
    End Sub

    ''' <summary>
    '''指定されたパスのファイルを削除する
    ''' </summary>
    ''' <param name="file">ファイルの絶対パス</param>
    ''' <remarks></remarks>
    Private Sub FileDelete(ByVal file As String)
        ' The existence check lets FileDeleteAll pass every path, including parts that were never
        ' written because an earlier part failed.
        If System.IO.File.Exists(file) Then
            System.IO.File.Delete(file)
        End If
    End Sub

    ''' <summary>
    '''デフォルトコンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Each part starts as a fresh instance, so none is Nothing after construction and Save and
        ' Clone can call into each one.
        Me._fileInfo = New L5A_FileInfo
        Me._ladder = New IL5A_LAD.L5A_DataLadder
        Me._parameter = New IL5A_PAR.L5A_DataParameter
        Me._step = New IL5A_STP.L5A_DataStep
        Me._system = New IL5A_Host.L5A_DataSystem
        Me._identification = LL50AIDENTIFICATION
    End Sub

    ''' <summary>
    '''オブジェクトのクローンを作成する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The default parts built by this constructor are replaced at once. Each part's own Clone
        ' decides how deep the copy goes, and DirectCast throws InvalidCastException if a part's
        ' Clone returns another type.
        Dim cloneobj As New L5AData()
        cloneobj.SystemData = DirectCast(_system.Clone, IL5A_Host.L5A_DataSystem)
        cloneobj.L5A_FileInfo = DirectCast(_fileInfo.Clone, L5A_FileInfo)
        cloneobj.ParameterData = DirectCast(_parameter.Clone, IL5A_PAR.L5A_DataParameter)
        cloneobj.LadderData = DirectCast(_ladder.Clone, IL5A_LAD.L5A_DataLadder)
        cloneobj.StepData = DirectCast(_step.Clone, IL5A_STP.L5A_DataStep)
        ' Strings are immutable, so sharing the reference gives the clone an independent value.
        cloneobj.Identification = _identification
        Return cloneobj
    End Function

    ''' <summary>
    '''データを保存する
    ''' </summary>
    ''' <param name="Path"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Save(ByVal Path As String) As Boolean
        ' Every part is first saved into this temp folder under its own GetFileName. For example,
        ' the file info part becomes TempFolder\L5A_FileInfo.xml.
        Dim finfo As New IL5A_Host.FolderInfo
        Dim dirTempFolder As String = finfo.TempFolder

        ' 保存するファイル群のためパスを作成
        Dim fileFileInfo As String = System.IO.Path.Combine(dirTempFolder, Me._fileInfo.GetFileName)
        Dim fileSystemInfo As String = System.IO.Path.Combine(dirTempFolder, Me._system.GetFileName)
        Dim fileParameter As String = System.IO.Path.Combine(dirTempFolder, Me._parameter.GetFileName)
        Dim fileLadder As String = System.IO.Path.Combine(dirTempFolder, Me._ladder.GetFileName)
        Dim fileStep As String = System.IO.Path.Combine(dirTempFolder, Me._step.GetFileName)

        ' 保存するファイルリストの作成
        Dim fileList As New System.Collections.ArrayList
        ' This order is the order in which parts are both saved and zipped: file info, system,
        ' parameter, ladder, step.
        fileList.Add(fileFileInfo)
        fileList.Add(fileSystemInfo)
        fileList.Add(fileParameter)
        fileList.Add(fileLadder)
        fileList.Add(fileStep)

        ' 個別のＬ５Ａファイルをそれぞれの保存
        If Not Me._fileInfo.Save(fileFileInfo) Then
            ' When a part fails, the files already written for earlier parts are removed, later
            ' parts are never saved, and the archive at Path is not opened or changed.
            FileDeleteAll(fileList)
            Return False
        End If
        If Not Me._system.Save(fileSystemInfo) Then
            FileDeleteAll(fileList)
            Return False
        End If
        If Not Me._parameter.Save(fileParameter) Then
            FileDeleteAll(fileList)
            Return False
        End If
        If Not Me._ladder.Save(fileLadder) Then
            FileDeleteAll(fileList)
            Return False
        End If
        If Not Me._step.Save(fileStep) Then
            FileDeleteAll(fileList)
            Return False
        End If

        ' 個別ファイルをZip圧縮してL5Aファイルとして保存
        Dim ZIPfile As ZipFile = Nothing
        ' Each pass opens the archive again and closes it at the end of the pass. An existing Path
        ' is opened for update, otherwise it is created with CreateNew. For example, with no file
        ' at Path, pass one creates it and passes two to five open it as existing.
        Try
            For Each file As String In fileList
                If System.IO.File.Exists(Path) Then
                    ' 既存ファイル読み込み
                    ZIPfile = New ZipFile(Path)
                Else
                    ' L5Aファイルオープン
                    ZIPfile = New ZipFile(Path, IO.FileMode.CreateNew)
                End If
                ' 処理対象のファイルが存在する場合
                If System.IO.File.Exists(file) Then
                    ' L5Aファイルに既存のファイルが存在する場合
                    Dim cfeRet As Integer = ZIPfile.CheckFileExists(file, False)
                    ' A result above -1 is used as the index of a matching entry. That entry is
                    ' removed before Add, so re-saving into an existing archive replaces each part
                    ' instead of adding a second copy. The temp file is then deleted.
                    If cfeRet > -1 Then
                        ' L5Aファイルから削除
                        ZIPfile.Remove(cfeRet)
                    End If
                    ' L5Aファイルへ追加
                    ZIPfile.Add(file)
                    ' 個別ファイルの削除
                    Call FileDelete(file)
                End If
                ' L5Aファイルのクローズ
                ZIPfile.Close()
            Next file
            ' Reached only after all five parts have gone through the loop.
            Return True
        Catch ex As Exception
            ' Any exception while opening, updating or closing the archive gives False. Parts
            ' added in earlier passes stay in the archive, and temp files not yet added stay in
            ' the temp folder.
            Return False
        Finally
            ' L5Aファイルのクローズ
            If ZIPfile IsNot Nothing Then ZIPfile.Close()
        End Try
    End Function

End Class
