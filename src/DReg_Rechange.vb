''' <summary>
''' Holds fixed tables that convert device register numbers into parameter key names, grouped as
''' alarm selection, alarm value and output limit tables, each in L1 or L2 variants. Each read-only
''' property clears the shared list _Dregster_Alarm, fills it with Dregster_Rechange pairs in a
''' fixed order and returns that same list, so two reads give the same object. DReg_Info holds one
''' register number and offers a predicate that matches an entry by register, which lets a caller
''' pick the key for a register out of whichever table it has just read. A search has to finish
''' before another property is read, or it sees the other table.
''' </summary>
Module DReg_Rechange
    ''' <summary>
    ''' Every property in this module clears, refills and returns this one list. Reading another
    ''' property therefore overwrites a list obtained earlier, so copy it or finish using it before
    ''' the next read.
    ''' </summary>
    Public _Dregster_Alarm As New List(Of Dregster_Rechange)
    ''' <summary>
    ''' Maps alarm registers to the L2 keys for alarms 1 to 4. Dregister_Alarm2 uses the same
    ''' register numbers with the L1 keys for alarms 5 to 8, so the property the caller reads
    ''' decides which set a register converts to.
    ''' </summary>
    Public ReadOnly Property Dregister_Alarm1 As List(Of Dregster_Rechange)
        Get
            ' Without this clear the list would hold both tables, register 955 would appear twice,
            ' and List.Find would return the older key.
            _Dregster_Alarm.Clear()
            ' Registers 955 to 958 hold the SEL keys in alarm order, so register = 954 + alarm
            ' number; alarm 3 is 957.
            _Dregster_Alarm.Add(New Dregster_Rechange(955, "PNO_AL1_SEL_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(956, "PNO_AL2_SEL_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(957, "PNO_AL3_SEL_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(958, "PNO_AL4_SEL_L2"))
            ' Each HY key sits four registers above the SEL key of the same alarm, so HY2 = 956 +
            ' 4 = 960.
            _Dregster_Alarm.Add(New Dregster_Rechange(959, "PNO_HY1_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(960, "PNO_HY2_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(961, "PNO_HY3_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(962, "PNO_HY4_L2"))
            ' Register numbers jump from 962 to 975, so 963 to 974 have no entry in this table.
            _Dregster_Alarm.Add(New Dregster_Rechange(975, "PNO_DYON1_L2"))
            ' DYON keys run 975 to 978, so DYONn = 974 + n and DYON2 = 976.
            _Dregster_Alarm.Add(New Dregster_Rechange(976, "PNO_DYON2_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(977, "PNO_DYON3_L2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(978, "PNO_DYON4_L2"))
            ' Twelve entries, each register once, so a search by register finds at most one key in
            ' this table.
            Return _Dregster_Alarm
        End Get
    End Property

    ''' <summary>
    ''' Keeps the registers and order of Dregister_Alarm1, so register 957 gives PNO_AL7_SEL_L1 here
    ''' and PNO_AL3_SEL_L2 there.
    ''' </summary>
    Public ReadOnly Property Dregister_Alarm2 As List(Of Dregster_Rechange)
        Get
            ' A list obtained earlier from Dregister_Alarm1 is this same object, so after this
            ' line it no longer holds the L2 keys.
            _Dregster_Alarm.Clear()
            _Dregster_Alarm.Add(New Dregster_Rechange(955, "PNO_AL5_SEL_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(956, "PNO_AL6_SEL_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(957, "PNO_AL7_SEL_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(958, "PNO_AL8_SEL_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(959, "PNO_HY5_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(960, "PNO_HY6_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(961, "PNO_HY7_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(962, "PNO_HY8_L1"))
            ' The gap from 963 to 974 matches Dregister_Alarm1, so no register in that range
            ' converts in either table.
            _Dregster_Alarm.Add(New Dregster_Rechange(975, "PNO_DYON5_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(976, "PNO_DYON6_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(977, "PNO_DYON7_L1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(978, "PNO_DYON8_L1"))
            Return _Dregster_Alarm
        End Get
    End Property

    ''' <summary>
    ''' Registers step by 25 per S index and by 1 per alarm: register = 502 + (alarm - 1) + 25 * (S
    ''' - 1). For example, A3 S5 = 502 + 2 + 100 = 604. Each register appears once, so a lookup by
    ''' register finds at most one key.
    ''' </summary>
    Public ReadOnly Property Dregister_AlarmValue1 As List(Of Dregster_Rechange)
        Get

            ' Entries are grouped by alarm and ordered by S inside a group, so the list is not in
            ' register order: 677 is followed by 503.
            _Dregster_Alarm.Clear()
            ' The S1 registers of A1 to A4 are 502 to 505, and each group below starts one higher
            ' than the group before it.
            _Dregster_Alarm.Add(New Dregster_Rechange(502, "PNO_A1_L2_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(527, "PNO_A1_L2_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(552, "PNO_A1_L2_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(577, "PNO_A1_L2_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(602, "PNO_A1_L2_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(627, "PNO_A1_L2_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(652, "PNO_A1_L2_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(677, "PNO_A1_L2_S8"))

            ' A2 group: 503 + 25 * (S - 1), ending at S8 = 503 + 175 = 678.
            _Dregster_Alarm.Add(New Dregster_Rechange(503, "PNO_A2_L2_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(528, "PNO_A2_L2_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(553, "PNO_A2_L2_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(578, "PNO_A2_L2_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(603, "PNO_A2_L2_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(628, "PNO_A2_L2_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(653, "PNO_A2_L2_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(678, "PNO_A2_L2_S8"))

            _Dregster_Alarm.Add(New Dregster_Rechange(504, "PNO_A3_L2_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(529, "PNO_A3_L2_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(554, "PNO_A3_L2_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(579, "PNO_A3_L2_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(604, "PNO_A3_L2_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(629, "PNO_A3_L2_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(654, "PNO_A3_L2_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(679, "PNO_A3_L2_S8"))


            ' Registers 506 to 526, and the matching gaps between later S blocks, carry no entry,
            ' so a search for them finds nothing.
            _Dregster_Alarm.Add(New Dregster_Rechange(505, "PNO_A4_L2_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(530, "PNO_A4_L2_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(555, "PNO_A4_L2_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(580, "PNO_A4_L2_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(605, "PNO_A4_L2_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(630, "PNO_A4_L2_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(655, "PNO_A4_L2_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(680, "PNO_A4_L2_S8"))

            Return _Dregster_Alarm
        End Get
    End Property

    ''' <summary>
    ''' Uses the same register layout as Dregister_AlarmValue1, but maps to the L1 keys of alarms 5
    ''' to 8, with A5 to A8 in the places of A1 to A4.
    ''' </summary>
    Public ReadOnly Property Dregister_AlarmValue2 As List(Of Dregster_Rechange)
        Get
            ' Same 32 registers in the same order as Dregister_AlarmValue1, so register 604 yields
            ' PNO_A7_L1_S5 here and PNO_A3_L2_S5 there.
            _Dregster_Alarm.Clear()
            _Dregster_Alarm.Add(New Dregster_Rechange(502, "PNO_A5_L1_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(527, "PNO_A5_L1_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(552, "PNO_A5_L1_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(577, "PNO_A5_L1_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(602, "PNO_A5_L1_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(627, "PNO_A5_L1_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(652, "PNO_A5_L1_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(677, "PNO_A5_L1_S8"))

            _Dregster_Alarm.Add(New Dregster_Rechange(503, "PNO_A6_L1_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(528, "PNO_A6_L1_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(553, "PNO_A6_L1_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(578, "PNO_A6_L1_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(603, "PNO_A6_L1_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(628, "PNO_A6_L1_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(653, "PNO_A6_L1_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(678, "PNO_A6_L1_S8"))

            _Dregster_Alarm.Add(New Dregster_Rechange(504, "PNO_A7_L1_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(529, "PNO_A7_L1_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(554, "PNO_A7_L1_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(579, "PNO_A7_L1_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(604, "PNO_A7_L1_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(629, "PNO_A7_L1_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(654, "PNO_A7_L1_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(679, "PNO_A7_L1_S8"))

            ' A8 takes the A4 registers 505 to 680, and 680 is the highest register in both value
            ' tables.
            _Dregster_Alarm.Add(New Dregster_Rechange(505, "PNO_A8_L1_S1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(530, "PNO_A8_L1_S2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(555, "PNO_A8_L1_S3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(580, "PNO_A8_L1_S4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(605, "PNO_A8_L1_S5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(630, "PNO_A8_L1_S6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(655, "PNO_A8_L1_S7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(680, "PNO_A8_L1_S8"))
            Return _Dregster_Alarm
        End Get

    End Property

#Region "OUTLimit"
    ''' <summary>
    ''' Output limit registers step by 25 per P index: 310 + 25 * (P - 1), so P8 = 485. The L2
    ''' entries in the longer tables start at 510 and follow the same step up to 685.
    ''' </summary>
    Public ReadOnly Property Dregister_OUTLimit1 As List(Of Dregster_Rechange)
        Get
            ' Register 310 is P1, so Pn = 310 + 25 * (n - 1) and P5 = 310 + 100 = 410.
            _Dregster_Alarm.Clear()
            _Dregster_Alarm.Add(New Dregster_Rechange(310, "PNO_OHC_L1_P1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(335, "PNO_OHC_L1_P2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(360, "PNO_OHC_L1_P3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(385, "PNO_OHC_L1_P4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(410, "PNO_OHC_L1_P5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(435, "PNO_OHC_L1_P6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(460, "PNO_OHC_L1_P7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(485, "PNO_OHC_L1_P8"))
            Return _Dregster_Alarm
        End Get
    End Property

    ''' <summary>
    ''' Covers the same eight L1 registers as Dregister_OUTLimit1 but maps them to OL keys, so
    ''' register 410 gives PNO_OL_L1_P5 here and PNO_OHC_L1_P5 there.
    ''' </summary>
    Public ReadOnly Property Dregister_OUTLimit2 As List(Of Dregster_Rechange)
        Get
            _Dregster_Alarm.Clear()
            _Dregster_Alarm.Add(New Dregster_Rechange(310, "PNO_OL_L1_P1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(335, "PNO_OL_L1_P2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(360, "PNO_OL_L1_P3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(385, "PNO_OL_L1_P4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(410, "PNO_OL_L1_P5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(435, "PNO_OL_L1_P6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(460, "PNO_OL_L1_P7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(485, "PNO_OL_L1_P8"))
            Return _Dregster_Alarm
        End Get
    End Property

    ''' <summary>
    ''' The first eight entries match Dregister_OUTLimit2. This table adds the L2 registers 510 to
    ''' 685 with OL keys.
    ''' </summary>
    Public ReadOnly Property Dregister_OUTLimit3 As List(Of Dregster_Rechange)
        Get
            ' Sixteen entries; each L2 register is its L1 register plus 200, for example P1 at 310
            ' and 510.
            _Dregster_Alarm.Clear()
            _Dregster_Alarm.Add(New Dregster_Rechange(310, "PNO_OL_L1_P1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(335, "PNO_OL_L1_P2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(360, "PNO_OL_L1_P3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(385, "PNO_OL_L1_P4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(410, "PNO_OL_L1_P5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(435, "PNO_OL_L1_P6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(460, "PNO_OL_L1_P7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(485, "PNO_OL_L1_P8"))
            _Dregster_Alarm.Add(New Dregster_Rechange(510, "PNO_OL_L2_P1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(535, "PNO_OL_L2_P2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(560, "PNO_OL_L2_P3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(585, "PNO_OL_L2_P4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(610, "PNO_OL_L2_P5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(635, "PNO_OL_L2_P6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(660, "PNO_OL_L2_P7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(685, "PNO_OL_L2_P8"))
            Return _Dregster_Alarm
        End Get
    End Property


    ''' <summary>
    ''' Unlike Dregister_OUTLimit1, the L1 registers here map to OL keys, while the L2 registers 510
    ''' to 685 map to OHC keys.
    ''' </summary>
    Public ReadOnly Property Dregister_OUTLimit4 As List(Of Dregster_Rechange)
        Get
            ' Shares all 16 registers with Dregister_OUTLimit3, and registers 310 to 485 give the
            ' same keys in both tables.
            _Dregster_Alarm.Clear()
            _Dregster_Alarm.Add(New Dregster_Rechange(310, "PNO_OL_L1_P1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(335, "PNO_OL_L1_P2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(360, "PNO_OL_L1_P3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(385, "PNO_OL_L1_P4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(410, "PNO_OL_L1_P5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(435, "PNO_OL_L1_P6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(460, "PNO_OL_L1_P7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(485, "PNO_OL_L1_P8"))
            ' Register 560 converts to PNO_OHC_L2_P3 here and to PNO_OL_L2_P3 in
            ' Dregister_OUTLimit3.
            _Dregster_Alarm.Add(New Dregster_Rechange(510, "PNO_OHC_L2_P1"))
            _Dregster_Alarm.Add(New Dregster_Rechange(535, "PNO_OHC_L2_P2"))
            _Dregster_Alarm.Add(New Dregster_Rechange(560, "PNO_OHC_L2_P3"))
            _Dregster_Alarm.Add(New Dregster_Rechange(585, "PNO_OHC_L2_P4"))
            _Dregster_Alarm.Add(New Dregster_Rechange(610, "PNO_OHC_L2_P5"))
            _Dregster_Alarm.Add(New Dregster_Rechange(635, "PNO_OHC_L2_P6"))
            _Dregster_Alarm.Add(New Dregster_Rechange(660, "PNO_OHC_L2_P7"))
            _Dregster_Alarm.Add(New Dregster_Rechange(685, "PNO_OHC_L2_P8"))
            Return _Dregster_Alarm
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Pairs a register number with the parameter key it converts to. The fields are public and not
    ''' checked, so a Nothing key is stored as given.
    ''' </summary>
    Public Class Dregster_Rechange
        ''' <summary>
        ''' The value IsExistByDreg compares, and the value that tells the entries of one table
        ''' apart.
        ''' </summary>
        Public _DregNo As Integer
        ''' <summary>
        ''' Several tables give different keys for the same register, for example 955, so the key
        ''' depends on the table that was read.
        ''' </summary>
        Public _KeyName As String
        Public Sub New(ByVal DregNo As Integer, ByVal KeyName As String)
            _DregNo = DregNo
            _KeyName = KeyName
        End Sub
    End Class

    ''' <summary>
    ''' Finds the Dregster_Rechange entry of Dreg_No.
    ''' </summary>
    Friend Class DReg_Info
        ''' <summary>
        ''' Starts at 0 and no table holds register 0, so a search with an unset value matches
        ''' nothing.
        ''' </summary>
        Public Dreg_No As Integer

        ''' <summary>
        ''' Its signature fits Predicate(Of Dregster_Rechange), so it can be passed to List.Find,
        ''' which returns Nothing when no entry has the register, for example 963 in
        ''' Dregister_Alarm1.
        ''' </summary>
        Public Function IsExistByDreg(ByVal d As Dregster_Rechange) As Boolean
            ' Compares only the register, never the key; d must not be Nothing, or reading
            ' d._DregNo throws NullReferenceException.
            Return d._DregNo = Dreg_No
        End Function
    End Class

End Module
