Imports System.IO
Imports jp.co.welbetor.[is].UTAConv.ConvertMethod
Imports DLLType = jp.co.welbetor.[is].UTAConv.IL5A_Host.DLLType

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MDIParent
    Inherits Form
    Implements IL5A_Host

#Region " Window Form get/set"

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolTip is built with the components container, so Dispose frees it along with that
    ''' container.
    ''' </summary>
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents EnvironmentalSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugMenu As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CheckOnClick is on, so each click flips Checked. Load resets it to False and hides its
    ''' parent menu, so the option always starts off.
    ''' </summary>
    Friend WithEvents DebugDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBarConvert As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelMSG As System.Windows.Forms.ToolStripStatusLabel

#End Region

#Region " Fields"
    ' Write csv filename
    Private Const GreenCSV As String = "GREEN.csv"
    ''' <summary>
    ''' These are bare file names. Any relative use of them resolves against the current directory,
    ''' which Load switches to the system folder.
    ''' </summary>
    Private Const BeforeCSV As String = "UTAdvancedWrite.csv"
    Private Const AfterCSV As String = "UTAdvancedRead.csv"
    Private Const BeforeCSV_PTN As String = "UTAdvancedWrite_Pattern.csv"
    Private Const BeforeCSV_ALL_PTN As String = "UTAdvancedWrite_Pattern_PTN@PTN_NO@.csv"

    Private _OldData As OldData

    ' Menu form
    Private _menuForm As Menu

    ''' <summary>
    ''' Created and loaded in Load, then assigned to the menu form and to the option dialog.
    ''' </summary>
    Private _l5aProperty As UTAConvProperty

    Private _L5AWorkData As L5AData
    Private _L5ATempData As L5AData

    ' Neptune Resource
    Private _nept As IL5A_Host.NeptuneResource

    ''' <summary>
    ''' Holds the default Date value until the first Alt+Ctrl+Shift press. After that, KeyDown keeps
    ''' it at 300 ms past the latest press.
    ''' </summary>
    Private _debugKeyPressAltCtrlShiftEnabledTime As Date

    'データの拡張子.uta
    Private Const LL50AFILEEXTENSION As String = ".uta"

    'データのパターンファイルの拡張子'.5pt
    Private Const LL50A_UP5_PATTERNFILE_EXT As String = ".5pt"

    Private convErrorList As List(Of ConvertMethod.ConvErrorInfo)
    Private convErrorList_PTN As List(Of ConvertMethod.ConvErrorInfo_PTN)
    ''' <summary>
    ''' Load fills these tables. A Nothing result for this table or for the PTN table makes Load
    ''' show an error and close the form.
    ''' </summary>
    Private UTAConvTable As List(Of ConverterInfo)
    Private UTAConvTable_UT3X As List(Of ConverterInfo_UT3x)
    Private UTAConvTable_UP5X As List(Of ConverterInfo_UP5x)
    Private UTAConvTable_PTN As List(Of ConverterInfo_PTN)
    Private _LAD_Base As LAD_Base
    Private _base As Base

#End Region

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if components.Dispose
        ' throws.
        Try
            ' disposing is False when the finalizer calls this method. Other managed objects must
            ' not be touched then, so components is disposed only on an explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParent))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.EnvironmentalSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBarConvert = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabelMSG = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.AccessibleDescription = Nothing
        Me.MenuStrip.AccessibleName = Nothing
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.BackgroundImage = Nothing
        Me.MenuStrip.Font = Nothing
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.HelpMenu, Me.DebugMenu})
        Me.MenuStrip.Name = "MenuStrip"
        Me.ToolTip.SetToolTip(Me.MenuStrip, resources.GetString("MenuStrip.ToolTip"))
        '
        'FileMenu
        '
        Me.FileMenu.AccessibleDescription = Nothing
        Me.FileMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.BackgroundImage = Nothing
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnvironmentalSettingToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.ShortcutKeyDisplayString = Nothing
        '
        'EnvironmentalSettingToolStripMenuItem
        '
        Me.EnvironmentalSettingToolStripMenuItem.AccessibleDescription = Nothing
        Me.EnvironmentalSettingToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.EnvironmentalSettingToolStripMenuItem, "EnvironmentalSettingToolStripMenuItem")
        Me.EnvironmentalSettingToolStripMenuItem.BackgroundImage = Nothing
        Me.EnvironmentalSettingToolStripMenuItem.Name = "EnvironmentalSettingToolStripMenuItem"
        Me.EnvironmentalSettingToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.AccessibleDescription = Nothing
        Me.ToolStripSeparator5.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.AccessibleDescription = Nothing
        Me.ExitToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        Me.ExitToolStripMenuItem.BackgroundImage = Nothing
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'HelpMenu
        '
        Me.HelpMenu.AccessibleDescription = Nothing
        Me.HelpMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        Me.HelpMenu.BackgroundImage = Nothing
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.ShortcutKeyDisplayString = Nothing
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.AccessibleDescription = Nothing
        Me.AboutToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        Me.AboutToolStripMenuItem.BackgroundImage = Nothing
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'DebugMenu
        '
        Me.DebugMenu.AccessibleDescription = Nothing
        Me.DebugMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.DebugMenu, "DebugMenu")
        Me.DebugMenu.BackgroundImage = Nothing
        Me.DebugMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DebugDataToolStripMenuItem})
        Me.DebugMenu.Name = "DebugMenu"
        Me.DebugMenu.ShortcutKeyDisplayString = Nothing
        '
        'DebugDataToolStripMenuItem
        '
        Me.DebugDataToolStripMenuItem.AccessibleDescription = Nothing
        Me.DebugDataToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.DebugDataToolStripMenuItem, "DebugDataToolStripMenuItem")
        Me.DebugDataToolStripMenuItem.BackgroundImage = Nothing
        Me.DebugDataToolStripMenuItem.CheckOnClick = True
        Me.DebugDataToolStripMenuItem.Name = "DebugDataToolStripMenuItem"
        Me.DebugDataToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'StatusStrip
        '
        Me.StatusStrip.AccessibleDescription = Nothing
        Me.StatusStrip.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip, "StatusStrip")
        Me.StatusStrip.BackgroundImage = Nothing
        Me.StatusStrip.Font = Nothing
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBarConvert, Me.ToolStripStatusLabelMSG})
        Me.StatusStrip.Name = "StatusStrip"
        Me.ToolTip.SetToolTip(Me.StatusStrip, resources.GetString("StatusStrip.ToolTip"))
        '
        'ToolStripProgressBarConvert
        '
        Me.ToolStripProgressBarConvert.AccessibleDescription = Nothing
        Me.ToolStripProgressBarConvert.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripProgressBarConvert, "ToolStripProgressBarConvert")
        Me.ToolStripProgressBarConvert.Name = "ToolStripProgressBarConvert"
        '
        'ToolStripStatusLabelMSG
        '
        Me.ToolStripStatusLabelMSG.AccessibleDescription = Nothing
        Me.ToolStripStatusLabelMSG.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripStatusLabelMSG, "ToolStripStatusLabelMSG")
        Me.ToolStripStatusLabelMSG.BackgroundImage = Nothing
        Me.ToolStripStatusLabelMSG.Name = "ToolStripStatusLabelMSG"
        '
        'MDIParent
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.Font = Nothing
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent"
        Me.ToolTip.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Closing the MDI parent also closes its child windows, including the menu form.
        Close()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' The message is the product name, " R" and whatever GetVersion3 returns for the assembly
        ' version, shown through NeptuneMsgBox.
        NeptuneMsgBox(My.Application.Info.ProductName & " R" & GetVersion3(My.Application.Info.Version), MsgBoxStyle.Information)
    End Sub

    Private Sub MDIParent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' KeyPreview is set in InitializeComponent, so this form sees key presses before its child
        ' windows do. The stored time is 300 ms after the Alt+Ctrl+Shift press.
        If e.Alt And e.Control And e.Shift Then
            ' A repeated press overwrites the stored time and so restarts the 300 ms window.
            Me._debugKeyPressAltCtrlShiftEnabledTime = Now.AddMilliseconds(300)
        End If

    End Sub

#Region " Form Load"

    ''' <summary>
    ''' Relative paths used after the next line resolve against the Windows system folder, not the
    ''' program folder. Where there is no system folder (Mono on Linux) the current folder stays.
    ''' </summary>
    Private Sub MDIParent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 起動時にシステムルートディレクトリを読込む
        ' 良くないが、無くなることはないはず
        If System.Environment.GetFolderPath(Environment.SpecialFolder.System) <> "" Then Directory.SetCurrentDirectory(System.Environment.GetFolderPath(Environment.SpecialFolder.System))

        _l5aProperty = New UTAConvProperty()
        ' Load must run before the language step below, because that step reads the loaded
        ' Language value.
        _l5aProperty.Load()
        ' _base must exist before setLangageToDLL runs, because that method calls into it.
        _base = New Base()

        ' デバッグボタンを非表示とする
        Me.DebugMenu.Visible = False
        Me.DebugDataToolStripMenuItem.Checked = False

        ' 言語設定
        setLangageToDLL(_l5aProperty.Language And &HFF)

        ' Close inside a Load handler does not end the handler, so Exit Sub is needed to stop the
        ' menu from being created on a form that is closing.
        UTAConvTable = ConvertMethod.GetUTAConvTable()
        If IsNothing(UTAConvTable) Then
            Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_INCETANCE, MsgBoxStyle.Critical)
            Close()
            Exit Sub
        End If

        ' These two tables are not checked for Nothing here, so Load goes on whatever they return.
        UTAConvTable_UT3X = ConvertMethod.GetUTAConvTable_UT3()

        UTAConvTable_UP5X = ConvertMethod.GetUTAConvTable_UP5()

        UTAConvTable_PTN = ConvertMethod.GetUTAConvTable_PTN()
        If IsNothing(UTAConvTable_PTN) Then
            Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_INCETANCE, MsgBoxStyle.Critical)
            Close()
            Exit Sub
        End If

        ' The progress bar is reset before the menu, which raises the conversion events, is shown.
        InitializeProgressBar(0)
        ' ハンドル
        ConvertMethod.Host = Me

        ' Menuの配置
        Me._menuForm = New Menu()
        ' This works only because IsMdiContainer is True. Setting MdiParent to a form that is not
        ' an MDI container raises an exception.
        Me._menuForm.MdiParent = Me
        ' This is set before Show, so it is already in place when the menu form's Load event runs.
        Me._menuForm.UTAConvProperty = _l5aProperty

        ' The handlers are attached before Show, so a conversion cannot be started while it has no
        ' receiver.
        AddHandler Me._menuForm.StartConvert, AddressOf StartConvert
        AddHandler Me._menuForm.StartConvert_PTN, AddressOf StartConvert_PTN

        ' Show returns at once. The menu stays open as a non-modal child inside this window.
        Me._menuForm.Show()
    End Sub

    ''' <summary>
    ''' The same language ID is sent to every parameter name of each of the three DLL types.
    ''' </summary>
    Private Sub setLangageToDLL(ByVal LangID As Integer)
        ' LangID arrives masked to its low byte, 0 to 255. For example, a Language value of &H0111
        ' (273) is passed as 17.
        Dim arrParam() As String = NPTPAR_LIST(DLLType.UT5xA)
        For i As Integer = 0 To arrParam.Length - 1
            _base.PAR_SetLanguageID(LangID, arrParam(i), DLLType.UT5xA)
        Next
        ' arrParam is reused for each DLL type. NPTPAR_LIST decides how many names each type gets,
        ' and an empty array makes that loop run zero times.
        arrParam = NPTPAR_LIST(DLLType.UT3xA)
        For i As Integer = 0 To arrParam.Length - 1
            _base.PAR_SetLanguageID(LangID, arrParam(i), DLLType.UT3xA)
        Next
        arrParam = NPTPAR_LIST(DLLType.UP5xA)
        For i As Integer = 0 To arrParam.Length - 1
            _base.PAR_SetLanguageID(LangID, arrParam(i), DLLType.UP5xA)
        Next
    End Sub

