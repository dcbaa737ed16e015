Imports System.Timers

''' <summary>
''' Start and Stop shadow the base methods, so calls through a Timer reference or setting Enabled
''' record no times.
''' </summary>
Public Class CustomTimer
    Inherits System.Timers.Timer

    Private _startTime As DateTime
    Private _endTime As DateTime

    Public ReadOnly Property StartTime As String
        Get
            ' Only the time of day is returned; the date is dropped.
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
            dif = DateTime.Now - _startTime
            ' TimeSpan.Hours runs 0 to 23, so whole days drop out: 25 hours elapsed reads "01".
            If (dif.Hours > 9) Then
                answ = dif.Hours.ToString
            Else
                answ = "0" + dif.Hours.ToString
            End If
            Return answ
        End Get
    End Property

    Public ReadOnly Property ElapsedMinutes As String
        Get
            Dim answ As String
            Dim dif As TimeSpan
            dif = DateTime.Now - _startTime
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
            dif = DateTime.Now - _startTime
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
            dif = DateTime.Now - _startTime
            ' Pads to two digits only: 5 ms reads "05", 50 reads "50", 500 reads "500".
            If (dif.Milliseconds > 9) Then
                answ = dif.Milliseconds.ToString
            Else
                answ = "0" + dif.Milliseconds.ToString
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
            ' Each part reads the clock again, so the four parts come from slightly different
            ' instants.
            hh = ElapsedHours
            mm = ElapsedMinutes
            ss = ElapsedSeconds
            ms = ElapsedMilliseconds
            Return String.Format("{0}:{1}:{2}:{3}", hh, mm, ss, ms)
        End Get
    End Property

    Public Overloads Sub Start()
        ' Set before the base starts so no Elapsed event runs before the start time exists.
        _startTime = DateTime.Now
        MyBase.Start()
    End Sub

    Public Overloads Sub [Stop]()
        _endTime = DateTime.Now
        MyBase.Stop()
    End Sub
End Class
