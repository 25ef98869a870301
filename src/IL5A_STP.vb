' Defines the pattern data model. Each PatternData bundles a name, a number, a locale ID, a
' BaseParameter holding thirteen fixed keys, a DataSTAT and an array of DataSEG, and each of these
' wraps an array of ParameterInfomation. Construction builds a complete default tree, and each
' Clone copies it down to individual parameter entries. PatternData.Save and Load carry the whole
' tree through XmlSerializer. PatternSettings keeps display colours as Color values but exposes
' them as ARGB integers, next to two visibility switches.
Partial Public Interface IL5A_STP

#Region "ENUM"
    Enum MaxSegCheckType
        MakePattern
        PatternCopy
        InsertSegment
        OnePatternRead
        AllPatternRead
        OnePatternUpload
        AllPatternUpload
        OnePatternDownload
        AllPatternDownload
        FullDownload
    End Enum

    Enum SegCheckType
        InsertSegment
        OnePatternRead
        AllPatternRead
        OnePatternUpload
        AllPatternUpload
        AllUpload
        OnePatternDownload
        AllPatternDownload
        AllDownload
    End Enum
#End Region

#Region "STRUCTURE"
    Structure PatternSelectData
        Dim PatternName As String
        Dim SegNum As Integer
    End Structure
#End Region

