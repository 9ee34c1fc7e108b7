' Works out when a scheduled task should next run. Each comma-separated schedule clause is matched
' by keyword: a plain run-on time, one time only, daily, weekly or monthly. The clause's
' space-separated tokens are read by fixed position to build a candidate date and time, which is
' replaced by now plus a retry interval when retrying. The candidates go through ShortDates, are
' registered against the task's GUID in objSchedules when not already there, and are then filtered
' to those still in the future. The soonest is returned as date text, and an empty string comes
' back when nothing qualifies or anything throws.
Imports System.Math
Imports System.IO.Compression
Imports Ionic.Zip
Imports Microsoft.Win32
Imports ExpTreeLib
Imports System.Management
Imports System.Xml.XPath
Imports Microsoft.VisualBasic.FileIO
Imports System.Threading
Imports System.Security.AccessControl
Imports System.Security.Cryptography


Partial Module Module1

    ''' <summary>
    ''' Returns the next run as DateTime.ToString text in the current culture, or an empty string.
    ''' sScheduleItem may hold several clauses. iTaskIndex picks the Form1.lvTasks row whose GUID
    ''' column names the task when sSearchWithGuidParam is blank. With bRetryIfFailed set, each
    ''' clause yields its base date at the current hour and minute plus sRetryIfFailedEvery, a count
    ''' and unit such as "30 Minutes". The unit must match "Minutes" or "Hours" exactly, otherwise
    ''' the time stays at now.
    ''' </summary>
    Public Function CalculateNextRun(ByVal sScheduleItem As String,
       ByVal iTaskIndex As Integer, Optional ByVal sSearchWithGuidParam As String = "",
       Optional bRetryIfFailed As Boolean = False,
       Optional sRetryIfFailedEvery As String = "30 Minutes") As String

        ' Any failure inside goes to the bare Catch and ends in the empty-string return. Examples
        ' are a clause with too few tokens, a token that CDate or the Integer conversion cannot
        ' read, or an empty future list.
        Try
            ' Holds one date string per recognised clause, in clause order; a clause containing
            ' several keywords adds one entry for each of them.
            Dim arrNextDate As New ArrayList

            'The schedules are in a loop like as they can hold more than one schedule type, i.e 
            'run every day at 10am and run every week on Saturday midday
            If Trim(sScheduleItem) <> "" Then
                ' Clauses are split on commas, so a clause's own text must not contain a comma.
                Dim arrtxt() As String = Split(sScheduleItem, ",")
                Dim i As Integer = 0
                For Each item As String In arrtxt
                    ' Upper-casing here is why every keyword test below compares against
                    ' upper-cased text. Token positions are counted on single spaces after this
                    ' trim, so doubled spaces shift every index.
                    item = Trim(item.ToUpper)
                    ' Empty pieces, such as those left by a trailing comma, are skipped.
                    If item = "" Then Continue For

                    'Day Setting
                    i = InStr(item, "Run on".ToUpper)
                    ' A plain run-on clause is taken only when none of the four schedule keywords
                    ' appears anywhere in it. The keyword branches below are separate If blocks,
                    ' not an ElseIf chain.
                    If i > 0 AndAlso (InStr(item, "One time only".ToUpper) <= 0 And InStr(item, "Daily".ToUpper) <= 0 And InStr(item, "Weekly".ToUpper) <= 0 And InStr(item, "Monthly".ToUpper) <= 0) Then
                        Dim arrDay() As String = Split(item, " ")
                        ' Tokens 4 and 5 are read together as a time of day. Only the hour, minute
                        ' and AM/PM part survive the hh:mm tt formatting below, so seconds are
                        ' dropped.
                        Dim strdate As String = Trim(arrDay(4)) & " " & Trim(arrDay(5))
                        Dim datetimedayFor As DateTime = CDate(strdate)
                        ' Today at midnight. The time is joined to this date as text and parsed
                        ' again with CDate, so both steps rely on the current culture's short date
                        ' format.
                        Dim datedayFor As DateTime = New DateTime(Now.Year, Now.Month, Now.Day)

                        'Add the day for and the time to get the date
                        Dim datToCompare As DateTime = CDate(datedayFor.ToShortDateString & " " & datetimedayFor.ToString("hh:mm tt"))
                        If Now.Day = datToCompare.Day Then
                            ' Repeat clauses of this kind carry the interval count in token 7 and
                            ' the unit, HOURS or MINUTES, in token 8.
                            If InStr(item.ToUpper, "repeat every".ToUpper) > 0 Then
                                ' DateDiff for hours and minutes truncates the elapsed span, so
                                ' this tests that at least one whole hour has passed since the
                                ' start time.
                                If DateDiff(DateInterval.Hour, datToCompare, Now) > 0 Then
                                    If arrDay(8).ToUpper = "Hours".ToUpper Then
                                        ' Steps by the interval while the slot is at least a whole
                                        ' hour behind now. Example: start 08:00, every 3 hours,
                                        ' now 15:20 gives 11:00, 14:00, then 17:00. With every 1
                                        ' hour it stops at 15:00, still behind now, and the check
                                        ' below moves it to 16:00.
                                        While DateDiff(DateInterval.Hour, datToCompare, Now) > 0
                                            ' The start is today, and a slot pushed into tomorrow
                                            ' is already ahead of now, so the loop still ends.
                                            If Now.Day = datToCompare.Day Then
                                                datToCompare = datToCompare.AddHours(arrDay(7))
                                            End If
                                        End While
                                        Dim checkdatToCompare As DateTime = datToCompare
                                        checkdatToCompare = checkdatToCompare.AddHours(arrDay(7))
                                        ' One more step is added only if the time is not yet ahead
                                        ' of now and the step stays on the same day.
                                        ' For example, at 23:00 with every 2 hours, the next step
                                        ' would be 01:00 the following day, so 23:00 is kept.
                                        If datToCompare.Day = checkdatToCompare.Day AndAlso DateDiff(DateInterval.Second, datToCompare, Now) >= 0 Then
                                            datToCompare = datToCompare.AddHours(arrDay(7))
                                        End If
                                    ElseIf arrDay(8).ToUpper = "Minutes".ToUpper Then
                                        ' Minute intervals step while the slot is at least one
                                        ' whole minute behind now, so the result may be up to 59
                                        ' seconds in the past. Example: 10:00 every 15 minutes,
                                        ' now 10:40:20 gives 10:15, 10:30, then 10:45.
                                        While DateDiff(DateInterval.Minute, datToCompare, Now) > 0
                                            If Now.Day = datToCompare.Day Then
                                                datToCompare = datToCompare.AddMinutes(arrDay(7))
                                            End If
                                        End While
                                        Dim checkdatToCompare As DateTime = datToCompare
                                        If datToCompare.Day = checkdatToCompare.Day Then
                                        End If
                                    End If
                                Else
                                    If arrDay(8).ToUpper = "Hours".ToUpper Then
                                        If DateDiff(DateInterval.Hour, datToCompare, Now) > 0 Then
                                            Dim checkdatToCompare As DateTime = datToCompare
                                            checkdatToCompare = checkdatToCompare.AddHours(arrDay(7))
                                            If datToCompare.Day = checkdatToCompare.Day Then
                                                datToCompare = datToCompare.AddHours(arrDay(7))
                                            End If
                                        End If
                                    ElseIf arrDay(8).ToUpper = "Minutes".ToUpper Then
                                        ' Reached when the start is less than a whole hour behind
                                        ' or still ahead. The truncated minute count is zero or
                                        ' more from one minute before the start onward.
                                        If DateDiff(DateInterval.Minute, datToCompare, Now) >= 0 Then
                                            Dim checkdatToCompare As DateTime = datToCompare
                                            ' Steps until the slot is after now, but stops on
                                            ' today's last slot rather than cross midnight.
                                            ' Example: 23:30 every 20 minutes, now 23:55 ends at
                                            ' 23:50, because 00:10 would fall on the next day.
                                            Do
                                                checkdatToCompare = datToCompare.AddMinutes(arrDay(7))
                                                If datToCompare.Day <> checkdatToCompare.Day Then Exit Do
                                                datToCompare = checkdatToCompare
                                            Loop While DateDiff(DateInterval.Second, datToCompare, Now) >= 0
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' Retry discards what was computed above and uses today at the current
                        ' hour and minute plus the retry interval. Example: now 14:07:45 with "30
                        ' Minutes" gives today 14:37. Token 0 is converted to Integer implicitly,
                        ' so a non-numeric count throws.
                        If bRetryIfFailed Then
                            datToCompare = CDate(datedayFor.ToShortDateString & " " & Now.ToString("hh:mm tt"))
                            Dim resscreendelayretryfailed() As String = Split(Trim(sRetryIfFailedEvery), " ")
                            Dim iretryfailedhowmanytimes As Integer = resscreendelayretryfailed(0)
                            Dim sretryfailedsecminhours As String = resscreendelayretryfailed(1)
                            If sretryfailedsecminhours = "Minutes" Then
                                datToCompare = datToCompare.AddMinutes(iretryfailedhowmanytimes)
                            ElseIf sretryfailedsecminhours = "Hours" Then
                                datToCompare = datToCompare.AddHours(iretryfailedhowmanytimes)
                            End If
                        End If

                        ' Stored as text in the current culture's default format; the list is
                        ' parsed back to dates further down.
                        arrNextDate.Add(datToCompare.ToString)
                    End If

                    'One time only
                    i = InStr(item, "One time only".ToUpper)
                    If i > 0 Then
                        Dim arrDay() As String = Split(item, " ")
                        ' One-time clauses read the date from token 6 and the time from tokens 8
                        ' and 9. The result is kept even when it lies in the past; only the future
                        ' filter below drops it.
                        Dim strdate As String = Trim(arrDay(8)) & " " & arrDay(9)
                        Dim timesetting As DateTime = CDate(strdate)
                        Dim dateOneTimeOnly As DateTime = CDate(arrDay(6) & " " & strdate)
                        Dim datToCompare As DateTime = dateOneTimeOnly
                        ' The retry time keeps the one-time date rather than today, with the
                        ' current hour and minute plus the interval.
                        If bRetryIfFailed Then
                            datToCompare = CDate(dateOneTimeOnly.ToShortDateString & " " & Now.ToString("hh:mm tt"))
                            Dim resscreendelayretryfailed() As String = Split(Trim(sRetryIfFailedEvery), " ")
                            Dim iretryfailedhowmanytimes As Integer = resscreendelayretryfailed(0)
                            Dim sretryfailedsecminhours As String = resscreendelayretryfailed(1)
                            If sretryfailedsecminhours = "Minutes" Then
                                datToCompare = datToCompare.AddMinutes(iretryfailedhowmanytimes)
                            ElseIf sretryfailedsecminhours = "Hours" Then
                                datToCompare = datToCompare.AddHours(iretryfailedhowmanytimes)
                            End If
                        End If

                        arrNextDate.Add(datToCompare.ToString)
                    End If

                    'Daily
                    i = InStr(item, "Daily".ToUpper)
                    If i > 0 Then
                        Dim arrDay() As String = Split(item, " ")
                        ' Daily clauses use the same time tokens 4 and 5, but a repeat interval
                        ' sits in tokens 8 and 9 rather than 7 and 8.
                        Dim strdate As String = Trim(arrDay(4)) & " " & Trim(arrDay(5))
                        Dim datetimedayFor As DateTime = CDate(strdate)
                        Dim datedayFor As DateTime = New DateTime(Now.Year, Now.Month, Now.Day)

                        'Add the day for and the time to get the date
                        Dim datToCompare As DateTime = CDate(datedayFor.ToShortDateString & " " & datetimedayFor.ToString("hh:mm tt"))
                        If bRetryIfFailed Then
                            datToCompare = CDate(datedayFor.ToShortDateString & " " & Now.ToString("hh:mm tt"))
                            Dim resscreendelayretryfailed() As String = Split(Trim(sRetryIfFailedEvery), " ")
                            Dim iretryfailedhowmanytimes As Integer = resscreendelayretryfailed(0)
                            Dim sretryfailedsecminhours As String = resscreendelayretryfailed(1)
                            If sretryfailedsecminhours = "Minutes" Then
                                datToCompare = datToCompare.AddMinutes(iretryfailedhowmanytimes)
                            ElseIf sretryfailedsecminhours = "Hours" Then
                                datToCompare = datToCompare.AddHours(iretryfailedhowmanytimes)
                            End If
                        Else
                            If InStr(item.ToUpper, "repeat every".ToUpper) > 0 Then
                                ' Repeat stepping starts only once today's start time is reached;
                                ' before that, the start time itself is the next run.
                                If DateDiff(DateInterval.Second, Now, datToCompare) <= 0 Then
                                    If DateDiff(DateInterval.Hour, datToCompare, Now) > 0 Then
                                        If arrDay(9).ToUpper = "Hours".ToUpper Then
                                            ' Hour steps continue while the slot is behind now by
                                            ' any number of seconds, giving the first slot
                                            ' strictly after now. Example: 06:00 every 4 hours at
                                            ' 13:00 gives 10:00, then 14:00.
                                            While DateDiff(DateInterval.Second, datToCompare, Now) > 0
                                                If Now.Day = datToCompare.Day Then
                                                    datToCompare = datToCompare.AddHours(arrDay(8))
                                                End If
                                            End While
                                        ElseIf arrDay(9).ToUpper = "Minutes".ToUpper Then
                                            While DateDiff(DateInterval.Minute, datToCompare, Now) > 0
                                                If Now.Day = datToCompare.Day Then
                                                    datToCompare = datToCompare.AddMinutes(arrDay(8))
                                                End If
                                            End While
                                        End If
                                    Else
                                        ' Less than an hour past the start, one hour step with a
                                        ' count of at least one lands after now. Example: 09:00
                                        ' every 2 hours at 09:30 gives 11:00.
                                        If arrDay(9).ToUpper = "Hours".ToUpper Then
                                            datToCompare = datToCompare.AddHours(arrDay(8))
                                        ElseIf arrDay(9).ToUpper = "Minutes".ToUpper Then
                                            ' Minute steps repeat until the slot is strictly after
                                            ' now. Example: 09:00 every 10 minutes at 09:25 gives
                                            ' 09:10, 09:20, then 09:30.
                                            If DateDiff(DateInterval.Second, datToCompare, Now) >= 0 Then
                                                Do
                                                    datToCompare = datToCompare.AddMinutes(arrDay(8))
                                                Loop While DateDiff(DateInterval.Second, datToCompare, Now) > 0
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                ' Without a repeat, a time already passed today moves to the same
                                ' time tomorrow. Example: 09:00 checked at 10:00 gives tomorrow
                                ' 09:00, while at 08:00 it stays today.
                                Dim i1 As Integer = Date.Compare(Now, datToCompare)
                                If i1 > 0 Then datToCompare = datToCompare.AddDays(1)
                            End If
                        End If

                        arrNextDate.Add(datToCompare.ToString)
                    End If

                    'Weekly
                    i = InStr(item, "Weekly".ToUpper)
                    If i > 0 Then
                        Dim arrDay() As String = Split(item, " ")
                        ' Weekly clauses take the time from tokens 4 and 5 and, with a repeat, the
                        ' count and unit from tokens 8 and 9.
                        Dim strdate As String = Trim(arrDay(4)) & " " & Trim(arrDay(5))
                        Dim datetimedayFor As DateTime = CDate(strdate)
                        Dim datedayFor As DateTime = New DateTime(Now.Year, Now.Month, Now.Day)

                        'Add the day for and the time to get the date
                        Dim datToCompare As DateTime = CDate(datedayFor.ToShortDateString & " " & datetimedayFor.ToString("hh:mm tt"))

                        ' Filled only outside retry, with the weekday tokens handed to
                        ' FindDay2Add.
                        Dim tasksweekly As String = ""
                        ' On retry the weekday list is not consulted, so the result is today plus
                        ' the retry interval.
                        If bRetryIfFailed Then
                            datToCompare = CDate(datedayFor.ToShortDateString & " " & Now.ToString("hh:mm tt"))
                            Dim resscreendelayretryfailed() As String = Split(Trim(sRetryIfFailedEvery), " ")
                            Dim iretryfailedhowmanytimes As Integer = resscreendelayretryfailed(0)
                            Dim sretryfailedsecminhours As String = resscreendelayretryfailed(1)
                            If sretryfailedsecminhours = "Minutes" Then
                                datToCompare = datToCompare.AddMinutes(iretryfailedhowmanytimes)
                            ElseIf sretryfailedsecminhours = "Hours" Then
                                datToCompare = datToCompare.AddHours(iretryfailedhowmanytimes)
                            End If
                        Else
                            If InStr(item.ToUpper, "repeat every".ToUpper) > 0 Then
                                ' Runs when at least a whole hour has passed since today's start
                                ' time. It steps like the run-on loops, then adds one more
                                ' interval whenever that stays on the same day.
                                If DateDiff(DateInterval.Hour, datToCompare, Now) > 0 Then
                                    If arrDay(9).ToUpper = "Hours".ToUpper Then
                                        While DateDiff(DateInterval.Hour, datToCompare, Now) > 0
                                            If Now.Day = datToCompare.Day Then
                                                datToCompare = datToCompare.AddHours(arrDay(8))
                                            End If
                                        End While
                                        Dim checkdatToCompare As DateTime = datToCompare
                                        checkdatToCompare = checkdatToCompare.AddHours(arrDay(8))
                                        If datToCompare.Day = checkdatToCompare.Day Then
                                            datToCompare = datToCompare.AddHours(arrDay(8))
                                        End If
                                    ElseIf arrDay(9).ToUpper = "Minutes".ToUpper Then
                                        ' Example: 08:00 every 15 minutes, now 09:40:30 stops at
                                        ' 09:45, and the extra step below makes it 10:00.
                                        While DateDiff(DateInterval.Minute, datToCompare, Now) > 0
                                            If Now.Day = datToCompare.Day Then
                                                datToCompare = datToCompare.AddMinutes(arrDay(8))
                                            End If
                                        End While
                                        Dim checkdatToCompare As DateTime = datToCompare
                                        checkdatToCompare = checkdatToCompare.AddMinutes(arrDay(8))
                                        If datToCompare.Day = checkdatToCompare.Day Then
                                            datToCompare = datToCompare.AddMinutes(arrDay(8))
                                        End If
                                    End If
                                ElseIf DateDiff(DateInterval.Hour, datToCompare, Now) = 0 Then
                                    ' Within an hour either side of the start (a truncated hour
                                    ' difference of zero), an hour interval adds exactly one step
                                    ' if that stays today. A minute interval steps until after
                                    ' now, stopping at today's last slot.
                                    If arrDay(9).ToUpper = "Hours".ToUpper Then
                                        Dim checkdatToCompare As DateTime = datToCompare
                                        checkdatToCompare = checkdatToCompare.AddHours(arrDay(8))
                                        If datToCompare.Day = checkdatToCompare.Day Then
                                            datToCompare = datToCompare.AddHours(arrDay(8))
                                        End If
                                    ElseIf arrDay(9).ToUpper = "Minutes".ToUpper Then
                                        Dim checkdatToCompare As DateTime = datToCompare
                                        Do
                                            checkdatToCompare = datToCompare.AddMinutes(arrDay(8))
                                            If datToCompare.Day <> checkdatToCompare.Day Then Exit Do
                                            datToCompare = checkdatToCompare
                                        Loop While DateDiff(DateInterval.Second, datToCompare, Now) >= 0
                                    End If
                                End If
                                ' With a repeat the weekday names start at token 11, otherwise at
                                ' token 7. Each is trimmed and followed by a comma, so tokens
                                ' SATURDAY and SUNDAY give "SATURDAY,SUNDAY,".
                                For j = 11 To arrDay.Length - 1
                                    tasksweekly = tasksweekly & Trim(arrDay(j)) & ","
                                Next
                            Else
                                For j = 7 To arrDay.Length - 1
                                    tasksweekly = tasksweekly & Trim(arrDay(j)) & ","
                                Next
                            End If

                            Dim datefrom As Date = Now
                            ' FindDay2Add receives the time worked out for today and the
                            ' comma-terminated day list, and its return becomes the weekly
                            ' candidate.
                            datToCompare = FindDay2Add(datToCompare, tasksweekly)
                        End If

                        arrNextDate.Add(datToCompare.ToString)
                    End If

                    'Montly
                    i = InStr(item, "Monthly".ToUpper)
                    If i > 0 Then
                        Dim arrDay() As String = Split(item, " ")
                        ' Monthly clauses read the day of the month from token 4, the time from
                        ' tokens 6 and 7, and the repeat unit from token 11.
                        Dim strdate As String = Trim(arrDay(6)) & " " & Trim(arrDay(7))
                        Dim timesetting As DateTime = CDate(strdate)
                        Dim thedate As String = arrDay(4)
                        ' Token 4 is the day of the month, placed in the current month. A day the
                        ' current month lacks is taken as its last day.
                        Dim datemonthfor As DateTime = New DateTime(Now.Year, Now.Month, Min(CInt(thedate), DateTime.DaysInMonth(Now.Year, Now.Month)))

                        'Add the day for and the time to get the date
                        Dim datToCompare As DateTime = CDate(datemonthfor.ToShortDateString & " " & timesetting.ToString("hh:mm tt"))
                        Dim day2Compare As New Date
                        ' Retry uses this month's scheduled day, which can be earlier than today,
                        ' with the current hour and minute plus the interval.
                        If bRetryIfFailed Then
                            datToCompare = CDate(datemonthfor.ToShortDateString & " " & Now.ToString("hh:mm tt"))
                            Dim resscreendelayretryfailed() As String = Split(Trim(sRetryIfFailedEvery), " ")
                            Dim iretryfailedhowmanytimes As Integer = resscreendelayretryfailed(0)
                            Dim sretryfailedsecminhours As String = resscreendelayretryfailed(1)
                            If sretryfailedsecminhours = "Minutes" Then
                                datToCompare = datToCompare.AddMinutes(iretryfailedhowmanytimes)
                            ElseIf sretryfailedsecminhours = "Hours" Then
                                datToCompare = datToCompare.AddHours(iretryfailedhowmanytimes)
                            End If
                        Else
                            'get right month to run
                            If DateDiff(DateInterval.Month, datToCompare, Now) > 0 Then
                                ' DateDiff by month compares calendar months only, ignoring the
                                ' day.
                                While DateDiff(DateInterval.Month, datToCompare, Now) > 0
                                    datToCompare = datToCompare.AddMonths(1)
                                End While
                            End If

                            'get right month next only
                            If DateDiff(DateInterval.Second, Now, datToCompare) < 0 AndAlso Not (InStr(item.ToUpper, "repeat every".ToUpper) > 0 AndAlso Now.Date = datToCompare.Date) Then
                                ' A start already passed moves ahead by whole months until it is
                                ' in now's month or later. The exception is a repeat clause on its
                                ' own day, which keeps today for the stepping below. Example: day
                                ' 31 at 10:00, checked on 31 May at 11:00, gives 30 June, because
                                ' AddMonths clamps to June's last day.
                                Do
                                    datToCompare = datToCompare.AddMonths(1)
                                Loop While DateDiff(DateInterval.Month, datToCompare, Now) > 0
                            End If

                            If InStr(item.ToUpper, "repeat every".ToUpper) > 0 Then 'Repeat every hour or minute during the day
                                ' Stepping happens only on the scheduled day, once now is no more
                                ' than a minute before the start time.
                                If Now.Day = datToCompare.Day AndAlso (DateDiff(DateInterval.Hour, datToCompare, Now) > 0 Or DateDiff(DateInterval.Minute, datToCompare, Now) >= 0) Then
                                    If arrDay(11).ToUpper = "Hours".ToUpper Then
                                        ' The count comes from the token at index
                                        ' COL_PATHNAME_NUM. Hours step until the slot is less than
                                        ' a whole hour behind, and a slot sharing now's hour moves
                                        ' once more. Example: 08:00 every 2 hours at 14:10 runs
                                        ' 10:00, 12:00, 14:00, then 16:00; at 13:30 it stops at
                                        ' 14:00.
                                        Do
                                            If Now.Day = datToCompare.Day Then
                                                datToCompare = datToCompare.AddHours(arrDay(COL_PATHNAME_NUM))
                                            End If
                                        Loop While DateDiff(DateInterval.Hour, datToCompare, Now) > 0
                                        If Now.Hour = datToCompare.Hour Then
                                            datToCompare = datToCompare.AddHours(arrDay(COL_PATHNAME_NUM))
                                        End If
                                    ElseIf arrDay(11).ToUpper = "Minutes".ToUpper Then
                                        ' Minute steps stop on leaving the scheduled day or once
                                        ' the slot is less than a whole minute behind, and a slot
                                        ' in now's minute moves once more. Example: 09:00 every 20
                                        ' minutes at 09:45:30 gives 09:20, 09:40, then 10:00.
                                        Do
                                            If Now.Day <> datToCompare.Day Then Exit Do
                                            datToCompare = datToCompare.AddMinutes(arrDay(COL_PATHNAME_NUM))
                                        Loop While DateDiff(DateInterval.Minute, datToCompare, Now) > 0
                                        If Now.Minute = datToCompare.Minute Then
                                            datToCompare = datToCompare.AddMinutes(arrDay(COL_PATHNAME_NUM))
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        arrNextDate.Add(datToCompare.ToString)
                    End If
                Next
            End If

            Dim sNewguid As String = ""
            ' A blank GUID argument with a row index of zero or more reads the GUID from that row
            ' of the task list. Otherwise the argument is used as given, even when blank.
            If Trim(sSearchWithGuidParam) = "" And iTaskIndex > -1 Then 'This is getting the next runs of all tasks
                sNewguid = Form1.lvTasks.Items(iTaskIndex).SubItems(COL_GUID_NUM).Text
            Else 'This is getting the next run of a specific task
                sNewguid = sSearchWithGuidParam
            End If

            ' With no recognised clause, nothing is registered and the empty string is returned.
            If arrNextDate.Count > 0 Then
                'Get the next run time
                arrNextDate = ShortDates(arrNextDate)

                'Add it to objSchedules if not there
                If Not objSchedules.ExistsInRunningTasks(sNewguid, arrNextDate) Then
                    ' Registration happens before the future filter, so it receives every entry
                    ' ShortDates returns, past ones included.
                    objSchedules.Add(sNewguid, arrNextDate)
                End If

                Dim arrNextRuns As New ArrayList
                arrNextRuns.Clear()


                'Find the next run time that is greater than the current time to get next schedule
                For Each stritem As String In arrNextDate
                    Dim dtstritem As New DateTime
                    Try
                        'Ensures that the date is compatible with the current culture, i.e en-US or en-GB - fixing daylight savings saturdays weren't working, or all dates working but sunday
                        dtstritem = CDate(stritem) 'ensure that's a date
                    Catch ex As Exception
                        ' Text the current culture rejects is retried with its first two date
                        ' fields swapped around the installed UI culture's date separator. A
                        ' second failure reaches the outer Catch.
                        Dim dseparator As String = My.Computer.Info.InstalledUICulture.DateTimeFormat.DateSeparator
                        Dim arrdate() As String = Split(stritem, dseparator)
                        Dim reconstructdateinstlang As String = arrdate(1) & dseparator & arrdate(0) & dseparator & arrdate(2)
                        dtstritem = Convert.ToDateTime(reconstructdateinstlang)
                    End Try
                    ' Re-formatting through DateTime gives every kept entry the current culture's
                    ' default text.
                    stritem = dtstritem.ToString
                    ' Seconds from now to the candidate. Only strictly positive values are kept,
                    ' so a run due this very second or earlier is dropped.
                    Dim lCheck As Long = DateDiff(DateInterval.Second, Now, CDate(stritem))
                    ' Padding the seconds to 16 digits makes the plain string sort numeric: 90
                    ' seconds becomes 0000000000000090 and sorts before 0000000000003600.
                    If lCheck > 0 Then
                        'Ensure they're all ordered from smallest to biggest with a newly added format as they'll be out otherwise
                        arrNextRuns.Add(Format(lCheck, "0000000000000000") & DELIMITER & stritem)
                    End If
                Next
                ' Ascending order puts the soonest future run at index 0. If none were kept,
                ' reading index 0 throws and the outer Catch leads to an empty string.
                arrNextRuns.Sort()

                'Store the earliest
                Dim dtnextruntask As String = arrNextRuns.Item(0).ToString 'Each time calculate next run is run for any task, store it, so the justreturntaskinfo dialog text is populated with it

                ' The seconds prefix is removed by splitting on DELIMITER and taking the second
                ' piece, so DELIMITER must not occur in the padded number or the date text.
                Dim arrsplit() As String = Split(dtnextruntask, DELIMITER)
                dtnextruntask = arrsplit(1)

                arrNextRuns.Clear()
                arrNextRuns = Nothing

                Return dtnextruntask
            End If
        Catch

        End Try

        ' Reached for a blank schedule, no recognised clause, or any exception, including the case
        ' of no future candidate.
        Return ""
    End Function
End Module
