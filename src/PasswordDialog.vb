' Modal dialog that asks for a password and accepts it only when md5.verifyMd5Hash approves the
' typed text against the current Password value. The caller sets Password, and optionally
' MaxLength, then calls the shadowing ShowDialog with a window type, which sets title, description
' and layout. OK checks the entry, and both buttons overwrite Password before closing.
Imports System.Windows.Forms

Public Class PasswordDialog
    Public Enum PasswordWindowType
        ConfirmDebugMode
    End Enum

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Private _Passwd As String
    Public Property Password() As String
        Get
            Return _Passwd
        End Get
        Set(ByVal value As String)
            _Passwd = value
        End Set
    End Property

    ''' <summary>
    ''' Applies to both text boxes, including the confirmation box that ShowDialog keeps hidden.
    ''' </summary>
    Public WriteOnly Property MaxLength() As Integer
        Set(ByVal value As Integer)
            Me.TextBoxPassword.MaxLength = value
            Me.TextBoxChkPwd.MaxLength = value
        End Set
    End Property

    Private _passwordWindowType As PasswordWindowType
    Private Const _rure As String = "[a-zA-Z0-9]" ' small Alphabet, big Alphabet or numbers

    ''' <summary>
    ''' Any type other than ConfirmDebugMode returns Cancel at once, without showing the form.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal PasswordWindowType As PasswordWindowType) As DialogResult
        Dim title As String = ""
        Dim description As String = ""
        Dim FormHeight As Integer = 140
        ' Fixed at False, so the confirmation box and both labels stay hidden and the layout takes
        ' the Else branch.
        Dim visible As Boolean = False
        _passwordWindowType = PasswordWindowType

        Select Case _passwordWindowType
            Case PasswordWindowType.ConfirmDebugMode
                title = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_DEBUGMODE
            Case Else
                Return DialogResult.Cancel
        End Select

        Me.Text = title
        Me.LabelDescription.Text = description
        Me.Height = FormHeight

        Me.TextBoxChkPwd.Visible = visible
        Me.LblPwd.Visible = visible
        Me.LblChk.Visible = visible
        If visible Then
            Dim pos As Integer = LblChk.Left + LblChk.Width + 30
            Me.TextBoxPassword.Left = pos
            Me.TextBoxPassword.Width = Me.Width - (pos + 20)
            Me.TextBoxChkPwd.Left = Me.TextBoxPassword.Left
            Me.TextBoxChkPwd.Width = Me.TextBoxPassword.Width
        Else
            ' Single-box layout with a 20-pixel margin on each side. For example, a 300-pixel form
            ' gives a 260-pixel box at x 20.
            Me.TextBoxPassword.Left = 20
            Me.TextBoxPassword.Width = Me.Width - 40
        End If
        Me.TextBoxPassword.Focus()

        Return MyBase.ShowDialog()
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Select Case _passwordWindowType
            Case PasswordWindowType.ConfirmDebugMode
                ' A mismatch keeps the dialog open and selects the text for retyping. The message
                ' box is shown by EqualsPassword.
                If Not EqualsPassword(TextBoxPassword.Text) Then
                    TextBoxPassword.Focus()
                    TextBoxPassword.SelectAll()
                    Return
                End If
            Case Else

        End Select
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' After OK, Password holds the plain typed text rather than the value it was checked
        ' against. A reused instance therefore needs Password set again before the next
        ' ShowDialog.
        Me.Password = TextBoxPassword.Text
        Me.Close()
    End Sub

    Private Function EqualsPassword(ByVal InputPassword As String) As Boolean
        ' Me.Password is passed as the second argument, so it must hold the expected value before
        ' the dialog is shown.
        If Not md5.verifyMd5Hash(InputPassword, Me.Password) Then
            Common.NeptuneMsgBox(My.Resources.MSG_E_DIFF_PASSWORD, MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Cancel clears Password, so callers should read it only after a result of OK.
        Me.Password = ""
        Me.Close()
    End Sub

End Class