#End Region

    Private Sub EnvironmentalSettingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnvironmentalSettingToolStripMenuItem.Click
        ' UI setting
        Dim dialog As OptionDialog = New OptionDialog()
        dialog.L5AProperty = _l5aProperty
        ' ShowDialog blocks until the dialog closes. Its DialogResult is not used here.
        dialog.ShowDialog()
    End Sub

#Region " Change Old model"

    ''' <summary>
    ''' Splits sKATASIKI into a 6-character prefix, a series digit (7th character) and a CPU digit
    ''' (8th). If either digit is not numeric, CInt throws, the method returns False and _OldData is
    ''' left untouched. This parameter shadows the field of the same name, so the results go only to
    ''' the caller's argument.
    ''' </summary>
    Private Function ChangeOldModel_ToNewModel(ByVal Read_Normal As Green.typeNormalParameterFile, ByRef _OldData As OldData) As Boolean

        ' These start at 0, and 0 is what stays when no case below matches.
        Dim lSystem As Integer
        Dim lOption As Integer
        Dim convert As Boolean = False
        Dim strWork As String
        Dim modelSeries As Integer
        Dim modelMainCPU As Integer

        ' Any exception ends in False. A sKATASIKI shorter than 8 characters, such as "UT550",
        ' makes Mid$ return "", and CInt("") throws.
        Try
            ' Mid$ counts from 1. "UP550-01" gives the prefix "UP550-", series 0 and CPU 1.
            strWork = Mid$(Read_Normal.sKATASIKI, 1, 6)
            modelSeries = CInt(Mid$(Read_Normal.sKATASIKI, 7, 1))
            modelMainCPU = CInt(Mid$(Read_Normal.sKATASIKI, 8, 1))

            ' An unknown prefix, series or CPU digit leaves lSystem or lOption at 0, but the
            ' method still returns True. For example, "UT550-12" gives lSystem 38 and lOption
            ' 35451.
            Select Case strWork
                ' UT520 always maps to system 5, whatever the series digit is.
                Case "UT520-"
                    'UT520
                    lSystem = UT520_0n
                    Select Case modelMainCPU
                        Case 0
                            lOption = UT520_n0
                        Case 7
                            lOption = UT520_n7
                        Case 8
                            lOption = UT520_n8
                    End Select
                    Select Case modelMainCPU
                        Case 0
                            lOption = UT520_n0
                        Case 7
                            lOption = UT520_n7
                        Case 8
                            lOption = UT520_n8
                        ' CPU digits 1 to 6 are accepted but assign nothing, so lOption stays 0
                        ' for them.
                        Case 1, 2, 3, 4, 5, 6
                    End Select
                Case "UT550-"
                    'UT550
                    Select Case modelSeries
                        ' Each step in the series digit adds 32 to lSystem: 6, 38, 70. UP550
                        ' follows the same pattern with 7, 39, 71.
                        Case 0
                            lSystem = UT550_0n
                        Case 1
                            lSystem = UT550_1n
                        Case 2
                            lSystem = UT550_2n
                    End Select

                    ' Only CPU digits 0 to 4 are recognised for UT550. Any other digit leaves
                    ' lOption at 0.
                    Select Case modelMainCPU
                        Case 0
                            lOption = UT550_n0
                        Case 1
                            lOption = UT550_n1
                        Case 2
                            lOption = UT550_n2
                        Case 3
                            lOption = UT550_n3
                        Case 4
                            lOption = UT550_n4
                    End Select
                Case "UP550-"
                    'UP550
                    Select Case modelSeries
                        Case 0
                            lSystem = UP550_0n
                        Case 1
                            lSystem = UP550_1n
                        Case 2
                            lSystem = UP550_2n
                    End Select
                    ' UP550 recognises only CPU digits 0 and 1.
                    Select Case modelMainCPU
                        Case 0
                            lOption = UP550_n0
                        Case 1
                            lOption = UP550_n1
                    End Select
            End Select
            ' lINFO is copied through unchanged. These writes come after all parsing, so they
            ' happen only when the three parts were read without an exception.
            _OldData.lData = Read_Normal.lINFO
            _OldData.lSystem = lSystem
            _OldData.lOption = lOption
            convert = True
        Catch ex As Exception
        End Try

        Return convert
    End Function

#End Region

End Class
