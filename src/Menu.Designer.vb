<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Menu
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Menu))
        Me.LinkLabelFileSelect = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelPatternFile = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelPatternAllFile = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'LinkLabelFileSelect
        '
        Me.LinkLabelFileSelect.AccessibleDescription = Nothing
        Me.LinkLabelFileSelect.AccessibleName = Nothing
        resources.ApplyResources(Me.LinkLabelFileSelect, "LinkLabelFileSelect")
        Me.LinkLabelFileSelect.Font = Nothing
        Me.LinkLabelFileSelect.Name = "LinkLabelFileSelect"
        Me.LinkLabelFileSelect.TabStop = True
        '
        'LinkLabelPatternFile
        '
        Me.LinkLabelPatternFile.AccessibleDescription = Nothing
        Me.LinkLabelPatternFile.AccessibleName = Nothing
        resources.ApplyResources(Me.LinkLabelPatternFile, "LinkLabelPatternFile")
        Me.LinkLabelPatternFile.Font = Nothing
        Me.LinkLabelPatternFile.Name = "LinkLabelPatternFile"
        Me.LinkLabelPatternFile.TabStop = True
        '
        'LinkLabelPatternAllFile
        '
        Me.LinkLabelPatternAllFile.AccessibleDescription = Nothing
        Me.LinkLabelPatternAllFile.AccessibleName = Nothing
        resources.ApplyResources(Me.LinkLabelPatternAllFile, "LinkLabelPatternAllFile")
        Me.LinkLabelPatternAllFile.Font = Nothing
        Me.LinkLabelPatternAllFile.Name = "LinkLabelPatternAllFile"
        Me.LinkLabelPatternAllFile.TabStop = True
        '
        'Menu
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.ControlBox = False
        Me.Controls.Add(Me.LinkLabelPatternAllFile)
        Me.Controls.Add(Me.LinkLabelPatternFile)
        Me.Controls.Add(Me.LinkLabelFileSelect)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.Name = "Menu"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinkLabelFileSelect As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelPatternFile As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelPatternAllFile As System.Windows.Forms.LinkLabel
End Class
