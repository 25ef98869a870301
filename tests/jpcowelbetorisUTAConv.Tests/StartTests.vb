''' <summary>
''' Drives the main window as a user would: it starts the window and checks the Menu's links, saves
''' folders through the environmental setting dialog, unlocks the debug menu with a key chord, a
''' right click and a password, and opens About before exiting. A DialogRobot answers each dialog
''' the program opens, and its Unexpected, Messages and Pending then show whether the dialogs came
''' in the expected number and order. MenuItem finds menu items by name, both here and in
''' PatternTests.
''' </summary>
Public Class StartTests
    Public Shared Function MenuItem(ByVal main As MDIParent, ByVal name As String) As ToolStripItem
        Dim items As IEnumerable(Of ToolStripItem) = main.MainMenuStrip.Items.Cast(Of ToolStripItem)()
        ' Top-level items plus the drop-down items of each top-level menu item, one level deep;
        ' First throws if no item has the name.
        items = items.Concat(items.OfType(Of ToolStripMenuItem)().SelectMany(Function(m) m.DropDownItems.Cast(Of ToolStripItem)()))
        Return items.First(Function(i) i.Name = name)
    End Function

    <Fact>
    Public Sub MainWindowLoadsTablesAndShowsTheMenuWithItsLinks()
        ' A robot with no answers cancels and records any dialog the start-up opens; Unexpected is
        ' checked after the window is disposed.
        Using robot As New DialogRobot()
            Using main As New MDIParent()
                main.Show()
                ' Lets the window's start-up handlers run so that the Menu child exists.
                Application.DoEvents()
                Dim menu As Form = Assert.Single(main.MdiChildren)
                Dim links As List(Of LinkLabel) = DialogRobot.AllControls(menu).OfType(Of LinkLabel)().ToList()
                Assert.Equal(3, links.Count)
                Assert.All(links, Sub(l) Assert.True(l.Visible AndAlso l.Text <> ""))
                ' Three distinct locations mean no two links sit on the same spot.
                Assert.Equal(3, links.Select(Function(l) l.Location).Distinct().Count())
                Assert.False(MenuItem(main, "DebugMenu").Visible)
            End Using
            Assert.Empty(robot.Unexpected)
        End Using
    End Sub

    <Fact>
    Public Sub EnvironmentalSettingRefusesAMissingFolderAndSavesExistingOnes()
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim setBoxes As Func(Of String, Action(Of Form)) =
            Function(errorFolder) Sub(f)
                                      For Each name As String In {"TextBoxGreenPath", "TextBoxPath", "TextBoxPTNPath"}
                                          ' The three folder boxes get the existing folder; only
                                          ' the error folder box differs between the two fills.
                                          f.Controls.Find(name, True)(0).Text = folder
                                      Next
                                      f.Controls.Find("TextBoxErrPath", True)(0).Text = errorFolder
                                      CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                                  End Sub
        Using main As New MDIParent()
            main.Show()
            ' The first fill names a missing error folder and is refused with a message; after OK,
            ' the settings dialog is on top again and counts as a new dialog for the robot, so the
            ' second fill goes to that same dialog and is saved.
            Using robot As New DialogRobot(setBoxes(IO.Path.Combine(folder, "missing")), DialogRobot.Reply(DialogResult.OK), setBoxes(folder))
                MenuItem(main, "EnvironmentalSettingToolStripMenuItem").PerformClick()
                Assert.Empty(robot.Unexpected)
                Assert.Equal({DialogRobot.Resource("MSG_E_PATHNOTFOUND_ERRCSV")}, robot.Messages)
                Assert.Equal(0, robot.Pending)
            End Using
        End Using

        ' Reloaded from disk, the settings show the folder that the second fill entered.
        Dim saved As New UTAConvProperty()
        saved.Load()
        Assert.Equal(folder, saved.FolderInfo.ErrorFileFolder)
        Assert.Equal(folder, saved.FolderInfo.PetternFileFolder)
    End Sub

    <Fact>
    Public Sub DebugMenuOpensWithThePasswordAfterAltCtrlShiftAndARightClick()
        Dim enter As Func(Of String, Action(Of Form)) = Function(password) Sub(f)
                                                                              f.Controls.Find("TextBoxPassword", True)(0).Text = password
                                                                              CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
                                                                          End Sub
        ' Calls Control's protected On method by name, raising the event without real input.
        Dim raise As Action(Of Control, String, EventArgs) = Sub(c, name, e) GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        Using main As New MDIParent()
            main.Show()
            ' Lowercase y is refused with a message, then uppercase Y is accepted.
            Using robot As New DialogRobot(enter("y"), DialogRobot.Reply(DialogResult.OK), enter("Y"))
                raise(main.MainMenuStrip, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
                ' A right click before the key chord opens no dialog, so no answer has been used
                ' yet.
                Assert.Equal(3, robot.Pending)
                ' Right arrow with Alt, Ctrl and Shift held.
                raise(main, "OnKeyDown", New KeyEventArgs(Keys.Right Or Keys.Alt Or Keys.Control Or Keys.Shift))
                raise(main.MainMenuStrip, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
                Assert.Empty(robot.Unexpected)
                Assert.Equal({DialogRobot.Resource("MSG_E_DIFF_PASSWORD")}, robot.Messages)
                Assert.Equal(0, robot.Pending)
            End Using
            Assert.True(MenuItem(main, "DebugMenu").Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsNameAndVersionAndExitCloses()
        Using main As New MDIParent()
            main.Show()
            Using robot As New DialogRobot(DialogRobot.Reply(DialogResult.OK))
                MenuItem(main, "AboutToolStripMenuItem").PerformClick()
                ' The product name comes from the assembly's AssemblyProductAttribute; Single
                ' throws unless there is exactly one.
                Dim product As String = GetType(MDIParent).Assembly.GetCustomAttributes(GetType(Reflection.AssemblyProductAttribute), False).Cast(Of Reflection.AssemblyProductAttribute)().Single().Product
                Assert.Equal({product & " R1.00.00"}, robot.Messages)
            End Using
            MenuItem(main, "ExitToolStripMenuItem").PerformClick()
            ' Exit disposes the main window while the Using block still holds it.
            Assert.True(main.IsDisposed)
        End Using
    End Sub
End Class
