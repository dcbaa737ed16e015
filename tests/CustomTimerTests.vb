Imports System.Threading
Imports Xunit

Public Class CustomTimerTests
    ''' <summary>
    ''' Upper bound for waiting on a tick, so a timer that never fires fails the test instead of
    ''' hanging it.
    ''' </summary>
    Private ReadOnly Wait As TimeSpan = TimeSpan.FromSeconds(10)

    <Fact>
    Public Sub StartRecordsTimeOfDayAndRaisesElapsed()
        Dim timer As New Global.CustomTimer.CustomTimer With {.Interval = 50}
        Dim ticked As New ManualResetEventSlim
        AddHandler timer.Elapsed, Sub(sender, e) ticked.Set()
        ' Before Start, StartTime reads as a zero time of day.
        Assert.Equal("00:00:00", timer.StartTime)
        Dim before = DateTime.Now.TimeOfDay
        timer.Start()
        Dim started = TimeSpan.Parse(timer.StartTime)
        ' StartTime must fall between the clock readings taken just before and just after Start.
        Assert.InRange(started, before, DateTime.Now.TimeOfDay)
        Assert.True(ticked.Wait(Wait))
        timer.Stop()
    End Sub

    <Fact>
    Public Sub StopRecordsEndTimeAndEndsElapsed()
        Dim timer As New Global.CustomTimer.CustomTimer With {.Interval = 50}
        Dim ticks As Integer
        Dim ticked As New ManualResetEventSlim
        AddHandler timer.Elapsed, Sub(sender, e)
                                      Interlocked.Increment(ticks)
                                      ticked.Set()
                                  End Sub
        timer.Start()
        Assert.True(ticked.Wait(Wait))
        timer.Stop()
        Assert.True(TimeSpan.Parse(timer.EndTime) >= TimeSpan.Parse(timer.StartTime))
        Dim elapsedAtStop = timer.ElapsedTime
        ' The first pause lets any tick already in flight finish; the count taken then must not
        ' change over the next 500 ms.
        Thread.Sleep(300)
        Dim afterStop = Volatile.Read(ticks)
        Thread.Sleep(500)
        Assert.Equal(afterStop, Volatile.Read(ticks))
        ' ElapsedTime stays frozen once stopped.
        Assert.Equal(elapsedAtStop, timer.ElapsedTime)
    End Sub

    <Fact>
    Public Sub ElapsedPartsArePaddedTimeSinceStart()
        Dim timer As New Global.CustomTimer.CustomTimer
        timer.Start()
        Thread.Sleep(1200)
        Assert.Equal("00", timer.ElapsedHours)
        Assert.Equal("00", timer.ElapsedMinutes)
        ' After 1200 ms the seconds part is padded to two digits, for example "01"; allowing up to
        ' "09" tolerates a slow run.
        Assert.Matches("^0[1-9]$", timer.ElapsedSeconds)
        Assert.Matches("^[0-9]{2,3}$", timer.ElapsedMilliseconds)
        timer.Stop()
    End Sub

    <Fact>
    Public Sub ElapsedTimeJoinsThePartsWithColons()
        Dim timer As New Global.CustomTimer.CustomTimer
        timer.Start()
        ' Read right after Start, so only the seconds and milliseconds fields can vary.
        Assert.Matches("^00:00:[0-9]{2}:[0-9]{2,3}$", timer.ElapsedTime)
        timer.Stop()
    End Sub
End Class
