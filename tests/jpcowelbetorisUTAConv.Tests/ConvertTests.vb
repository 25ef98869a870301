''' <summary>
''' Drives the converter end to end through its main window. The helpers build old-format and
''' enhanced parameter files as binary records, open them through the file-select link, and answer
''' each dialog in turn with a DialogRobot built from a queue of actions. Results are then read back
''' from the saved archive's parameter XML, the error list rows, the error CSV and the temp folder.
''' Other tests cover refusal of a file whose model does not match its extension, the save dialog's
''' proposal and checks, and printing of the error list.
''' </summary>
Public Class ConvertTests
    ''' <summary>
    ''' Raises LinkClicked as a user click would by calling the protected OnLinkClicked through
    ''' reflection with the label's first link. The main window must already have an MDI child
    ''' holding a LinkLabel of that name, or First throws.
    ''' </summary>
    Public Shared Sub ClickLink(ByVal main As MDIParent, ByVal name As String)
        Dim link As LinkLabel = DialogRobot.AllControls(main.MdiChildren(0)).OfType(Of LinkLabel)().First(Function(l) l.Name = name)
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(link, {New LinkLabelLinkClickedEventArgs(link.Links(0))})
    End Sub

    ''' <summary>
    ''' Each test gets its own new temp folder, so archives and CSV files from different tests
    ''' cannot collide.
    ''' </summary>
    Public Shared Function NewFolder() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
    End Function

    Public Shared Function WriteFile(ByVal path As String, ByVal record As ValueType) As String
        Dim fno As Integer = FreeFile()
        FileOpen(fno, path, OpenMode.Binary)
        ' Record number -1 writes at the current position, which is the start of the file just
        ' opened.
        FilePut(fno, record, -1)
        FileClose(fno)
        Return path
    End Function

    ''' <summary>An old-format parameter file; words are (index, value) pairs of lINFO.</summary>
    Public Shared Function NormalFile(ByVal model As String, ByVal ParamArray words() As Integer) As Green.typeNormalParameterFile
        Dim file As New Green.typeNormalParameterFile
        file.sKATASIKI = model
        ' The arrays are sized before use because the record is written with FilePut; lINFO holds
        ' indexes 0 to 1299 and uROMUSR holds 0 to 7.
        ReDim file.lINFO(1299)
        ReDim file.uROMUSR(7)
        ' Words are taken in pairs, so (204, 1234) sets lINFO(204) to 1234; an odd count makes
        ' words(i + 1) run past the end.
        For i As Integer = 0 To words.Length - 1 Step 2
            file.lINFO(words(i)) = words(i + 1)
        Next
        Return file
    End Function

    ''' <summary>The parameter values saved in an archive, by key.</summary>
    Public Shared Function SavedParameters(ByVal archivePath As String) As Dictionary(Of String, String)
        Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(archivePath)
            Dim doc As Xml.Linq.XDocument = Xml.Linq.XDocument.Load(archive.GetEntry("L5A_DataParameter.xml").Open())
            ' ToDictionary throws on a repeated key, so a key saved twice fails the calling test,
            ' as does an entry lacking either element.
            Return doc.Descendants("ParameterInfomation").ToDictionary(Function(p) p.Element("paraKeyName").Value, Function(p) p.Element("ParaData").Value)
        End Using
    End Function

    ''' <summary>Reads the error list of ErrorDialog, then closes it.</summary>
    Public Shared Function ReadErrorList(ByVal rows As List(Of String())) As Action(Of Form)
        ' The rows list is captured, so the test can read it after the dialog has closed;
        ' SubItems(0) carries the item text, so each row starts with the first column.
        Return Sub(f)
                   For Each item As ListViewItem In CType(f.Controls.Find("ListView1", True)(0), ListView).Items
                       rows.Add(item.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
                   Next
                   CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub OldUT550FileIsConvertedListedAndSaved()
        Dim folder As String = NewFolder()
        ' Words: TMR1 1234, FL 12.5, ACT 1, SP 40000 (out of range), DO1 source D0205, DO1 relay 5001.
        Dim source As String = WriteFile(IO.Path.Combine(folder, "loop.5td"), NormalFile("UT550-12", 204, 1234, 205, 125, 206, 1, 207, 40000, 1100, 205, 1105, 5001))
        Dim target As String = IO.Path.Combine(folder, "loop.uta")
        Dim errorRows As New List(Of String())
        ' One second is taken off so a temp file rewritten in the same second still compares as
        ' later at the check below.
        Dim started As DateTime = DateTime.Now.AddSeconds(-1)
        Using main As New MDIParent()
            main.Show()
            StartTests.MenuItem(main, "DebugDataToolStripMenuItem").PerformClick()
            ' Answers in dialog order: pick the source, acknowledge the message that names the
            ' model, read and close the error list, agree to save, pick the target.
            Using robot As New DialogRobot(DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK), ReadErrorList(errorRows),
                                           DialogRobot.Reply(DialogResult.Yes), DialogRobot.ChooseFile(target))
                ClickLink(main, "LinkLabelFileSelect")
                Assert.Empty(robot.Unexpected)
                Assert.Equal(0, robot.Pending)
                Assert.Contains("MODEL0-120-10-00", robot.Messages(0))
            End Using
        End Using

        Dim saved As Dictionary(Of String, String) = SavedParameters(target)
        Assert.Equal("1234", saved("PNO_TMR1"))
        Assert.Equal("125", saved("PNO_FL_L1"))
        Assert.Equal("1", saved("PNO_ACT_L1"))
        ' SP was written as 40000, which is out of range; it is saved as 0 and reported in the
        ' single error row checked below.
        Assert.Equal("0", saved("PNO_SP_L1"))
        Assert.Equal("103", saved("PNO_DO1_SEL"))
        Assert.Equal("41", saved("PNO_DO1S_E0"))
        Dim errorRow As String() = Assert.Single(errorRows)
        ' Columns are number, key, old value, key, new value and the error type text.
        Assert.Equal({"1", "SP", "40000", "SP", "0", DialogRobot.Resource("CONV_ERRTYPE_LIMITOVER")}, errorRow)
        Dim settings As New UTAConvProperty()
        ' Settings are loaded again from disk to find the folders where the conversion wrote its
        ' CSV and temp files.
        settings.Load()
        ' The error CSV name begins with the source's base name "loop" followed by an underscore.
        Dim csv As String = Assert.Single(IO.Directory.GetFiles(settings.FolderInfo.ErrorFileFolder, "loop_*.csv"))
        Assert.Contains("SP,40000,SP,0", IO.File.ReadAllText(csv))
        For Each name As String In {"GREEN.csv", "UTAdvancedWrite.csv", "UTAdvancedRead.csv"}
            Assert.True(IO.File.GetLastWriteTime(IO.Path.Combine(settings.FolderInfo.TempFolder, name)) > started, name)
        Next
    End Sub
    ''' <summary>
    ''' Takes the document from the print dialog, cancels it, and prints up to ten pages through the
    ''' handlers the program joined to the document, as a printer would; Mono prints only to an
    ''' installed printer.
    ''' </summary>
    <Fact>
    Public Sub ErrorListRecordTallerThanAPageIsPrintedOnce()
        ' The second field holds 3000 digits, making the first record taller than one page; the
        ' second record is short.
        Dim csv As String = IO.Path.Combine(NewFolder(), "loop_1.csv")
        IO.File.WriteAllText(csv, "NO,a,b,c,d,e" & vbCrLf & "1,SP," & New String("9"c, 3000) & ",SP,0,x" & vbCrLf & "2,SP,1,SP,0,x" & vbCrLf)
        Dim document As Drawing.Printing.PrintDocument = Nothing
        Using dialog As New ErrorDialog With {.csvPath = csv, .filePath = "loop.5td"}
            dialog.Show()
            Using robot As New DialogRobot(Sub(f)
                                               ' The document is taken from the private "owner"
                                               ' field of the dialog form, and Cancel keeps
                                               ' anything from reaching a printer.
                                               document = CType(f.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), PrintDialog).Document
                                               f.DialogResult = DialogResult.Cancel
                                           End Sub)
                CType(dialog.Controls.Find("ButtonPrint", True)(0), Button).PerformClick()
            End Using
            Dim pages As Integer = 0
            Dim page As Drawing.Printing.PrintPageEventArgs
            ' 850 by 1100 matches an 8.5 by 11 inch page in the hundredths of an inch that
            ' printing uses; the margin rectangle stops 40 units short of the bottom.
            Using paper As New Drawing.Bitmap(850, 1100), graphics As Drawing.Graphics = Drawing.Graphics.FromImage(paper)
                Do
                    page = New Drawing.Printing.PrintPageEventArgs(graphics, New Drawing.Rectangle(0, 0, 850, 1060), New Drawing.Rectangle(0, 0, 850, 1100), Nothing)
                    ' Calling the protected OnPrintPage raises PrintPage to whatever handlers the
                    ' program attached.
                    GetType(Drawing.Printing.PrintDocument).GetMethod("OnPrintPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(document, {page})
                    pages += 1
                Loop While page.HasMorePages AndAlso pages < 10
            End Using
            ' Two pages means the tall record is printed once and the short one follows, rather
            ' than the tall record repeating.
            Assert.Equal(2, pages)
        End Using
    End Sub
    <Fact>
    Public Sub FileWhoseModelDoesNotMatchItsExtensionIsRefused()
        Dim folder As String = NewFolder()
        ' The .4td extension does not match the UT550 model recorded inside, so reading should be
        ' refused after one message.
        Dim source As String = WriteFile(IO.Path.Combine(folder, "mismatch.4td"), NormalFile("UT550-12", 204, 1234))
        Using main As New MDIParent()
            main.Show()
            Using robot As New DialogRobot(DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK))
                ClickLink(main, "LinkLabelFileSelect")
                Assert.Empty(robot.Unexpected)
                Assert.Equal({DialogRobot.Resource("MSG_E_CONVERTFILE_READ")}, robot.Messages)
            End Using
        End Using
        ' Only the source remains, so a refused file leaves no archive or other output in its
        ' folder.
        Assert.Equal({source}, IO.Directory.GetFiles(folder))
    End Sub

    <Fact>
    Public Sub SaveDialogProposesTheArchiveNameAsksBeforeDiscardingAndRefusesOtherExtensions()
        Dim folder As String = NewFolder()
        Dim source As String = WriteFile(IO.Path.Combine(folder, "plain.5td"), NormalFile("UT550-12", 204, 1234))
        Dim proposed As String = Nothing
        ' The editable combo box in the save dialog holds the proposed file name; the button is
        ' found by its "Cancel" text.
        Dim cancel As Action(Of Form) = Sub(f)
                                            Dim all As List(Of Control) = DialogRobot.AllControls(f).ToList()
                                            proposed = all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text
                                            all.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick()
                                        End Sub
        Using main As New MDIParent()
            main.Show()
            ' Order: pick source, acknowledge, agree to save, cancel the save dialog, decline to
            ' discard the data, pick plain.txt, acknowledge the extension message, pick plain.uta.
            ' A single TMR1 word gives no out-of-range values, so no error list is queued.
            Using robot As New DialogRobot(DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK), DialogRobot.Reply(DialogResult.Yes),
                                           cancel, DialogRobot.Reply(DialogResult.No),
                                           DialogRobot.ChooseFile(IO.Path.Combine(folder, "plain.txt")), DialogRobot.Reply(DialogResult.OK),
                                           DialogRobot.ChooseFile(IO.Path.Combine(folder, "plain.uta")))
                ClickLink(main, "LinkLabelFileSelect")
                Assert.Empty(robot.Unexpected)
                Assert.Equal(0, robot.Pending)
                ' Messages(2) is the discard question asked after the save dialog was cancelled,
                ' and Messages(3) is the wrong-extension notice.
                Assert.Equal(DialogRobot.Resource("MSG_Q_DISPOSE_CONVERTDATA"), robot.Messages(2))
                Assert.Equal(DialogRobot.Resource("MSG_N_DIFF_FILEEXTENTION"), robot.Messages(3))
            End Using
        End Using
        Assert.Equal("plain.uta", proposed)
        Assert.Equal("1234", SavedParameters(IO.Path.Combine(folder, "plain.uta"))("PNO_TMR1"))
        ' The refused .txt name must leave no file behind; only the later .uta save is written.
        Assert.False(IO.File.Exists(IO.Path.Combine(folder, "plain.txt")))
    End Sub

    ''' <summary>An enhanced parameter file; words are (index, value) pairs of lData.</summary>
    Public Shared Function EnhancedFile(ByVal system As Integer, ByVal ParamArray words() As Integer) As Green.typeEnhanceParameterFile
        Dim file As New Green.typeEnhanceParameterFile
        ' A value above &H7FFF is stored as its negative 16-bit form; &H8003 (32771) becomes 32771
        ' - 65536 = -32765.
        file.uModelInfo.lSystem = If(system > &H7FFF, system - &H10000, system)   ' stored sign-extended
        ReDim file.sTitleName(2)
        ReDim file.sTitle(1)
        ' lData holds indexes 0 to 1299 and is filled from the word pairs as in NormalFile.
        ReDim file.lData(1299)
        ReDim file.uUsr(7)
        For i As Integer = 0 To words.Length - 1 Step 2
            file.lData(words(i)) = words(i + 1)
        Next
        Return file
    End Function

    ''' <summary>Converts one file through the menu, answering every dialog, and returns the saved values.</summary>
    Private Shared Function ConvertAndSave(ByVal source As String, ByVal target As String, ByVal errorRows As List(Of String()), ByVal noDefaultLadder As Boolean) As Dictionary(Of String, String)
        ' The error list answer is always queued, so each source must yield at least one error
        ' row.
        Dim answers As New List(Of Action(Of Form)) From {DialogRobot.ChooseFile(source), DialogRobot.Reply(DialogResult.OK), ReadErrorList(errorRows)}
        ' Where CTLMD is not 0, the missing default ladder program is reported before the save question.
        If noDefaultLadder Then answers.Add(DialogRobot.Reply(DialogResult.OK))
        answers.AddRange({DialogRobot.Reply(DialogResult.Yes), DialogRobot.ChooseFile(target)})
        Using main As New MDIParent()
            main.Show()
            Using robot As New DialogRobot(answers.ToArray())
                ClickLink(main, "LinkLabelFileSelect")
                ' The failure text joins unexpected dialogs and every message shown, so a mismatch
                ' in the queued answers can be traced.
                Assert.True(robot.Unexpected.Count = 0 AndAlso robot.Pending = 0, String.Join(" | ", robot.Unexpected.Concat(robot.Messages)))
            End Using
        End Using
        Return SavedParameters(target)
    End Function

    <Fact>
    Public Sub EnhancedUT350FileIsConverted()
        Dim folder As String = NewFolder()
        ' The same words as the UT550 case, minus the DO1 relay; the system word is passed as
        ' given, and ConvertAndSave is told a default-ladder message comes before the save
        ' question.
        Dim source As String = WriteFile(IO.Path.Combine(folder, "ut3.t3d"), EnhancedFile(&H8003, 204, 1234, 205, 125, 206, 1, 207, 40000, 1100, 205))
        Dim errorRows As New List(Of String())
        Dim saved As Dictionary(Of String, String) = ConvertAndSave(source, IO.Path.Combine(folder, "ut3.utb"), errorRows, True)
        Assert.Equal("1234", saved("PNO_TMR1"))
        Assert.Equal("125", saved("PNO_FL_L1"))
        Assert.Equal("1", saved("PNO_ACT_L1"))
        Assert.Equal("103", saved("PNO_DO1_SEL"))
        Assert.Equal({"1", "SP", "40000", "SP", "0", DialogRobot.Resource("CONV_ERRTYPE_LIMITOVER")}, Assert.Single(errorRows))
    End Sub

    <Fact>
    Public Sub OldUP550FileIsConverted()
        Dim folder As String = NewFolder()
        ' A UP550 model with the same words as the UT550 case gives the same saved values and
        ' error row, with no default-ladder message.
        Dim source As String = WriteFile(IO.Path.Combine(folder, "up5.5pd"), NormalFile("UP550-01", 204, 1234, 205, 125, 206, 1, 207, 40000, 1100, 205, 1105, 5001))
        Dim errorRows As New List(Of String())
        Dim saved As Dictionary(Of String, String) = ConvertAndSave(source, IO.Path.Combine(folder, "up5.upa"), errorRows, False)
        Assert.Equal("1234", saved("PNO_TMR1"))
        Assert.Equal("125", saved("PNO_FL_L1"))
        Assert.Equal("1", saved("PNO_ACT_L1"))
        Assert.Equal("103", saved("PNO_DO1_SEL"))
        Assert.Equal("41", saved("PNO_DO1S_E0"))
        Assert.Equal({"1", "SP", "40000", "SP", "0", DialogRobot.Resource("CONV_ERRTYPE_LIMITOVER")}, Assert.Single(errorRows))
    End Sub
End Class
