''' <summary>
''' Drives a SimpleTimer through reflection so its behaviour can be checked without real waiting.
''' Wait moves the private TimeStarted back. Tick then raises the private Timer1's Tick once, while
''' a short-lived closer records and closes any boxes that tick shows. Every test builds its timer
''' with Started before moving time or ticking. Boxes is cleared on each Tick, so assertions on it
''' cover only the latest tick.
''' </summary>
Public Class SimpleTimerTests
    ' The message of each box that the last tick showed, with " (held)" where Timer1 was off meanwhile.
    Private ReadOnly Boxes As New List(Of String)

    Private Shared Function Started(ByVal min As Integer, ByVal sec As Integer, Optional ByVal warnings As Boolean = False, Optional ByVal up As Boolean = False) As simpletimer.SimpleTimer
        Dim t As New simpletimer.SimpleTimer With {.MinLeft = min, .SecLeft = sec, .ShowWarnings = warnings, .CountingUp = up}
        t.StartTiming()
        Return t
    End Function

    Private Shared Function Timer1(ByVal t As simpletimer.SimpleTimer) As Timer
        ' Timer1 is non-public, so it is read by reflection; its Enabled flag shows whether the
        ' count is held.
        Return GetType(simpletimer.SimpleTimer).GetProperty("Timer1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(t)
    End Function

    ' Lets time pass by putting the control's start time back.
    Private Shared Sub Wait(ByVal t As simpletimer.SimpleTimer, ByVal seconds As Double)
        Dim start As FieldInfo = GetType(simpletimer.SimpleTimer).GetField("TimeStarted", BindingFlags.NonPublic Or BindingFlags.Instance)
        start.SetValue(t, CDate(start.GetValue(t)).AddSeconds(-seconds))
    End Sub

    ' Waits the given seconds and raises Timer1's Tick once, closing each box it shows. Returns the label's text.
    Private Function Tick(ByVal t As simpletimer.SimpleTimer, ByVal seconds As Double) As String
        Wait(t, seconds)
        Boxes.Clear()
        ' The box a tick shows keeps OnTick from returning until it closes, so this 50 ms timer
        ' fires during that wait, records each open form's message and whether Timer1 was off, and
        ' closes it.
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                            Boxes.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box) & If(Timer1(t).Enabled, "", " (held)"))
                                            box.Close()
                                        Next
                                    End Sub
            closer.Start()
            ' OnTick is protected, so it is invoked by reflection to raise Tick once,
            ' synchronously.
            GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Timer1(t), {EventArgs.Empty})
        End Using
        Return t.Controls(0).Text
    End Function

    <Fact>
    Public Sub CountsDownPaddingSecondsAndBorrowingMinutes()
        ' 2:05 minus 1 s is 2:04, 4 more reach 2:00, and the next second borrows a minute to 1:59.
        Dim t = Started(2, 5)
        Assert.Equal("2 : 04", Tick(t, 1))
        Assert.Equal("2 : 00", Tick(t, 4))
        Assert.Equal("1 : 59", Tick(t, 1))
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub TimesUpWithTheTimerHeldThenCountsOvertimeOnRed()
        Dim t = Started(0, 1)
        Tick(t, 1)
        ' "(held)" means Timer1 was off while the box was open; afterwards it runs again, and 3
        ' more seconds read as overtime 0:03.
        Assert.Equal({"Time's Up! (held)"}, Boxes)
        Assert.True(Timer1(t).Enabled)
        Assert.Equal(Color.Red, t.BackColor)
        Assert.Equal("0 : 03", Tick(t, 3))
    End Sub

    <Fact>
    Public Sub TimesUpOnATickThatPassesZeroWithNoNegativeMinute()
        Dim t = Started(0, 0)
        Assert.Equal("0 : 00", Tick(t, 1))
        Assert.Equal({"Time's Up! (held)"}, Boxes)
    End Sub

    <Fact>
    Public Sub WarnsOnceAtFiveMinutesAndThirtySecondsLeft()
        Dim t = Started(5, 0, warnings:=True)
        Tick(t, 1)
        Assert.Equal({"5 Minutes Left! (held)"}, Boxes)
        Tick(t, 1)
        Assert.Empty(Boxes)
        ' 1 + 1 + 268 = 270 s from 5:00 leaves 0:30, which brings the second warning.
        Assert.Equal("0 : 30", Tick(t, 268))
        Assert.Equal({"30 Seconds Left! (held)"}, Boxes)
        Tick(t, 1)
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub NoCountdownWarningsWhenOffOrStartedUnderFiveMinutes()
        Dim off = Started(5, 0)
        Tick(off, 1)
        Assert.Empty(Boxes)
        Tick(off, 269)
        Assert.Empty(Boxes)
        Tick(Started(4, 59, warnings:=True), 1)
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub OvertimeWarnsOnceAtFiveAndTenMinutesWithWarningsOff()
        Dim t = Started(0, 1)
        Tick(t, 1)
        Tick(t, 300)
        Assert.Equal({"5 Minutes Overtime!!!"}, Boxes)
        Tick(t, 1)
        Assert.Empty(Boxes)
        ' Overtime counts from zero: 300 + 1 + 299 = 600 s reads 10 : 00, and these boxes lack
        ' "(held)", so Timer1 stays on while they are open.
        Assert.Equal("10 : 00", Tick(t, 299))
        Assert.Equal({"10 Minutes Overtime!!!"}, Boxes)
        Tick(t, 1)
        Assert.Empty(Boxes)
    End Sub

    <Fact>
    Public Sub CountsUpOnRedFromTheTimeSet()
        ' Counting up starts at 4:58, so 2 s later 5:00 brings the overtime box.
        Dim t = Started(4, 58, up:=True)
        Assert.Equal("4 : 59", Tick(t, 1))
        Assert.Equal(Color.Red, t.BackColor)
        Assert.Equal("5 : 00", Tick(t, 1))
        Assert.Equal({"5 Minutes Overtime!!!"}, Boxes)
    End Sub

    <Fact>
    Public Sub PauseStopsTheCountAndResumeLeavesOutThePausedTime()
        Dim t = Started(2, 5)
        t.PauseTiming()
        ' After resuming, one second gives 2:04, so the 30 s spent paused is left out.
        Wait(t, 30)
        Assert.False(Timer1(t).Enabled)
        t.PauseTiming()
        Assert.True(Timer1(t).Enabled)
        Assert.Equal("2 : 04", Tick(t, 1))
    End Sub

    <Fact>
    Public Sub CarriesFractionsOfASecondToTheNextTick()
        ' The extra half second is kept: 0.5 s more makes 2 s in all, so 2:03.
        Dim t = Started(2, 5)
        Assert.Equal("2 : 04", Tick(t, 1.5))
        Assert.Equal("2 : 03", Tick(t, 0.5))
    End Sub

    <Fact>
    Public Sub CallerReadsTheVersion()
        Assert.Equal("1.2", simpletimer.SimpleTimer.SimpleTimerVer)
    End Sub
End Class
