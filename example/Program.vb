''' <summary>
''' Shows the timer in use: it raises Elapsed roughly every 1000 ms for 3.5 s and prints the running
''' elapsed time each time, then prints the start, end and split elapsed parts.
''' </summary>
Module Program
    Sub Main()
        Dim timer As New Global.CustomTimer.CustomTimer
        timer.Interval = 1000
        AddHandler timer.Elapsed, Sub(sender, e) Console.WriteLine("Tick: " + timer.ElapsedTime)
        timer.Start()
        ' At a 1000 ms interval, 3500 ms allows about three ticks.
        Threading.Thread.Sleep(3500)
        timer.Stop()
        Console.WriteLine("StartTime: " + timer.StartTime)
        Console.WriteLine("EndTime: " + timer.EndTime)
        Console.WriteLine("Elapsed: {0} h {1} min {2} s {3} ms", timer.ElapsedHours, timer.ElapsedMinutes, timer.ElapsedSeconds, timer.ElapsedMilliseconds)
    End Sub
End Module
