''' <summary>
''' Represents a weekly schedule as eleven bytes: its own number, one daily-schedule number for each
''' day from Monday to Sunday, and three more daily-schedule numbers for levels 1 to 3.
''' FillFromDatabase copies those numbers out of DatasetDailySchedule objects, and GetAsByteArray
''' then lays them out in a fixed order, so the two are normally called in that sequence.
''' </summary>
Public Class DatasetWeeklySchedule

    Public Property WeeklyScheduleNumber() As Byte
    Public Property DailyScheduleMonday() As Byte
    Public Property DailyScheduleTuesday() As Byte
    Public Property DailyScheduleWednesday() As Byte
    Public Property DailyScheduleThursday() As Byte
    Public Property DailyScheduleFriday() As Byte
    Public Property DailyScheduleSaturday() As Byte
    Public Property DailyScheduleSunday() As Byte
    Public Property DailyScheduleLevel1() As Byte
    Public Property DailyScheduleLevel2() As Byte
    Public Property DailyScheduleLevel3() As Byte

    Public Function GetAsByteArray() As Byte()
        ' The byte order here is the record layout, so reordering these entries changes the
        ' output; the result is always 11 bytes, e.g. schedule 3 with daily schedule 1 on Monday
        ' to Friday, 2 at the weekend and 0 for the levels gives {3,1,1,1,1,1,2,2,0,0,0}.
        Return New Byte() {WeeklyScheduleNumber, _
                           DailyScheduleMonday, _
                           DailyScheduleTuesday, _
                           DailyScheduleWednesday, _
                           DailyScheduleThursday, _
                           DailyScheduleFriday, _
                           DailyScheduleSaturday, _
                           DailyScheduleSunday, _
                           DailyScheduleLevel1, _
                           DailyScheduleLevel2, _
                           DailyScheduleLevel3 _
                          }
    End Function

    ''' <summary>
    ''' Only each daily schedule's number is kept, so every argument must be non-Nothing, and the
    ''' same daily schedule may be passed for several days.
    ''' </summary>
    Public Sub FillFromDatabase(ByVal weekScheduleNumberID As Byte, _
                                ByVal monday As DatasetDailySchedule, _
                                ByVal tuesday As DatasetDailySchedule, _
                                ByVal wednesday As DatasetDailySchedule, _
                                ByVal thursday As DatasetDailySchedule, _
                                ByVal friday As DatasetDailySchedule, _
                                ByVal saturday As DatasetDailySchedule, _
                                ByVal sunday As DatasetDailySchedule, _
                                ByVal level1 As DatasetDailySchedule, _
                                ByVal level2 As DatasetDailySchedule, _
                                ByVal level3 As DatasetDailySchedule _
                               )

        WeeklyScheduleNumber = weekScheduleNumberID
        DailyScheduleMonday = monday.DailyScheduleNumber
        DailyScheduleTuesday = tuesday.DailyScheduleNumber
        DailyScheduleWednesday = wednesday.DailyScheduleNumber
        DailyScheduleThursday = thursday.DailyScheduleNumber
        DailyScheduleFriday = friday.DailyScheduleNumber
        DailyScheduleSaturday = saturday.DailyScheduleNumber
        DailyScheduleSunday = sunday.DailyScheduleNumber
        DailyScheduleLevel1 = level1.DailyScheduleNumber
        DailyScheduleLevel2 = level2.DailyScheduleNumber
        DailyScheduleLevel3 = level3.DailyScheduleNumber

    End Sub

End Class
