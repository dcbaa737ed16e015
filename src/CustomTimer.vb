' A System.Timers.Timer that also records wall-clock times when it is started and stopped, and
' reports the elapsed time between them as zero-padded strings. Start and Stop stamp the times,
' then ElapsedSpan turns them into a TimeSpan that each Elapsed property formats. Each part
' property reads the clock on its own, so parts read one by one while the timer runs can come from
' different moments.
Imports System.Timers

Public Class CustomTimer
    Inherits System.Timers.Timer

    Private _startTime As DateTime
    Private _endTime As DateTime

    Public ReadOnly Property StartTime As String
        Get
            ' TimeOfDay drops the date, so a timer that was never started reads "00:00:00", and a
            ' run that crosses midnight shows an end earlier than its start.
            Return _startTime.TimeOfDay.ToString
        End Get
    End Property

    Public ReadOnly Property EndTime As String
        Get
            Return _endTime.TimeOfDay.ToString
        End Get
    End Property

    Public ReadOnly Property ElapsedHours As String
        Get
            Dim answ As String
            Dim dif As TimeSpan
            dif = ElapsedSpan()
            ' Whole days count in the hours: 25 hours elapsed reads "25".
            Dim hours As Integer = dif.Days * TimeSpan.HoursPerDay + dif.Hours
            ' Only one zero is added, so 3 hours reads "03", while 100 or more hours keeps all its
            ' digits.
            If (hours > 9) Then
                answ = hours.ToString
            Else
                answ = "0" + hours.ToString
            End If
            Return answ
        End Get
    End Property

    Public ReadOnly Property ElapsedMinutes As String
        Get
            Dim answ As String
            Dim dif As TimeSpan
            dif = ElapsedSpan()
            ' For a forward span Minutes lies in 0 to 59, so one pad gives two digits.
            If (dif.Minutes > 9) Then
                answ = dif.Minutes.ToString
            Else
                answ = "0" + dif.Minutes.ToString
            End If
            Return answ
        End Get
    End Property

    Public ReadOnly Property ElapsedSeconds As String
        Get
            Dim answ As String
            Dim dif As TimeSpan
            dif = ElapsedSpan()
            If (dif.Seconds > 9) Then
                answ = dif.Seconds.ToString
            Else
                answ = "0" + dif.Seconds.ToString
            End If
            Return answ
        End Get
    End Property

    Public ReadOnly Property ElapsedMilliseconds As String
        Get
            Dim answ As String
            Dim dif As TimeSpan
            dif = ElapsedSpan()
            ' Pads to three digits: 5 ms reads "005", 50 reads "050", 500 reads "500".
            If (dif.Milliseconds > 99) Then
                answ = dif.Milliseconds.ToString
            ElseIf (dif.Milliseconds > 9) Then
                answ = "0" + dif.Milliseconds.ToString
            Else
                answ = "00" + dif.Milliseconds.ToString
            End If
            Return answ
        End Get
    End Property

    Public ReadOnly Property ElapsedTime As String
        Get
            Dim hh As String
            Dim mm As String
            Dim ss As String
            Dim ms As String
            Dim dif As TimeSpan
            ' One reading of the clock for all four parts, padded as the Elapsed parts are.
            dif = ElapsedSpan()
            hh = (dif.Days * TimeSpan.HoursPerDay + dif.Hours).ToString("00")
            mm = dif.Minutes.ToString("00")
            ss = dif.Seconds.ToString("00")
            ms = dif.Milliseconds.ToString("000")
            Return String.Format("{0}:{1}:{2}:{3}", hh, mm, ss, ms)
        End Get
    End Property

    ' Time from the start to the stop, or to now while the timer runs.
    Private Function ElapsedSpan() As TimeSpan
        ' _endTime starts at the default DateTime and each Start sets a later _startTime, so a
        ' running timer fails this test until Stop. A timer never started has equal times and
        ' gives zero.
        If (_endTime >= _startTime) Then
            Return _endTime - _startTime
        End If
        Return DateTime.Now - _startTime
    End Function

    Public Overloads Sub Start()
        ' This shadows the base Start, so calls through a Timer reference, or setting Enabled,
        ' leave _startTime unchanged.
        _startTime = DateTime.Now
        MyBase.Start()
    End Sub

    Public Overloads Sub [Stop]()
        ' An _endTime at or after _startTime makes ElapsedSpan stop following the clock.
        _endTime = DateTime.Now
        MyBase.Stop()
    End Sub
End Class
