' The program's windows all run on one thread, so the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal dialogs the program opens, one scripted answer per dialog in the order they
''' appear, the way a user would: typing a file name, pressing a button. It runs on a WinForms timer,
''' so it acts while the program's own modal loop runs. Every message box text is recorded; a
''' dialog with no answer left is recorded and cancelled, and so is one left waiting too long.
''' </summary>
Public NotInheritable Class DialogRobot
    Implements IDisposable

    Private ReadOnly _timer As New Timer With {.Interval = 50}
    Private ReadOnly _answers As New Queue(Of Action(Of Form))
    Private _lastTop As Form
    Private _waitingSince As DateTime = DateTime.MaxValue
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Unexpected As New List(Of String)

    Public Sub New(ByVal ParamArray answers() As Action(Of Form))
        For Each a As Action(Of Form) In answers
            _answers.Enqueue(a)
        Next
        AddHandler _timer.Tick, AddressOf OnTick
        _timer.Start()
    End Sub

    Public ReadOnly Property Pending As Integer
        Get
            Return _answers.Count
        End Get
    End Property

    Private Sub OnTick(ByVal sender As Object, ByVal e As EventArgs)
        Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top Is Nothing OrElse top Is _lastTop AndAlso DateTime.Now < _waitingSince Then
            If top Is Nothing Then _lastTop = Nothing
            Return
        End If
        If top Is _lastTop Then
            Unexpected.Add("no reaction in " & DescribeForm(top))
            top.DialogResult = DialogResult.Cancel
            Return
        End If
        _lastTop = top
        _waitingSince = DateTime.Now.AddSeconds(20)
        Dim text As String = MessageText(top)
        If text IsNot Nothing Then Messages.Add(text)
        If _answers.Count = 0 Then
            Unexpected.Add(DescribeForm(top))
            top.DialogResult = DialogResult.Cancel
        Else
            ' Posted, so that a dialog the answer opens runs outside this tick.
            Dim answer As Action(Of Form) = _answers.Dequeue()
            top.BeginInvoke(New Action(Sub()
                                           Try
                                               answer(top)
                                           Catch ex As Exception
                                               Unexpected.Add(ex.Message & " in " & DescribeForm(top))
                                               top.DialogResult = DialogResult.Cancel
                                           End Try
                                       End Sub))
        End If
    End Sub

    Private Shared Function MessageText(ByVal f As Form) As String
        Dim field As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(field Is Nothing, Nothing, CStr(field.GetValue(f)))
    End Function

    Private Shared Function DescribeForm(ByVal f As Form) As String
        Return f.GetType().Name & " '" & If(MessageText(f), f.Text) & "'"
    End Function

    ''' <summary>A string of the program's own resources, as a message box shows it.</summary>
    Public Shared Function Resource(ByVal key As String) As String
        Return New Resources.ResourceManager("jp.co.welbetor.is.UTAConv.Resources", GetType(MDIParent).Assembly).GetString(key).Replace("@CRLF@", vbCrLf)
    End Function

    Public Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>Closes a message box with the given answer.</summary>
    Public Shared Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(f)
                   If MessageText(f) Is Nothing Then Throw New InvalidOperationException("not a message box")
                   f.DialogResult = result
               End Sub
    End Function

    ''' <summary>Presses the named button of one of the program's forms.</summary>
    Public Shared Function Press(ByVal buttonName As String) As Action(Of Form)
        Return Sub(f) CType(f.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Function

    ''' <summary>Types a full path into a file dialog's name box and presses Open or Save.</summary>
    Public Shared Function ChooseFile(ByVal path As String) As Action(Of Form)
        Return Sub(f)
                   Dim all As List(Of Control) = AllControls(f).ToList()
                   all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   all.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>Confirms a folder browser, which opens at the folder the program chose.</summary>
    Public Shared Function ChooseFolder() As Action(Of Form)
        Return Sub(f)
                   If MessageText(f) IsNot Nothing Then Throw New InvalidOperationException("not a folder browser")
                   AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
               End Sub
    End Function

    ''' <summary>Runs the program's message loop until every answer is used.</summary>
    Public Sub WaitForAnswers(Optional ByVal seconds As Integer = 30)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While _answers.Count > 0 AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Stop()
        _timer.Dispose()
    End Sub
End Class