#Region "CLASS"
    
    Class PatternSettings

        Private _timeColor As Color
        ''' <summary>
        ''' Each colour converts with Color.FromArgb on set and ToArgb on get, so an Integer round
        ''' trip keeps alpha. Example: Color.Blue is stored and returned as &amp;HFF0000FF, which is
        ''' negative as a signed Integer.
        ''' </summary>
        Public Property TimeEventColor() As Integer
            Get
                Return _timeColor.ToArgb()
            End Get
            Set(ByVal value As Integer)
                _timeColor = Color.FromArgb(value)
            End Set
        End Property

        Private _line1Color As Color
        Public Property Line1Color() As Integer
            Get
                Return _line1Color.ToArgb()
            End Get
            Set(ByVal value As Integer)
                _line1Color = Color.FromArgb(value)
            End Set
        End Property

        Private _line2Color As Color
        Public Property Line2Color() As Integer
            Get
                Return _line2Color.ToArgb()
            End Get
            Set(ByVal value As Integer)
                _line2Color = Color.FromArgb(value)
            End Set
        End Property

        Private _backColor As Color
        Public Property BackColor() As Integer
            Get
                Return _backColor.ToArgb()
            End Get
            Set(ByVal value As Integer)
                _backColor = Color.FromArgb(value)
            End Set
        End Property

        Private _pveventVisible As Boolean
        Public Property PVEventVisible() As Boolean
            Get
                Return Me._pveventVisible
            End Get
            Set(ByVal value As Boolean)
                Me._pveventVisible = value
            End Set
        End Property

        Private _timeeventVisible As Boolean
        Public Property TimeEventVisible() As Boolean
            Get
                Return Me._timeeventVisible
            End Get
            Set(ByVal value As Boolean)
                Me._timeeventVisible = value
            End Set
        End Property

        ''' <summary>
        ''' New calls this, so any instance starts from these colours and flags, and only properties
        ''' set afterwards differ.
        ''' </summary>
        Public Sub Initialize()
            Me.TimeEventColor = Color.Blue.ToArgb
            Me.Line1Color = Color.Black.ToArgb
            Me.Line2Color = Color.Green.ToArgb
            Me.BackColor = Color.White.ToArgb
            PVEventVisible = True
            TimeEventVisible = True
        End Sub

        Public Sub New()
            Me.Initialize()
        End Sub
    End Class

    ''' <summary>
    ''' Holds one ParameterInfomation per fixed key name, looked up by exact key text. KeyNames
    ''' reports the constructor's list even after the whole array is replaced through Parameter().
    ''' </summary>
    Class BaseParameter
        Implements ICloneable

        Private _paramInfo() As IL5A_PAR.ParameterInfomation
        Private _keynames() As String
        Public ReadOnly Property KeyNames() As String()
            Get
                Return _keynames
            End Get
        End Property

        ''' <summary>
        ''' Searches entries in order with a case-sensitive match on paraKeyName. Get returns
        ''' Nothing for an unknown key. Set replaces the matching entry in place and does nothing
        ''' when no entry has that key, so it never grows the array.
        ''' </summary>
        Public Overloads Property Parameter(ByVal KeyName As String) As IL5A_PAR.ParameterInfomation
            Get
                Dim retval As IL5A_PAR.ParameterInfomation = Nothing
                For loopcounter As Integer = 0 To _paramInfo.Count - 1
                    ' Every entry needs a non-Nothing paraKeyName, because Equals is called on it.
                    If _paramInfo(loopcounter).paraKeyName.Equals(KeyName) Then
                        retval = _paramInfo(loopcounter)
                        Exit For
                    End If
                Next
                Return retval
            End Get
            Set(ByVal value As IL5A_PAR.ParameterInfomation)
                For loopcounter As Integer = 0 To _paramInfo.Count - 1
                    If _paramInfo(loopcounter).paraKeyName.Equals(KeyName) Then
                        _paramInfo(loopcounter) = value
                        Exit For
                    End If
                Next
            End Set
        End Property

        ''' <summary>
        ''' Default access by key, the same as Parameter(KeyName).
        ''' </summary>
        Default Public Property Item(ByVal KeyName As String) As IL5A_PAR.ParameterInfomation
            Get
                Return Parameter(KeyName)
            End Get
            Set(ByVal value As IL5A_PAR.ParameterInfomation)
                Parameter(KeyName) = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live array, not a copy. Setting swaps the whole array, and later key lookups
        ''' search the new one.
        ''' </summary>
        Public Overloads Property Parameter() As IL5A_PAR.ParameterInfomation()
            Get
                Return _paramInfo
            End Get
            Set(ByVal value As IL5A_PAR.ParameterInfomation())
                Me._paramInfo = value
            End Set
        End Property

        ''' <summary>
        ''' Builds entries in _keynames order, each with only its key set. It has to run after
        ''' _keynames is assigned, since both the length and the names come from there.
        ''' </summary>
        Private Sub Initialize()
            ReDim _paramInfo(_keynames.Count - 1)
            For loopcounter As Integer = 0 To _paramInfo.Count - 1
                _paramInfo(loopcounter) = New IL5A_PAR.ParameterInfomation
                _paramInfo(loopcounter).paraKeyName = _keynames(loopcounter)
            Next
        End Sub

        ''' <summary>
        ''' Deep-copies entries through ParameterInfomation.Clone. The key list needs no copy,
        ''' because the new instance's constructor sets the same fixed list. When no array is set,
        ''' the copy keeps the default entries its constructor built.
        ''' </summary>
        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone
            Dim basedata As New BaseParameter
            If Not IsNothing(_paramInfo) Then
                ReDim basedata._paramInfo(UBound(_paramInfo))

                For loop1 As Integer = 0 To UBound(_paramInfo) Step 1
                    basedata._paramInfo(loop1) = New IL5A_PAR.ParameterInfomation
                    basedata._paramInfo(loop1) = DirectCast(_paramInfo(loop1).Clone, IL5A_PAR.ParameterInfomation)
                Next
            End If


            Return basedata
        End Function

        ''' <summary>
        ''' True when both sides hold the same PNO_SYS_PROG text, compared exactly, so "1" and "01"
        ''' differ. Both sides need that key and this side's ParaData must be set, or the call
        ''' throws; Nothing on the other side only yields False.
        ''' </summary>
        Public Function checkSYS_PROG(ByVal tempBase As BaseParameter) As Boolean
            Return Me.Parameter("PNO_SYS_PROG").ParaData.Equals(tempBase.Parameter("PNO_SYS_PROG").ParaData)
        End Function


        ''' <summary>
        ''' Thirteen keys, whose order fixes the order of entries in the parameter array.
        ''' </summary>
        Public Sub New()
            _keynames = New String() {"PNO_SYS_MODEL", "PNO_SYS_PROG", "PNO_PARA_VER", "PNO_PROG_SEGT", _
                                      "PNO_PV_DP_L1", "PNO_PV_RH_L1", "PNO_PV_RL_L1", _
                                      "PNO_PV_DP_L2", "PNO_PV_RH_L2", "PNO_PV_RL_L2", _
                                      "PNO_PRG_PTN2_TRA", "PNO_ZON_L1", "PNO_PROG_TMU"}
            Me.Initialize()
        End Sub
    End Class

    ''' <summary>
    ''' Unlike BaseParameter, this starts with no array at all. Clone deep-copies the entries when
    ''' they are present and leaves the copy's array Nothing otherwise.
    ''' </summary>
    Class DataSEG
        Implements ICloneable

        Public paramInfo() As IL5A_PAR.ParameterInfomation

        Public Sub New()
            Me.Initialize()
        End Sub

        Private Sub Initialize()
            paramInfo = Nothing
        End Sub

        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone
            Dim segdata As New DataSEG
            If Not IsNothing(paramInfo) Then
                ReDim segdata.paramInfo(UBound(paramInfo))

                For loop1 As Integer = 0 To UBound(paramInfo) Step 1
                    segdata.paramInfo(loop1) = New IL5A_PAR.ParameterInfomation
                    segdata.paramInfo(loop1) = DirectCast(paramInfo(loop1).Clone, IL5A_PAR.ParameterInfomation)
                Next
            End If


            Return segdata
        End Function


    End Class

    ''' <summary>
    ''' Same shape and clone rules as DataSEG. PatternData holds a single one of these, where it
    ''' holds an array of DataSEG.
    ''' </summary>
    Class DataSTAT
        Implements System.ICloneable

        Public paramInfo() As IL5A_PAR.ParameterInfomation

        Public Sub New()
            Me.Initialize()
        End Sub

        Private Sub Initialize()
            paramInfo = Nothing
        End Sub


        Public Overloads Function Clone() As Object Implements System.ICloneable.Clone
            Dim segdata As New DataSTAT
            If Not IsNothing(paramInfo) Then
                ReDim segdata.paramInfo(UBound(paramInfo))

                For loop1 As Integer = 0 To UBound(paramInfo) Step 1
                    segdata.paramInfo(loop1) = New IL5A_PAR.ParameterInfomation
                    segdata.paramInfo(loop1) = DirectCast(paramInfo(loop1).Clone, IL5A_PAR.ParameterInfomation)
                Next
            End If


            Return segdata
        End Function
    End Class


    Class PatternData
        Implements ICloneable

        Private Const DEFAULT_PROG_PT_NAME As String = "NO NAME"

        Private _PTN_PNAME As String
        Public Property PTN_PNAME() As String
            Get
                Return _PTN_PNAME
            End Get
            Set(ByVal value As String)
                _PTN_PNAME = value
            End Set
        End Property

        Private _PTN_No As Integer
        Public Property PTN_No() As Integer
            Get
                Return _PTN_No
            End Get
            Set(ByVal value As Integer)
                _PTN_No = value
            End Set
        End Property


        Private _localeID As Integer
        Public Property LocaleID() As Integer
            Get
                Return _localeID
            End Get
            Set(ByVal value As Integer)
                _localeID = value
            End Set
        End Property

        Private _PROG_SEG() As DataSEG
        Private _PROG_STAT As DataSTAT

        Private _baseParameter As BaseParameter
        Public Property BaseParameter() As BaseParameter
            Get
                Return _baseParameter
            End Get
            Set(ByVal value As BaseParameter)
                _baseParameter = value
            End Set
        End Property

        Public Property PROG_STAT() As DataSTAT
            Get
                Return _PROG_STAT
            End Get
            Set(ByVal value As DataSTAT)
                _PROG_STAT = value
            End Set
        End Property

        Public Property PROG_SEG() As DataSEG()
            Get
                Return _PROG_SEG
            End Get
            Set(ByVal value As DataSEG())
                _PROG_SEG = value
            End Set
        End Property

        Public Sub New()
            Me.Initialize()
        End Sub

        ''' <summary>
        ''' Sets the name to "NO NAME", the number to 1, one empty DataSEG, an empty DataSTAT and a
        ''' BaseParameter with its thirteen keys. LocaleID is not touched, so a new instance has 0.
        ''' </summary>
        Public Sub Initialize()
            PTN_PNAME = DEFAULT_PROG_PT_NAME
            PTN_No = 1

            ReDim _PROG_SEG(0)
            For loop1 As Integer = 0 To _PROG_SEG.Length - 1 Step 1
                _PROG_SEG(loop1) = New DataSEG
            Next
            _PROG_STAT = New DataSTAT
            _baseParameter = New BaseParameter
        End Sub

        ''' <summary>
        ''' Clones every level down to individual parameter entries. PROG_STAT and BaseParameter
        ''' must be set, because their Clone is called with no Nothing check. A Nothing PROG_SEG
        ''' just leaves the copy's default single segment.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            Dim ptndata As New PatternData
            ptndata.PTN_PNAME = _PTN_PNAME
            If Not IsNothing(_PROG_SEG) Then
                ReDim ptndata.PROG_SEG(_PROG_SEG.Length - 1)
                For loop1 As Integer = 0 To ptndata.PROG_SEG.Length - 1 Step 1
                    ptndata.PROG_SEG(loop1) = DirectCast(_PROG_SEG(loop1).Clone, DataSEG)
                Next
            End If

            ptndata.PROG_STAT = DirectCast(_PROG_STAT.Clone, DataSTAT)
            ptndata.BaseParameter = DirectCast(_baseParameter.Clone(), BaseParameter)

            ptndata.LocaleID = _localeID
            ptndata.PTN_No = _PTN_No
            Return ptndata
        End Function

        ''' <summary>
        ''' The existing file is deleted before writing, so a failed write returns False without the
        ''' old contents.
        ''' </summary>
        Public Function Save(ByVal Path As String) As Boolean
            If IO.File.Exists(Path) Then
                My.Computer.FileSystem.DeleteFile(Path)
            End If

            Dim RetBool As Boolean = False
            Dim xserializer As Xml.Serialization.XmlSerializer
            Dim objWriter As IO.StreamWriter = Nothing

            Try
                ' Closing the writer in Finally flushes the XML. A DeleteFile failure above is
                ' outside Try and reaches the caller instead of returning False.
                xserializer = New Xml.Serialization.XmlSerializer(GetType(PatternData))
                objWriter = New IO.StreamWriter(Path)
                xserializer.Serialize(objWriter, Me)
                RetBool = True
            Catch ex As Exception
                RetBool = False
            Finally
                If Not (IsNothing(objWriter)) Then
                    objWriter.Close()
                End If
            End Try

            Return RetBool

        End Function

        ''' <summary>
        ''' Reads into a separate object and copies it over only after Deserialize succeeds, so a
        ''' missing file or malformed XML returns False and leaves this instance unchanged. The
        ''' parts are taken by reference from the deserialized object, not cloned.
        ''' </summary>
        Public Function Load(ByVal Path As String) As Boolean
            Dim flg As Boolean = False
            Dim fs As IO.FileStream = Nothing

            Try
                fs = New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
                Dim xserializer As New Xml.Serialization.XmlSerializer(GetType(PatternData))
                Dim pattern = DirectCast(xserializer.Deserialize(fs), PatternData)
                Me.PTN_PNAME = pattern.PTN_PNAME
                Me.PTN_No = pattern.PTN_No
                Me.LocaleID = pattern.LocaleID
                Me.BaseParameter = pattern.BaseParameter
                Me.PROG_STAT = pattern.PROG_STAT
                Me.PROG_SEG = pattern.PROG_SEG
                ' Close runs again in Finally, where a second Close on the FileStream has no
                ' effect.
                fs.Close()

                flg = True
            Catch ex As Exception

            Finally
                If Not (IsNothing(fs)) Then
                    fs.Close()
                End If
            End Try

            Return flg
        End Function

    End Class
#End Region
End Interface
