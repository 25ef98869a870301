''' <summary>
''' Edits four folder paths kept in the FolderInfo of a UTAConvProperty that the caller assigns
''' through L5AProperty before the form loads. Load copies the paths into text boxes, and OK writes
''' them back and calls Save only after every folder is found on disk. Each browse button carries
''' its text box in Tag, and each text box carries its folder-browser description in Tag, so one
''' click handler serves all four. The property must be set before the dialog is shown, because Load
''' reads it straight away.
''' </summary>
Public Class OptionDialog

    ''' <summary>
    ''' Shared by Load and OK_Button_Click; it must be assigned through L5AProperty before the form
    ''' loads.
    ''' </summary>
    Private _Property As UTAConvProperty

    ''' <summary>
    ''' プロパティの取得/設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property L5AProperty() As UTAConvProperty
        Get
            Return _Property
        End Get
        Set(ByVal value As UTAConvProperty)
            _Property = value
        End Set
    End Property

    Private Sub OptionDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' １．コントロールのセット
        TextBoxGreenPath.Text = _Property.FolderInfo.GreenFileFolder       ' i.svg配置フォルダ
        TextBoxPath.Text = _Property.FolderInfo.UserFileFolder                     ' Jobファイル配置フォルダ
        TextBoxErrPath.Text = _Property.FolderInfo.ErrorFileFolder                 ' エラー・リストCSVファイル配置フォルダ
        TextBoxPTNPath.Text = _Property.FolderInfo.PetternFileFolder               ' Pfileパターン出力フォルダ

        ' Links each browse button to its text box, so ButtonRef_Click can find its target from
        ' sender alone.
        ButtonGreenRef.Tag = TextBoxGreenPath
        ButtonRef.Tag = TextBoxPath
        ButtonErrRef.Tag = TextBoxErrPath
        ButtonPTNRef.Tag = TextBoxPTNPath

        ' Each text box holds the description the folder browser shows, which ButtonRef_Click
        ' reads with CStr.
        TextBoxGreenPath.Tag = My.Resources.FOLDERBROWSE_DESCRIPTION_GREEN
        TextBoxPath.Tag = My.Resources.FOLDERBROWSE_DESCRIPTION_LL50A
        TextBoxErrPath.Tag = My.Resources.FOLDERBROWSE_DESCRIPTION_ERRCSV
        TextBoxPTNPath.Tag = My.Resources.FOLDERBROWSE_DESCRIPTION_GREEN

    End Sub

    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGreenRef.Click, ButtonRef.Click, ButtonErrRef.Click, ButtonPTNRef.Click
        Using dialog As New System.Windows.Forms.FolderBrowserDialog
            Dim btn As Button
            ' sender is always one of the four buttons listed in Handles, and the cast relies on
            ' the Tags set in Load.
            btn = CType(sender, Button)
            Dim txt As TextBox = CType(btn.Tag, TextBox)
            dialog.SelectedPath = txt.Text
            dialog.Description = CStr(txt.Tag)
            ' On Cancel the text box keeps its old value.
            If dialog.ShowDialog() = DialogResult.OK Then
                txt.Text = dialog.SelectedPath
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Checks the folders in screen order, stops at the first missing one and focuses its box.
    ''' Nothing is written to the property until all four checks pass; for example, if only the
    ''' error folder is missing, a message is shown and Save is never called.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        '存在チェック ch.svgが格納された
        If Not My.Computer.FileSystem.DirectoryExists(TextBoxGreenPath.Text) Then
            Call NeptuneMsgBox(My.Resources.MSG_E_PATHNOTFOUND_GREEN, MsgBoxStyle.Exclamation)
            TextBoxGreenPath.Focus()
            Exit Sub
        End If
        'チェック Nodeファイル書込み先フォルダ
        If Not My.Computer.FileSystem.DirectoryExists(TextBoxPath.Text) Then
            Call NeptuneMsgBox(My.Resources.MSG_E_PATHNOTFOUND_LL50A, MsgBoxStyle.Exclamation)
            TextBoxPath.Focus()
            Exit Sub
        End If
        'チェック エラーCSVファイル書込み先フォルダ
        If Not My.Computer.FileSystem.DirectoryExists(TextBoxErrPath.Text) Then
            Call NeptuneMsgBox(My.Resources.MSG_E_PATHNOTFOUND_ERRCSV, MsgBoxStyle.Exclamation)
            TextBoxErrPath.Focus()
            Exit Sub
        End If

        'チェック Pファイル書込み先フォルダ
        If Not My.Computer.FileSystem.DirectoryExists(TextBoxPTNPath.Text) Then
            Call NeptuneMsgBox(My.Resources.MSG_E_PATHNOTFOUND_PETTERN, MsgBoxStyle.Exclamation)
            TextBoxPTNPath.Focus()
            Exit Sub
        End If

        ' コントロールの値をプロパティに反映
        _Property.FolderInfo.GreenFileFolder = TextBoxGreenPath.Text
        _Property.FolderInfo.UserFileFolder = TextBoxPath.Text
        _Property.FolderInfo.ErrorFileFolder = TextBoxErrPath.Text
        _Property.FolderInfo.PetternFileFolder = TextBoxPTNPath.Text

        ' プロパティの更新 
        _Property.Save()

        ' Only this path writes to the property, and setting DialogResult makes the caller's
        ' ShowDialog return OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' ダイアログを閉じる
        Me.Close()


    End Sub

    ''' <summary>
    ''' Selecting all the text on focus lets a typed path replace the old one. This also runs when
    ''' OK_Button_Click refocuses a failing box.
    ''' </summary>
    Private Sub TextBox_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxErrPath.GotFocus, TextBoxGreenPath.GotFocus, TextBoxPath.GotFocus, TextBoxPTNPath.GotFocus

        Dim textBoxFolderPath As TextBox = CType(sender, TextBox)
        textBoxFolderPath.SelectAll()

    End Sub

End Class
