''' <summary>
''' Builds two fixed tables of Alarm_Type rows, each rebuilt on every read into the single shared
''' list AlarmType. Each table has 40 rows: 24 typed rows in triples that share a _DregNo, followed
''' by 16 rows with HANTEITYPE non whose _Non_Hantei names the _DregNo of one typed triple. Within a
''' table, every change value occurs once, so a lookup by change value finds at most one row. Both
''' getters clear and refill the same list and return it, so reading one property replaces whatever
''' the other returned earlier.
''' </summary>
Module Module_Alarm_Type

    ''' <summary>
    ''' This list is the only store behind both properties. Because it is public, other code can
    ''' change it between reads.
    ''' </summary>
    Public AlarmType As List(Of Alarm_Type) = New List(Of Alarm_Type)

    Public ReadOnly Property Alarm_Type1() As List(Of Alarm_Type)
        Get
            ' Clear is needed because the same list is refilled on every read. Without it, each
            ' read would add another 40 rows and duplicate every change value.
            AlarmType.Clear()
            ' Typed triples are ordered KEIHOU, TAIKI, REIJI, and each row has _Non_Hantei 1. For
            ' example, 901, 902 and 903 all map to _DregNo 915.
            AlarmType.Add(New Alarm_Type(901, 915, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))   '警報
            AlarmType.Add(New Alarm_Type(902, 915, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))    '待機
            AlarmType.Add(New Alarm_Type(903, 915, Alarm_Type.HANTEITYPE.Type_REIJI, 1))    '例示
            AlarmType.Add(New Alarm_Type(904, 916, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(905, 916, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(906, 916, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(907, 917, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(908, 917, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(909, 917, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(910, 918, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(911, 918, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(912, 918, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            ' The second typed block repeats the triples for _DregNo 955 to 958, using change
            ' values 931 to 942.
            AlarmType.Add(New Alarm_Type(931, 955, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(932, 955, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(933, 955, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(934, 956, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(935, 956, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(936, 956, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(937, 957, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(938, 957, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(939, 957, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(940, 958, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(941, 958, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(942, 958, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            ' Rows of type non point back at a typed triple through _Non_Hantei. Row 951 carries
            ' 915, the _DregNo of rows 901 to 903, and row 961 carries 955, the _DregNo of rows
            ' 931 to 933.
            AlarmType.Add(New Alarm_Type(951, 919, Alarm_Type.HANTEITYPE.non, 915))         '未判定
            AlarmType.Add(New Alarm_Type(952, 920, Alarm_Type.HANTEITYPE.non, 916))
            AlarmType.Add(New Alarm_Type(953, 921, Alarm_Type.HANTEITYPE.non, 917))
            AlarmType.Add(New Alarm_Type(954, 922, Alarm_Type.HANTEITYPE.non, 918))
            AlarmType.Add(New Alarm_Type(961, 959, Alarm_Type.HANTEITYPE.non, 955))
            AlarmType.Add(New Alarm_Type(962, 960, Alarm_Type.HANTEITYPE.non, 956))
            AlarmType.Add(New Alarm_Type(963, 961, Alarm_Type.HANTEITYPE.non, 957))
            AlarmType.Add(New Alarm_Type(964, 962, Alarm_Type.HANTEITYPE.non, 958))
            ' This block reuses the same _Non_Hantei targets, 915 to 918 and 955 to 958, with its
            ' own change values and _DregNo values.
            AlarmType.Add(New Alarm_Type(971, 935, Alarm_Type.HANTEITYPE.non, 915))         '抑止
            AlarmType.Add(New Alarm_Type(972, 936, Alarm_Type.HANTEITYPE.non, 916))
            AlarmType.Add(New Alarm_Type(973, 937, Alarm_Type.HANTEITYPE.non, 917))
            AlarmType.Add(New Alarm_Type(974, 938, Alarm_Type.HANTEITYPE.non, 918))
            AlarmType.Add(New Alarm_Type(981, 975, Alarm_Type.HANTEITYPE.non, 955))
            AlarmType.Add(New Alarm_Type(982, 976, Alarm_Type.HANTEITYPE.non, 956))
            AlarmType.Add(New Alarm_Type(983, 977, Alarm_Type.HANTEITYPE.non, 957))
            AlarmType.Add(New Alarm_Type(984, 978, Alarm_Type.HANTEITYPE.non, 958))
            ' The shared list itself is returned, so a caller that keeps it will see its rows
            ' replaced by the next read of either property.
            Return AlarmType
        End Get
    End Property

    ''' <summary>
    ''' Row by row, this table has the same _DregNo, HANTEITYPE and _Non_Hantei values as
    ''' Alarm_Type1, but several change values differ. The same number can therefore find different
    ''' rows: 915 is a REIJI row with _DregNo 955 here but is absent from Alarm_Type1.
    ''' </summary>
    Public ReadOnly Property Alarm_Type2() As List(Of Alarm_Type)
        Get
            AlarmType.Clear()
            AlarmType.Add(New Alarm_Type(901, 915, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))   '警報
            AlarmType.Add(New Alarm_Type(902, 915, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))    '待機
            AlarmType.Add(New Alarm_Type(903, 915, Alarm_Type.HANTEITYPE.Type_REIJI, 1))    '例示
            AlarmType.Add(New Alarm_Type(904, 916, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(905, 916, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(906, 916, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(907, 917, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(908, 917, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(909, 917, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(910, 918, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(911, 918, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(912, 918, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            ' Change values here run 913 to 924, straight after the first block, instead of 931 to
            ' 942.
            AlarmType.Add(New Alarm_Type(913, 955, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(914, 955, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(915, 955, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(916, 956, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(917, 956, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(918, 956, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(919, 957, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(920, 957, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(921, 957, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(922, 958, Alarm_Type.HANTEITYPE.Type_KEIHOU, 1))
            AlarmType.Add(New Alarm_Type(923, 958, Alarm_Type.HANTEITYPE.Type_TAIKI, 1))
            AlarmType.Add(New Alarm_Type(924, 958, Alarm_Type.HANTEITYPE.Type_REIJI, 1))
            AlarmType.Add(New Alarm_Type(951, 919, Alarm_Type.HANTEITYPE.non, 915))         '未判定
            AlarmType.Add(New Alarm_Type(952, 920, Alarm_Type.HANTEITYPE.non, 916))
            AlarmType.Add(New Alarm_Type(953, 921, Alarm_Type.HANTEITYPE.non, 917))
            AlarmType.Add(New Alarm_Type(954, 922, Alarm_Type.HANTEITYPE.non, 918))
            ' Here each change value equals its own _Non_Hantei, so 955 carries _Non_Hantei 955.
            ' In the block starting at 975, each change value equals its _DregNo.
            AlarmType.Add(New Alarm_Type(955, 959, Alarm_Type.HANTEITYPE.non, 955))
            AlarmType.Add(New Alarm_Type(956, 960, Alarm_Type.HANTEITYPE.non, 956))
            AlarmType.Add(New Alarm_Type(957, 961, Alarm_Type.HANTEITYPE.non, 957))
            AlarmType.Add(New Alarm_Type(958, 962, Alarm_Type.HANTEITYPE.non, 958))
            AlarmType.Add(New Alarm_Type(971, 935, Alarm_Type.HANTEITYPE.non, 915))         '抑止
            AlarmType.Add(New Alarm_Type(972, 936, Alarm_Type.HANTEITYPE.non, 916))
            AlarmType.Add(New Alarm_Type(973, 937, Alarm_Type.HANTEITYPE.non, 917))
            AlarmType.Add(New Alarm_Type(974, 938, Alarm_Type.HANTEITYPE.non, 918))
            AlarmType.Add(New Alarm_Type(975, 975, Alarm_Type.HANTEITYPE.non, 955))
            AlarmType.Add(New Alarm_Type(976, 976, Alarm_Type.HANTEITYPE.non, 956))
            AlarmType.Add(New Alarm_Type(977, 977, Alarm_Type.HANTEITYPE.non, 957))
            AlarmType.Add(New Alarm_Type(978, 978, Alarm_Type.HANTEITYPE.non, 958))
            ' This returns the same list object that Alarm_Type1 returns, so holding both results
            ' gives two references to whichever table was read last.
            Return AlarmType
        End Get
    End Property

End Module
