Imports SOLTEDOR.ELS.Mobile.Objects

''' <summary>
''' Holds one daily schedule as 96 quarter-hour flags, each named after the start time of its slot,
''' plus the schedule number. The flags are only ever set to True here, never cleared, so a reused
''' instance keeps every slot that was set before.
''' </summary>
Public Class DatasetDailySchedule

    ''' <summary>
    ''' Sent unchanged as the first byte of the block built by GetAsByteArray.
    ''' </summary>
    Public Property DailyScheduleNumber As Byte
    ''' <summary>
    ''' The first eight slots, 00:00 to 01:45, go into byte 1 of GetAsByteArray with bit values 128
    ''' down to 1 in the order declared here. FillFromTimeZoneFromTo tests them against seconds 0 to
    ''' 7199 after midnight.
    ''' </summary>
    Public Property Interval_00_00 As Boolean
    Public Property Interval_00_15 As Boolean
    Public Property Interval_00_30 As Boolean
    Public Property Interval_00_45 As Boolean
    Public Property Interval_01_00 As Boolean
    Public Property Interval_01_15 As Boolean
    Public Property Interval_01_30 As Boolean
    Public Property Interval_01_45 As Boolean

    ''' <summary>
    ''' Slots 02:00 to 02:45 and 03:00 to 03:45 fill byte 2, from bit value 128 down to 1. Together
    ''' they cover seconds 7200 to 14399 after midnight.
    ''' </summary>
    Public Property Interval_02_00 As Boolean
    Public Property Interval_02_15 As Boolean
    Public Property Interval_02_30 As Boolean
    Public Property Interval_02_45 As Boolean
    Public Property Interval_03_00 As Boolean
    Public Property Interval_03_15 As Boolean
    Public Property Interval_03_30 As Boolean
    Public Property Interval_03_45 As Boolean

    ''' <summary>
    ''' Slots 04:00 to 05:45 fill byte 3 and cover seconds 14400 to 21599, so 04:00 starts at 4 *
    ''' 3600.
    ''' </summary>
    Public Property Interval_04_00 As Boolean
    Public Property Interval_04_15 As Boolean
    Public Property Interval_04_30 As Boolean
    Public Property Interval_04_45 As Boolean
    Public Property Interval_05_00 As Boolean
    Public Property Interval_05_15 As Boolean
    Public Property Interval_05_30 As Boolean
    Public Property Interval_05_45 As Boolean

    ''' <summary>
    ''' Slots 06:00 to 07:45 fill byte 4 and cover seconds 21600 to 28799.
    ''' </summary>
    Public Property Interval_06_00 As Boolean
    Public Property Interval_06_15 As Boolean
    Public Property Interval_06_30 As Boolean
    Public Property Interval_06_45 As Boolean
    Public Property Interval_07_00 As Boolean
    Public Property Interval_07_15 As Boolean
    Public Property Interval_07_30 As Boolean
    Public Property Interval_07_45 As Boolean

    ''' <summary>
    ''' Slots 08:00 to 09:45 fill byte 5 and cover seconds 28800 to 35999. This is the byte behind
    ''' the 240 example in the GetAsByteArray summary.
    ''' </summary>
    Public Property Interval_08_00 As Boolean
    Public Property Interval_08_15 As Boolean
    Public Property Interval_08_30 As Boolean
    Public Property Interval_08_45 As Boolean
    Public Property Interval_09_00 As Boolean
    Public Property Interval_09_15 As Boolean
    Public Property Interval_09_30 As Boolean
    Public Property Interval_09_45 As Boolean

    ''' <summary>
    ''' Slots 10:00 to 11:45 fill byte 6 and cover seconds 36000 to 43199.
    ''' </summary>
    Public Property Interval_10_00 As Boolean
    Public Property Interval_10_15 As Boolean
    Public Property Interval_10_30 As Boolean
    Public Property Interval_10_45 As Boolean
    Public Property Interval_11_00 As Boolean
    Public Property Interval_11_15 As Boolean
    Public Property Interval_11_30 As Boolean
    Public Property Interval_11_45 As Boolean

    ''' <summary>
    ''' Slots 12:00 to 13:45 fill byte 7 and cover seconds 43200 to 50399. The first of them starts
    ''' exactly half way through the 86400 seconds of a day.
    ''' </summary>
    Public Property Interval_12_00 As Boolean
    Public Property Interval_12_15 As Boolean
    Public Property Interval_12_30 As Boolean
    Public Property Interval_12_45 As Boolean
    Public Property Interval_13_00 As Boolean
    Public Property Interval_13_15 As Boolean
    Public Property Interval_13_30 As Boolean
    Public Property Interval_13_45 As Boolean

    ''' <summary>
    ''' Slots 14:00 to 15:45 fill byte 8 and cover seconds 50400 to 57599.
    ''' </summary>
    Public Property Interval_14_00 As Boolean
    Public Property Interval_14_15 As Boolean
    Public Property Interval_14_30 As Boolean
    Public Property Interval_14_45 As Boolean
    Public Property Interval_15_00 As Boolean
    Public Property Interval_15_15 As Boolean
    Public Property Interval_15_30 As Boolean
    Public Property Interval_15_45 As Boolean


    ''' <summary>
    ''' Slots 16:00 to 17:45 fill byte 9 and cover seconds 57600 to 64799.
    ''' </summary>
    Public Property Interval_16_00 As Boolean
    Public Property Interval_16_15 As Boolean
    Public Property Interval_16_30 As Boolean
    Public Property Interval_16_45 As Boolean
    Public Property Interval_17_00 As Boolean
    Public Property Interval_17_15 As Boolean
    Public Property Interval_17_30 As Boolean
    Public Property Interval_17_45 As Boolean

    ''' <summary>
    ''' Slots 18:00 to 19:45 fill byte 10 and cover seconds 64800 to 71999.
    ''' </summary>
    Public Property Interval_18_00 As Boolean
    Public Property Interval_18_15 As Boolean
    Public Property Interval_18_30 As Boolean
    Public Property Interval_18_45 As Boolean
    Public Property Interval_19_00 As Boolean
    Public Property Interval_19_15 As Boolean
    Public Property Interval_19_30 As Boolean
    Public Property Interval_19_45 As Boolean

    ''' <summary>
    ''' Slots 20:00 to 21:45 fill byte 11 and cover seconds 72000 to 79199.
    ''' </summary>
    Public Property Interval_20_00 As Boolean
    Public Property Interval_20_15 As Boolean
    Public Property Interval_20_30 As Boolean
    Public Property Interval_20_45 As Boolean
    Public Property Interval_21_00 As Boolean
    Public Property Interval_21_15 As Boolean
    Public Property Interval_21_30 As Boolean
    Public Property Interval_21_45 As Boolean

    ''' <summary>
    ''' Slots 22:00 to 23:45 fill byte 12, the last byte, and cover seconds 79200 to 86399. 23:45 is
    ''' the 96th slot and ends the day.
    ''' </summary>
    Public Property Interval_22_00 As Boolean
    Public Property Interval_22_15 As Boolean
    Public Property Interval_22_30 As Boolean
    Public Property Interval_22_45 As Boolean
    Public Property Interval_23_00 As Boolean
    Public Property Interval_23_15 As Boolean
    Public Property Interval_23_30 As Boolean
    Public Property Interval_23_45 As Boolean

    ''' <summary>
    ''' Packs the schedule into 13 bytes: byte 0 is the schedule number, and bytes 1 to 12 each
    ''' cover two hours as eight slots. The earliest slot sits in the highest bit. For example, if
    ''' only 00:00 and 01:45 are on, byte 1 is 128 + 1 = 129 (0x81). If slots 08:00 to 08:45 are on,
    ''' byte 5 is 128+64+32+16 = 240 (0xF0).
    ''' </summary>
    Public Function GetAsByteArray() As Byte()
        ' An upper bound of 12 gives 13 elements. They start at zero, which the += steps below
        ' rely on to build each byte from nothing.
        Dim byteArray(12) As Byte
        ' The number is copied as it stands, with no range check. On an instance where it was
        ' never set it is 0, since a Byte property starts at zero.
        byteArray(0) = DailyScheduleNumber

        ' i is given a fixed value at the top of every block instead of being counted up, so each
        ' block writes its own byte. Its values run from 1 to 12 and stay inside the 13 elements.
        Dim i = 1
        ' Each bit value is added at most once per byte, so a byte reaches at most 255 and the sum
        ' cannot overflow. Reordering these lines changes nothing, but changing a bit value
        ' changes which slot the lock reads.
        If Interval_00_00 Then byteArray(i) += 128
        If Interval_00_15 Then byteArray(i) += 64
        If Interval_00_30 Then byteArray(i) += 32
        If Interval_00_45 Then byteArray(i) += 16
        If Interval_01_00 Then byteArray(i) += 8
        If Interval_01_15 Then byteArray(i) += 4
        If Interval_01_30 Then byteArray(i) += 2
        ' This is the last slot of byte 1. With all eight flags on, the byte reaches 255, and with
        ' only 01:45 on it is 1.
        If Interval_01_45 Then byteArray(i) += 1

        ' Each following block moves to the next byte and the next two hours, keeping the same bit
        ' order.
        i = 2
        If Interval_02_00 Then byteArray(i) += 128
        If Interval_02_15 Then byteArray(i) += 64
        If Interval_02_30 Then byteArray(i) += 32
        If Interval_02_45 Then byteArray(i) += 16
        If Interval_03_00 Then byteArray(i) += 8
        If Interval_03_15 Then byteArray(i) += 4
        If Interval_03_30 Then byteArray(i) += 2
        If Interval_03_45 Then byteArray(i) += 1

        ' Byte 3 example: if only 04:00 and 05:30 are on, the byte is 128 + 2 = 130 (0x82).
        i = 3
        If Interval_04_00 Then byteArray(i) += 128
        If Interval_04_15 Then byteArray(i) += 64
        If Interval_04_30 Then byteArray(i) += 32
        If Interval_04_45 Then byteArray(i) += 16
        If Interval_05_00 Then byteArray(i) += 8
        If Interval_05_15 Then byteArray(i) += 4
        If Interval_05_30 Then byteArray(i) += 2
        If Interval_05_45 Then byteArray(i) += 1

        ' Byte 4 example: if 06:00 to 07:45 are all on, every bit value is added once and the byte
        ' is 255 (0xFF).
        i = 4
        If Interval_06_00 Then byteArray(i) += 128
        If Interval_06_15 Then byteArray(i) += 64
        If Interval_06_30 Then byteArray(i) += 32
        If Interval_06_45 Then byteArray(i) += 16
        If Interval_07_00 Then byteArray(i) += 8
        If Interval_07_15 Then byteArray(i) += 4
        If Interval_07_30 Then byteArray(i) += 2
        If Interval_07_45 Then byteArray(i) += 1

        i = 5
        If Interval_08_00 Then byteArray(i) += 128
        If Interval_08_15 Then byteArray(i) += 64
        If Interval_08_30 Then byteArray(i) += 32
        If Interval_08_45 Then byteArray(i) += 16
        If Interval_09_00 Then byteArray(i) += 8
        If Interval_09_15 Then byteArray(i) += 4
        If Interval_09_30 Then byteArray(i) += 2
        If Interval_09_45 Then byteArray(i) += 1

        ' Byte 6 example: if only 11:00 to 11:45 are on, the byte is 8 + 4 + 2 + 1 = 15 (0x0F), so
        ' the second hour of a pair sits in the low four bits.
        i = 6
        If Interval_10_00 Then byteArray(i) += 128
        If Interval_10_15 Then byteArray(i) += 64
        If Interval_10_30 Then byteArray(i) += 32
        If Interval_10_45 Then byteArray(i) += 16
        If Interval_11_00 Then byteArray(i) += 8
        If Interval_11_15 Then byteArray(i) += 4
        If Interval_11_30 Then byteArray(i) += 2
        If Interval_11_45 Then byteArray(i) += 1

        ' Byte 7 example: if only 12:00 and 13:00 are on, the byte is 128 + 8 = 136 (0x88), one
        ' bit at the start of each hour.
        i = 7
        If Interval_12_00 Then byteArray(i) += 128
        If Interval_12_15 Then byteArray(i) += 64
        If Interval_12_30 Then byteArray(i) += 32
        If Interval_12_45 Then byteArray(i) += 16
        If Interval_13_00 Then byteArray(i) += 8
        If Interval_13_15 Then byteArray(i) += 4
        If Interval_13_30 Then byteArray(i) += 2
        If Interval_13_45 Then byteArray(i) += 1

        ' Byte 8 example: if only 14:15 is on, the byte is 64 (0x40).
        i = 8
        If Interval_14_00 Then byteArray(i) += 128
        If Interval_14_15 Then byteArray(i) += 64
        If Interval_14_30 Then byteArray(i) += 32
        If Interval_14_45 Then byteArray(i) += 16
        If Interval_15_00 Then byteArray(i) += 8
        If Interval_15_15 Then byteArray(i) += 4
        If Interval_15_30 Then byteArray(i) += 2
        If Interval_15_45 Then byteArray(i) += 1

        i = 9
        If Interval_16_00 Then byteArray(i) += 128
        If Interval_16_15 Then byteArray(i) += 64
        If Interval_16_30 Then byteArray(i) += 32
        If Interval_16_45 Then byteArray(i) += 16
        If Interval_17_00 Then byteArray(i) += 8
        If Interval_17_15 Then byteArray(i) += 4
        If Interval_17_30 Then byteArray(i) += 2
        If Interval_17_45 Then byteArray(i) += 1

        ' Byte 10 example: if only 18:30 and 19:30 are on, the byte is 32 + 2 = 34 (0x22).
        i = 10
        If Interval_18_00 Then byteArray(i) += 128
        If Interval_18_15 Then byteArray(i) += 64
        If Interval_18_30 Then byteArray(i) += 32
        If Interval_18_45 Then byteArray(i) += 16
        If Interval_19_00 Then byteArray(i) += 8
        If Interval_19_15 Then byteArray(i) += 4
        If Interval_19_30 Then byteArray(i) += 2
        If Interval_19_45 Then byteArray(i) += 1

        ' Byte 11 example: if only 20:45 and 21:15 are on, the byte is 16 + 4 = 20 (0x14).
        i = 11
        If Interval_20_00 Then byteArray(i) += 128
        If Interval_20_15 Then byteArray(i) += 64
        If Interval_20_30 Then byteArray(i) += 32
        If Interval_20_45 Then byteArray(i) += 16
        If Interval_21_00 Then byteArray(i) += 8
        If Interval_21_15 Then byteArray(i) += 4
        If Interval_21_30 Then byteArray(i) += 2
        If Interval_21_45 Then byteArray(i) += 1

        ' The final block writes the last element, index 12. If only 23:45 is on, the byte is 1.
        i = 12
        If Interval_22_00 Then byteArray(i) += 128
        If Interval_22_15 Then byteArray(i) += 64
        If Interval_22_30 Then byteArray(i) += 32
        If Interval_22_45 Then byteArray(i) += 16
        If Interval_23_00 Then byteArray(i) += 8
        If Interval_23_15 Then byteArray(i) += 4
        If Interval_23_30 Then byteArray(i) += 2
        If Interval_23_45 Then byteArray(i) += 1

        ' The result is always 13 bytes, whatever the flags hold. Building it only reads the
        ' properties, so two calls with no flag change in between give equal arrays.
        Return byteArray

    End Function

    ''' <summary>
    ''' Sets the schedule number, then adds up to three time windows. The windows only switch slots
    ''' on, so the result is their union and the order of the three does not matter. A window passed
    ''' as Nothing is skipped, and the other windows are still applied.
    ''' </summary>
    Public Sub FillFromDatabase(id As Byte, value1 As TimeZoneFromTo, value2 As TimeZoneFromTo, value3 As TimeZoneFromTo)
        ' The number is stored before any window is checked, so it is set even when all three
        ' windows are Nothing or dropped. The slots then keep whatever they held before.
        DailyScheduleNumber = id
        ' The Nothing check is needed here because FillFromTimeZoneFromTo reads the window's hour
        ' and minute fields directly, without checking for Nothing itself.
        If Not value1 Is Nothing Then FillFromTimeZoneFromTo(value1)
        ' The second window only adds slots to those set by the first. Where the two overlap, the
        ' shared slots are simply set to True again.
        If Not value2 Is Nothing Then FillFromTimeZoneFromTo(value2)
        ' The third window is handled the same way. Any of the three can be Nothing on its own.
        If Not value3 Is Nothing Then FillFromTimeZoneFromTo(value3)
    End Sub


    ''' <summary>
    ''' Switches on every quarter-hour slot that the window touches even partly. A slot covering
    ''' seconds s to s+899 after midnight is set when From &lt; s+900 and (To-1) &gt;= s. For
    ''' example, 08:10 to 08:20 gives from = 29400 and to = 29999. This sets both 08:00 (28800 to
    ''' 29699) and 08:15 (29700 to 30599), so ten minutes can open two whole slots.
    ''' </summary>
    Private Sub FillFromTimeZoneFromTo(value As TimeZoneFromTo)
        ' A window with an hour above 23 or a minute above 59 is dropped in full without an error.
        ' Any slots set by other windows stay as they are.
        If value.FromHour > 23 Or value.FromMinute > 59 Then
            ' Leaving here changes no flag, and the caller then goes on to its next window.
            Exit Sub
        End If

        ' The To time is checked only after From passes, and a failure in either drops the whole
        ' window. Both checks run before the CDate calls, so an hour such as 24 never reaches the
        ' conversion.
        If value.ToHour > 23 Or value.ToMinute > 59 Then
            Exit Sub
        End If

        ' The slot tests below read both values as seconds after midnight on the same day. For
        ' example, 09:30 must come out as 34200. Any offset added by the conversion would shift
        ' every slot by that amount.
        Dim fromSeconds As Long = MifareProtocol.GetSecondsSince1970(CDate(String.Format("1970-01-01 {0}:{1}:00", value.FromHour, value.FromMinute)))
        ' Subtracting one second makes the To time exclusive. For example, 08:00 to 09:00 gives to
        ' = 32399, so the 09:00 slot (starting at 32400) stays off while 08:45 is set.
        Dim toSeconds As Long = MifareProtocol.GetSecondsSince1970(CDate(String.Format("1970-01-01 {0}:{1}:00", value.ToHour, value.ToMinute))) - 1

        ' The base of each hour is currentHour * 3600, and the four slots start 0, 900, 1800 and
        ' 2700 seconds after it. For example, hour 9 gives 32400, so slot 09:30 covers 34200 to
        ' 35099. Each hour's block has to set currentHour before its four tests, or the tests
        ' check the wrong hour.
        Dim currentHour As Integer = 0
        ' The first test (< base+900) keeps windows that start after this slot from setting it.
        ' The second test (>= base) keeps windows that end before it from setting it. A slot is
        ' never set to False here, so earlier windows are never undone.
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_00_00 = True
        ' Worked case: 00:20 to 00:25 gives from = 1200 and to = 1499. The test for 00:00 fails
        ' because 1200 is not below 900, the test for 00:15 passes, and the test for 00:30 fails
        ' because 1499 is below 1800. Only 00:15 is set.
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_00_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_00_30 = True
        ' The upper test for the last quarter uses base + 3600, which equals the next hour's base.
        ' For example, 00:50 to 01:00 gives from = 3000 and to = 3599, which sets 00:45 but not
        ' 01:00.
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_00_45 = True

        ' Worked case: 01:00 to 01:30 gives from = 3600 and to = 5399. This sets 01:00 (3600 to
        ' 4499) and 01:15 (4500 to 5399). 01:30 stays off because 5399 is below 5400.
        currentHour = 1
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_01_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_01_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_01_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_01_45 = True

        ' When From equals To, for example 02:00 to 02:00, from = 7200 and to = 7199. The 02:00
        ' test fails on to, and the 01:45 test fails on from, so the window sets no slot.
        currentHour = 2
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_02_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_02_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_02_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_02_45 = True

        ' A window whose To is earlier than its From sets nothing. For example, 22:00 to 02:00
        ' gives from = 79200 and to = 7199. Every slot that passes the from test starts at 78300
        ' or later, so it fails the to test.
        currentHour = 3
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_03_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_03_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_03_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_03_45 = True

        ' Worked case: 04:00 to 05:00 gives from = 14400 and to = 17999. This sets all four slots
        ' from 04:00 to 04:45, and 05:00 fails because 17999 is below 18000.
        currentHour = 4
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_04_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_04_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_04_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_04_45 = True

        ' Worked case: 05:59 to 06:01 gives from = 21540 and to = 21659. This sets 05:45 and
        ' 06:00, because a two-minute window that crosses a slot edge opens both slots.
        currentHour = 5
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_05_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_05_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_05_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_05_45 = True

        ' The four tests of an hour are independent of each other. A passing test does not stop
        ' the later ones, so one window can set any run of slots in the hour.
        currentHour = 6
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_06_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_06_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_06_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_06_45 = True

        ' A window that spans several hours passes every test between its ends. For example, 07:00
        ' to 09:00 sets the eight slots from 07:00 to 08:45.
        currentHour = 7
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_07_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_07_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_07_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_07_45 = True

        ' Worked case: 08:30 to 08:31 gives from = 30600 and to = 30659. Only 08:30 passes, which
        ' later adds 32 to byte 5.
        currentHour = 8
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_08_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_08_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_08_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_08_45 = True

        ' Worked case: 09:44 to 09:46 gives from = 35040 and to = 35159. This sets both 09:30
        ' (34200 to 35099) and 09:45 (35100 to 35999).
        currentHour = 9
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_09_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_09_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_09_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_09_45 = True

        currentHour = 10
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_10_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_10_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_10_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_10_45 = True

        ' Two windows, 11:00 to 11:15 and 11:30 to 11:45, set only 11:00 and only 11:30 in turn,
        ' leaving 11:15 off. Byte 6 then becomes 8 + 2 = 10.
        currentHour = 11
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_11_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_11_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_11_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_11_45 = True

        ' From here the base is 12 * 3600 = 43200, so the 12:45 test compares to against 43200 +
        ' 2700 = 45900.
        currentHour = 12
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_12_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_12_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_12_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_12_45 = True

        currentHour = 13
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_13_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_13_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_13_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_13_45 = True

        currentHour = 14
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_14_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_14_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_14_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_14_45 = True

        ' For the 15:45 slot the base is 54000, so the window must reach 56700 and start before
        ' 57600.
        currentHour = 15
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_15_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_15_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_15_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_15_45 = True

        currentHour = 16
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_16_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_16_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_16_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_16_45 = True

        currentHour = 17
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_17_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_17_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_17_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_17_45 = True

        ' Worked case: 18:00 to 18:01 gives from = 64800 and to = 64859. Only 18:00 passes, since
        ' 18:15 needs to to be at least 65700.
        currentHour = 18
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_18_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_18_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_18_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_18_45 = True

        currentHour = 19
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_19_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_19_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_19_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_19_45 = True

        currentHour = 20
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_20_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_20_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_20_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_20_45 = True

        currentHour = 21
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_21_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_21_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_21_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_21_45 = True

        currentHour = 22
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_22_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_22_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_22_30 = True
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_22_45 = True

        ' The latest To that passes the range check is 23:59, which gives to = 86339 and reaches
        ' 23:45 (85500). A To of 00:00 gives to = -1, which fails every test, so a window ending
        ' at midnight sets nothing.
        currentHour = 23
        If fromSeconds < (currentHour * 3600) + 900 And toSeconds >= (currentHour * 3600) + 0 Then Interval_23_00 = True
        If fromSeconds < (currentHour * 3600) + 1800 And toSeconds >= (currentHour * 3600) + 900 Then Interval_23_15 = True
        If fromSeconds < (currentHour * 3600) + 2700 And toSeconds >= (currentHour * 3600) + 1800 Then Interval_23_30 = True
        ' This is the last test. The method ends without clearing any flag, so the slots set by
        ' this window add to those already on.
        If fromSeconds < (currentHour * 3600) + 3600 And toSeconds >= (currentHour * 3600) + 2700 Then Interval_23_45 = True

    End Sub

End Class
