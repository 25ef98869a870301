<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionDialog
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.LabelErrPath = New System.Windows.Forms.Label
        Me.TextBoxErrPath = New System.Windows.Forms.TextBox
        Me.ButtonErrRef = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.TextBoxPath = New System.Windows.Forms.TextBox
        Me.ButtonRef = New System.Windows.Forms.Button
        Me.LabelGreenPath = New System.Windows.Forms.Label
        Me.TextBoxGreenPath = New System.Windows.Forms.TextBox
        Me.ButtonGreenRef = New System.Windows.Forms.Button
        Me.ButtonPTNRef = New System.Windows.Forms.Button
        Me.TextBoxPTNPath = New System.Windows.Forms.TextBox
        Me.LabelPTNPath = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        Me.OK_Button.AccessibleDescription = Nothing
        Me.OK_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleDescription = Nothing
        Me.Cancel_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackgroundImage = Nothing
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = Nothing
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'LabelErrPath
        '
        Me.LabelErrPath.AccessibleDescription = Nothing
        Me.LabelErrPath.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelErrPath, "LabelErrPath")
        Me.LabelErrPath.Font = Nothing
        Me.LabelErrPath.Name = "LabelErrPath"
        '
        'TextBoxErrPath
        '
        Me.TextBoxErrPath.AccessibleDescription = Nothing
        Me.TextBoxErrPath.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxErrPath, "TextBoxErrPath")
        Me.TextBoxErrPath.BackgroundImage = Nothing
        Me.TextBoxErrPath.Font = Nothing
        Me.TextBoxErrPath.Name = "TextBoxErrPath"
        '
        'ButtonErrRef
        '
        Me.ButtonErrRef.AccessibleDescription = Nothing
        Me.ButtonErrRef.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonErrRef, "ButtonErrRef")
        Me.ButtonErrRef.BackgroundImage = Nothing
        Me.ButtonErrRef.Font = Nothing
        Me.ButtonErrRef.Name = "ButtonErrRef"
        Me.ButtonErrRef.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'TextBoxPath
        '
        Me.TextBoxPath.AccessibleDescription = Nothing
        Me.TextBoxPath.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxPath, "TextBoxPath")
        Me.TextBoxPath.BackgroundImage = Nothing
        Me.TextBoxPath.Font = Nothing
        Me.TextBoxPath.Name = "TextBoxPath"
        '
        'ButtonRef
        '
        Me.ButtonRef.AccessibleDescription = Nothing
        Me.ButtonRef.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonRef, "ButtonRef")
        Me.ButtonRef.BackgroundImage = Nothing
        Me.ButtonRef.Font = Nothing
        Me.ButtonRef.Name = "ButtonRef"
        Me.ButtonRef.UseVisualStyleBackColor = True
        '
        'LabelGreenPath
        '
        Me.LabelGreenPath.AccessibleDescription = Nothing
        Me.LabelGreenPath.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelGreenPath, "LabelGreenPath")
        Me.LabelGreenPath.Font = Nothing
        Me.LabelGreenPath.Name = "LabelGreenPath"
        '
        'TextBoxGreenPath
        '
        Me.TextBoxGreenPath.AccessibleDescription = Nothing
        Me.TextBoxGreenPath.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxGreenPath, "TextBoxGreenPath")
        Me.TextBoxGreenPath.BackgroundImage = Nothing
        Me.TextBoxGreenPath.Font = Nothing
        Me.TextBoxGreenPath.Name = "TextBoxGreenPath"
        '
        'ButtonGreenRef
        '
        Me.ButtonGreenRef.AccessibleDescription = Nothing
        Me.ButtonGreenRef.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonGreenRef, "ButtonGreenRef")
        Me.ButtonGreenRef.BackgroundImage = Nothing
        Me.ButtonGreenRef.Font = Nothing
        Me.ButtonGreenRef.Name = "ButtonGreenRef"
        Me.ButtonGreenRef.UseVisualStyleBackColor = True
        '
        'ButtonPTNRef
        '
        Me.ButtonPTNRef.AccessibleDescription = Nothing
        Me.ButtonPTNRef.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonPTNRef, "ButtonPTNRef")
        Me.ButtonPTNRef.BackgroundImage = Nothing
        Me.ButtonPTNRef.Font = Nothing
        Me.ButtonPTNRef.Name = "ButtonPTNRef"
        Me.ButtonPTNRef.UseVisualStyleBackColor = True
        '
        'TextBoxPTNPath
        '
        Me.TextBoxPTNPath.AccessibleDescription = Nothing
        Me.TextBoxPTNPath.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxPTNPath, "TextBoxPTNPath")
        Me.TextBoxPTNPath.BackgroundImage = Nothing
        Me.TextBoxPTNPath.Font = Nothing
        Me.TextBoxPTNPath.Name = "TextBoxPTNPath"
        '
        'LabelPTNPath
        '
        Me.LabelPTNPath.AccessibleDescription = Nothing
        Me.LabelPTNPath.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelPTNPath, "LabelPTNPath")
        Me.LabelPTNPath.Font = Nothing
        Me.LabelPTNPath.Name = "LabelPTNPath"
        '
        'OptionDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.ButtonPTNRef)
        Me.Controls.Add(Me.TextBoxPTNPath)
        Me.Controls.Add(Me.LabelPTNPath)
        Me.Controls.Add(Me.LabelGreenPath)
        Me.Controls.Add(Me.ButtonErrRef)
        Me.Controls.Add(Me.TextBoxErrPath)
        Me.Controls.Add(Me.LabelErrPath)
        Me.Controls.Add(Me.ButtonGreenRef)
        Me.Controls.Add(Me.ButtonRef)
        Me.Controls.Add(Me.TextBoxGreenPath)
        Me.Controls.Add(Me.TextBoxPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents LabelErrPath As System.Windows.Forms.Label
    Friend WithEvents TextBoxErrPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonErrRef As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef As System.Windows.Forms.Button
    Friend WithEvents LabelGreenPath As System.Windows.Forms.Label
    Friend WithEvents TextBoxGreenPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGreenRef As System.Windows.Forms.Button
    Friend WithEvents ButtonPTNRef As System.Windows.Forms.Button
    Friend WithEvents TextBoxPTNPath As System.Windows.Forms.TextBox
    Friend WithEvents LabelPTNPath As System.Windows.Forms.Label

End Class
