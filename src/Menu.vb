' Lets the user pick one source file, one pattern file, or a folder of pattern files, checks the
' choice, and passes it to listeners through StartConvert or StartConvert_PTN. enableFlg blocks
' re-entry: each handler exits at once while it is False, clears it just before raising its event,
' and sets it back to True in Finally. UTAConvProperty must be set before any link is clicked,
' because every handler opens its dialog at _property.FolderInfo.GreenFileFolder.
Imports System.Text.RegularExpressions

Public Class Menu

    'プロパティ
    Private _property As UTAConvProperty

    'イベントハンドラ宣言
    Public Event StartConvert(ByVal Path As String, ByVal FileType As MDIParent.ConvertFile_Type)
    Public Event StartConvert_PTN(ByVal Path As String(), ByVal FileType As MDIParent.ConvertFile_Type, ByVal IsPtnAll As Boolean)

    '二重起動のフラグ
    Private enableFlg As Boolean = True

    'プロパティセット
    Public WriteOnly Property UTAConvProperty() As UTAConvProperty
        Set(ByVal value As UTAConvProperty)
            _property = value
        End Set
    End Property

    'ファイル選択
    Private Sub LinkLabelFileSelect_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelFileSelect.LinkClicked

        If Not enableFlg Then Exit Sub

        Try

            Dim filterStr As String
            Dim FileType As MDIParent.ConvertFile_Type

            Dim Ofd As New OpenFileDialog

            ' The dialog shows the same filter string that CheckFileExtention later receives, so
            ' the check runs against the types the user was offered.
            filterStr = My.Resources.FILEDIALOG_FILTER_ALL
            Ofd.Title = My.Resources.FILEDIALOG_TITLE
            Ofd.Filter = filterStr
            Ofd.InitialDirectory = _property.FolderInfo.GreenFileFolder

            'ダイアログOK
            If (Ofd.ShowDialog() = DialogResult.OK) Then

                If Not ConvertMethod.CheckFileExtention(Ofd.FileName, filterStr, FileType) Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_DIFF_FILEEXTENTION, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

                ' enableFlg is cleared only after validation and right before the event. Finally
                ' restores it even if a listener throws, so the menu cannot stay locked.
                enableFlg = False

                'コンバータパッケージに選択したファイルを渡す
                RaiseEvent StartConvert(Ofd.FileName, FileType)
            End If

        Finally
            enableFlg = True
        End Try

    End Sub

    'パターンファイル選択
    Private Sub LinkLabelPatternFile_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelPatternFile.LinkClicked
        If Not enableFlg Then Exit Sub

        Try
            Dim filterStr As String = My.Resources.FILEDIALOG_FILTER_PTN
            ' The extension list comes from the same filter string the dialog shows, and
            ' IsEnableFileExtention checks the chosen name against it below.
            Dim filterExtArr() As String = ConvertMethod.GetFilterExtention(filterStr)

            Dim Ofd As New OpenFileDialog
            Dim FileType As MDIParent.ConvertFile_Type

            Ofd.Title = My.Resources.FILEDIALOG_TITLE
            Ofd.Filter = filterStr
            Ofd.InitialDirectory = _property.FolderInfo.GreenFileFolder

            'ダイアログOK
            If (Ofd.ShowDialog() = DialogResult.OK) Then

                If Not ConvertMethod.IsEnableFileExtention(Ofd.FileName, filterExtArr) Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_DIFF_FILEEXTENTION, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                FileType = ConvertMethod.GetFileType(Ofd.FileName)

                enableFlg = False

                'コンバータパッケージに選択したファイルを渡す
                RaiseEvent StartConvert_PTN(New String() {Ofd.FileName}, FileType, False)
            End If

        Finally
            enableFlg = True
        End Try

    End Sub

    ''' <summary>一括変換--フォルダ選択</summary>
    Private Sub LinkLabelPatternAllFile_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelPatternAllFile.LinkClicked
        'ディレクトリー検索パターンを定義
        Dim pattern() As String = New String() {"^PTN[0-9]{3}\.p5p$", "^PTN[0-9]{3}\.5pp$"}
        ' Each pattern above needs the whole name to be PTN, exactly three digits and the
        ' extension. For example, PTN007.p5p matches, but PTN07.p5p and xPTN007.p5p do not.
        Dim files() As String = New String() {}
        Dim isTargetExist As Boolean = False
        Dim isDetected As Boolean = False
        Dim fileType As MDIParent.ConvertFile_Type

        If Not enableFlg Then Exit Sub
        Try
            Dim fbd As New FolderBrowserDialog
            fbd.Description = My.Resources.FOLDERBROWSE_DESCRIPTION_GREEN
            fbd.SelectedPath = _property.FolderInfo.GreenFileFolder
            'ダイアログOK
            If fbd.ShowDialog() = DialogResult.OK Then
                '表示されているフォルダ内のファイルのフルパス配列を取得する
                For i As Integer = 0 To pattern.Length - 1
                    ' Patterns are tried in order and the first that finds anything wins. A folder
                    ' holding PTN001.p5p and PTN002.5pp yields only PTN001.p5p, and IgnoreCase
                    ' also accepts ptn001.P5P.
                    files = GetMatchAllFiles(fbd.SelectedPath, pattern(i), RegexOptions.IgnoreCase)

                    '検索されたら、次の処理へ進む
                    If 0 < files.Length Then

                        Exit For

                    End If

                Next
                'ファイル検索に失敗した場合
                If 0 = files.Length Then
                    ' This is reached when no name matches or the folder no longer exists, since
                    ' GetMatchAllFiles returns an empty array in both cases.
                    Common.NeptuneMsgBox(My.Resources.MSG_E_CONVERT_FILENOTFOUND, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                ' The type is read from the first file only. Every file in the array matched the
                ' same pattern and so has the same extension.
                fileType = ConvertMethod.GetFileType(files(0))
                enableFlg = False
                'コンバータパッケージに選択したファイルを渡す
                RaiseEvent StartConvert_PTN(files, fileType, True)    '一括変換
            End If
        Finally
            enableFlg = True
        End Try
    End Sub

    ''' <summary>対象ファイルリストを取得</summary>
    ''' <param name="dirPath">検索対象ディレクトリ</param>
    ''' <param name="matchTarget">検索対象ファイル名</param>
    ''' <param name="searchOptions">検索オプション</param>
    ''' <returns>検索結果</returns>
    Private Function GetMatchAllFiles(ByVal dirPath As String, _
                                      ByVal matchTarget As String, _
                                      Optional ByVal searchOptions As RegexOptions = RegexOptions.IgnoreCase) As String()
        ' Only files directly inside dirPath are listed, because GetFiles is called without a
        ' search option, so subfolders are not searched.
        Dim allFiles As String()
        Dim matchedFiles As New List(Of String)
        Dim removePath As String = String.Empty

        If IO.Directory.Exists(dirPath) = False Then

            '検索対象ディレクトリでなければ戻る
            Return matchedFiles.ToArray

        End If

        '全ファイルを取得
        allFiles = IO.Directory.GetFiles(dirPath)

        'マッチするファイルが見つかったら、検索結果リストに追加
        For index = 0 To allFiles.Length - 1

            ' The regex runs on the bare file name, so the ^ and $ anchors apply to the name and
            ' not to the folder path. The full path is what gets collected.
            removePath = IO.Path.GetFileName(allFiles(index))
            If Regex.IsMatch(removePath, matchTarget, searchOptions) Then

                matchedFiles.Add(allFiles(index))

            End If

        Next index

        '検索結果を戻す
        Return matchedFiles.ToArray

    End Function

End Class
