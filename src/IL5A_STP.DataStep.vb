' Keeps a set of program patterns together with a list of pattern numbers, and moves the set to
' and from XML files. Through Initialize, a new instance holds one default PatternData and the
' number list {1`}`; Clone and Load both start from that state. Load parses with XmlDocument,
' deserializes, and copies the result into the current instance. Save writes the whole set, and
' SavePattern_One writes one chosen pattern through a save dialog. IsPatternON tests a parameter
' array against a threshold, and GetComparePtnNo turns a bit mask into pattern numbers.
Imports System.Xml.Serialization

Partial Public Interface IL5A_STP
    Inherits Xml.Serialization.IXmlSerializable

#Region "CLASS"
    Class L5A_DataStep
        Implements ICloneable

        Private _patternnum As List(Of Integer)
        Private _modified As Boolean

        <Xml.Serialization.XmlIgnore()> _
        Public Property Modified() As Boolean
            Get
                Return Me._modified
            End Get
            Set(ByVal value As Boolean)
                Me._modified = value
            End Set
        End Property

        Private _patterndata() As PatternData

        Public Property PatternNum() As List(Of Integer)
            Get
                Return Me._patternnum
            End Get
            Set(ByVal value As List(Of Integer))
                Me._patternnum = value
            End Set
        End Property

        Public Property PatternDatas() As PatternData()
            Get
                Return _patterndata
            End Get
            Set(ByVal value As PatternData())
                _patterndata = value
            End Set
        End Property

        Public Sub New()
            Initialize()
        End Sub

        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone

            Dim stepData As New IL5A_STP.L5A_DataStep

            ' Needs _patterndata to be set. The resized array replaces the default entry created
            ' by the copy's constructor, and each pattern is deep-copied through its own Clone.
            ReDim stepData.PatternDatas(_patterndata.Length - 1)
            For intCounter As Integer = 0 To _patterndata.Length - 1
                stepData.PatternDatas(intCounter) = DirectCast(_patterndata(intCounter).Clone, IL5A_STP.PatternData)
            Next

            ' The copy already holds {1`}` from its constructor, so clearing first keeps its list
            ' equal to the source rather than one entry longer.
            stepData.PatternNum.Clear()
            For loop1 As Integer = 0 To PatternNum.Count - 1
                stepData.PatternNum.Add(PatternNum(loop1))
            Next

            stepData._modified = _modified

            Return stepData

        End Function

        ''' <summary>
        ''' Returns True unless the first parameter whose key equals CheckParam says otherwise, and
        ''' stays True when no key matches. For "PNO_SEG_TIME" the text is compared as a string:
        ''' DefaultData 0 and "0" give False. Any other key is converted with CSng: DefaultData 3
        ''' with "2" gives False, while "3" or "3.5" give True. Text that CSng cannot convert
        ''' throws.
        ''' </summary>
        Public Function IsPatternON(ByVal ParamInfo() As IL5A_PAR.ParameterInfomation, _
                                    ByVal CheckParam As String, _
                                    ByVal DefaultData As Integer) As Boolean
            Dim RetBool As Boolean
            RetBool = True
            For loopcounter As Integer = 0 To ParamInfo.Length - 1
                If ParamInfo(loopcounter).paraKeyName.Equals(CheckParam) Then
                    If CheckParam.Equals("PNO_SEG_TIME") Then
                        'TIMEの場合
                        If ParamInfo(loopcounter).ParaData.Equals(DefaultData.ToString()) Then
                            'TIMEのデフォルト設定の場合
                            RetBool = False
                        Else

                        End If
                    Else
                        'EVTDの場合
                        If CSng(ParamInfo(loopcounter).ParaData) < DefaultData Then
                            'EVTDの点数指定に満たない場合
                            RetBool = False
                        Else

                        End If
                    End If

                    Exit For
                End If
            Next
            Return RetBool
        End Function

        ''' <summary>
        ''' Lists the 1-based positions of the set bits among the lowest LoopCount bits. Example:
        ''' PtnNo 5 (binary 101) with LoopCount 4 gives {1, 3}. It returns Nothing, not an empty
        ''' array, when no bit is set. lngNum doubles on each pass, so a LoopCount above 30
        ''' overflows Integer.
        ''' </summary>
        Private Function GetComparePtnNo(ByVal PtnNo As Integer,
                                        ByVal LoopCount As Integer) As Integer()
            Dim lngIndex As Integer
            Dim lngNum As Integer = 1
            Dim RetValue() As Integer

            RetValue = Nothing
            lngIndex = 0
            For index As Integer = 1 To LoopCount Step 1
                If (PtnNo And lngNum) Then
                    ReDim Preserve RetValue(lngIndex)
                    RetValue(lngIndex) = index
                    lngIndex = lngIndex + 1
                End If
                lngNum = lngNum * 2
            Next

            Return RetValue
        End Function

        ''' <summary>
        ''' A missing file returns False before anything changes. Fields are assigned only after
        ''' Deserialize succeeds, so a parse or deserialize error returns False and leaves this
        ''' instance as it was.
        ''' </summary>
        Public Function Load(ByVal Path As String) As Boolean

            If (Not IO.File.Exists(Path)) Then
                Return False
            End If

            Dim retFlg As Boolean
            Dim StepData As New L5A_DataStep

            Dim objReader As IO.StreamReader = Nothing
            Dim xserializer As Xml.Serialization.XmlSerializer
            Try

                Dim xdoc As New Xml.XmlDocument
                ' With no resolver, external DTDs and entities are not fetched. PreserveWhitespace
                ' keeps whitespace text nodes, so string values read back as written.
                xdoc.XmlResolver = Nothing
                xdoc.PreserveWhitespace = True
                xdoc.Load(Path)
                Dim xreader = New Xml.XmlNodeReader(xdoc.DocumentElement)

                xserializer = New Xml.Serialization.XmlSerializer(GetType(L5A_DataStep))
                StepData = DirectCast(xserializer.Deserialize(xreader), L5A_DataStep)

                Me.PatternDatas = StepData.PatternDatas

                Me.PatternNum.Clear()
                ' Starts at 1 because XmlSerializer appends the file's numbers to the list that
                ' the new object's constructor already filled with {1`}`. Example: a file holding
                ' {2,3} deserializes to {1,2,3}, and this instance gets {2,3}.
                For loop1 As Integer = 1 To StepData.PatternNum.Count - 1
                    Me.PatternNum.Add(StepData.PatternNum(loop1))
                Next

                retFlg = True

            Catch ex As Exception
                retFlg = False
            Finally
                If Not (IsNothing(objReader)) Then
                    objReader.Close()
                    objReader.Dispose()
                End If
                xserializer = Nothing
                StepData = Nothing
            End Try

            Return retFlg
        End Function

        ''' <summary>
        ''' Works like the parameter Save: the old file is deleted outside Try, and a serialization
        ''' error returns False with no file left behind.
        ''' </summary>
        Public Function Save(ByVal Path As String) As Boolean
            If IO.File.Exists(Path) Then
                My.Computer.FileSystem.DeleteFile(Path)
            End If

            Dim objWriter As IO.StreamWriter = Nothing
            Try
                Dim xserializer As New Xml.Serialization.XmlSerializer(GetType(L5A_DataStep))
                objWriter = New IO.StreamWriter(Path)
                xserializer.Serialize(objWriter, Me)

                Return True
            Catch ex As Exception
                Return False
            Finally
                If Not (IsNothing(objWriter)) Then
                    objWriter.Close()
                End If
            End Try

        End Function

        Public Sub Copy(ByVal sourceIndex As Integer, ByVal destinationIndex As Integer)

        End Sub

        ''' <summary>
        ''' The constructor calls this, so every new instance starts with one new PatternData,
        ''' PatternNum = {1`}` and a cleared dirty flag.
        ''' </summary>
        Public Sub Initialize()
            _modified = False
            ReDim _patterndata(0)
            For loopcounter As Integer = 0 To _patterndata.Length - 1
                _patterndata(loopcounter) = New PatternData
            Next
            _patternnum = New List(Of Integer)
            _patternnum.Add(1)
        End Sub

        Public Function GetFileName() As String
            Return Me.GetType.Name() & ".xml"
        End Function

        Public Enum PatternSelectType
            OnePatternFileSave
            OnePatternFileRead
            AllPatternFileSave
            AllPatternFileRead
            ComparePatternFile
            CSVPatternFileSave
            CSVPatternFileSaveALL
            PrintPattern
            PrintPreviewPattern
            AddPattern
            DelPattern
            CopyPattern
            OneUploadPattern
            AllUploadPattern
            OneDownloadPattern
            AllDownloadPattern
            ComparePatternLL50A
            DelPatternLL50A
            ComparePatternFile_Kobetsu
        End Enum

        ''' <summary>
        ''' Uses the first pattern whose PTN_No equals PatternNo. When none matches, index stays 0
        ''' and the first pattern is saved. It returns False when that pattern has no PROG_STAT
        ''' parameters or when the dialog is cancelled.
        ''' </summary>
        Public Function SavePattern_One(ByVal PatternNo As Integer, ByVal IsUP5 As Boolean, ByVal PatternFolder As String) As Boolean
            Dim flg As Boolean = False
            Dim index As Integer = 0
            For loopcounter As Integer = 0 To _patterndata.Count - 1
                If _patterndata(loopcounter).PTN_No = PatternNo Then
                    index = loopcounter
                    Exit For
                End If
            Next
            If IsNothing(_patterndata(index)) Then Return False
            If IsNothing(_patterndata(index).PROG_STAT.paramInfo) Then Return False

            Dim filter As String = My.Resources.FILEDIALOG_FILTER_PTN5
            If Not IsUP5 Then
                filter = My.Resources.FILEDIALOG_FILTER_PTN3
            End If

            'ファイルの保存
            Dim sfdlg As New SaveFileDialog
            sfdlg.InitialDirectory = PatternFolder
            sfdlg.Filter = filter
            ' FilterIndex counts from 1, so 2 preselects the second entry of the filter string.
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            sfdlg.FilterIndex = 2
            sfdlg.RestoreDirectory = True
            If (sfdlg.ShowDialog() = DialogResult.OK) Then
                flg = _patterndata(index).Save(sfdlg.FileName)
            End If
            Return flg
        End Function

    End Class

#End Region

End Interface
