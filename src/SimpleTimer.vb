''' <summary>
''' Counts down from MinLeft:SecLeft, then counts overtime upward and shows the value in TimerText.
''' Each Timer1 tick measures the whole seconds since TimeStarted, applies them to the display, and
''' moves TimeStarted forward by the same amount. Callers set MinLeft and SecLeft, then call
''' StartTiming. PauseTiming alternates between stopping and resuming. One-shot flags keep each
''' warning to a single appearance.
''' </summary>
Public Class SimpleTimer
    Public MinLeft As Integer
    Public SecLeft As Integer
    Public CountingUp As Boolean
    Public ShowWarnings As Boolean
    Public Const SimpleTimerVer As String = "1.2"
    Private iPause As Integer
    Private DidDoFiveLeftMbox As Boolean
    Private DidDoTenMbox As Boolean
    Private DidDoFiveMbox As Boolean
    Private DidDoThirtyLeftMbox As Boolean
    Private MinStarted As Integer
    Private TimeStarted As Date
    Private oneLoad As Boolean
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim LMins As Integer
        ' DateDiff counts whole-second boundaries crossed between TimeStarted and Now.
        Dim LSecs As Integer = DateDiff(DateInterval.Second, TimeStarted, Now)

        ' Splits the elapsed seconds, e.g. 75 becomes LMins 1 and LSecs 15.
        While LSecs >= 60
            LMins = LMins + 1
            LSecs = LSecs - 60
        End While

        ' TimeStarted moves by exactly the counted amount rather than to Now, so the uncounted
        ' fraction of a second carries into the next tick.
        TimeStarted = TimeStarted.AddMinutes(LMins)
        TimeStarted = TimeStarted.AddSeconds(LSecs)

        If CountingUp = False Then

            MinLeft = MinLeft - LMins
            SecLeft = SecLeft - LSecs
            ' One borrow is enough because LSecs is below 60, e.g. 2:05 minus 0:10 gives 2:-5,
            ' then 1:55.
            If SecLeft <= -1 Then
                MinLeft = MinLeft - 1
                SecLeft = SecLeft + 60
            End If
            If MinLeft < 0 Or (MinLeft <= 0 And SecLeft <= 0) Then
                Timer1.Enabled = False
                MsgBox("Time's Up!", MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Timer")
                ' This tick's seconds went to the countdown; the seconds past zero carry over to the
                ' next tick, so overtime counts from zero.
                TimeStarted = TimeStarted.AddSeconds(MinLeft * 60 + SecLeft)
                LMins = 0
                LSecs = 0
                MinLeft = 0
                SecLeft = 0
                TimerText.Text = MinLeft.ToString & " : " & SecLeft.ToString
                TimerText.Text = TimerText.Text.Replace(".0", "")
                ' With CountingUp now True, the overtime block below also runs on this tick, but
                ' it adds the zeroed LMins and LSecs, so overtime shows 0:00.
                CountingUp = True
                Timer1.Enabled = True
            End If

            ' This warning applies only to runs started with five minutes or more. The flag is set
            ' even when warnings are off, so it is checked once.
            If MinLeft <= 4 And MinStarted >= 5 And DidDoFiveLeftMbox = False Then
                DidDoFiveLeftMbox = True
                If ShowWarnings = True Then
                    ' Ticks stop while the modal box is open. Time spent in the box is still
                    ' counted on the next tick, since TimeStarted is unchanged.
                    Timer1.Enabled = False
                    MsgBox("5 Minutes Left!", MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Timer")
                    Timer1.Enabled = True
                End If
            End If
            If MinLeft <= 0 And SecLeft <= 30 And DidDoThirtyLeftMbox = False Then
                DidDoThirtyLeftMbox = True
                If ShowWarnings = True Then
                    Timer1.Enabled = False
                    MsgBox("30 Seconds Left!", MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Timer")
                    Timer1.Enabled = True
                End If
            End If

            TimerText.Text = MinLeft.ToString & " : " & SecLeft.ToString & "."
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If

        If CountingUp = True Then
            Me.BackColor = Color.Red
            MinLeft = MinLeft + LMins
            SecLeft = SecLeft + LSecs
            If SecLeft >= 60 Then
                MinLeft = MinLeft + 1
                SecLeft = SecLeft - 60
            End If
            ' Overtime messages ignore ShowWarnings, and each one appears once.
            If MinLeft >= 5 And DidDoFiveMbox = False Then
                DidDoFiveMbox = True
                MsgBox("5 Minutes Overtime!!!", MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Timer")
            End If
            If MinLeft >= 10 And DidDoTenMbox = False Then
                DidDoTenMbox = True
                MsgBox("10 Minutes Overtime!!!", MsgBoxStyle.SystemModal + MsgBoxStyle.Information, "Timer")
            End If
            TimerText.Text = MinLeft.ToString & " : " & SecLeft.ToString & "."
            TimerText.Text = TimerText.Text.Replace(".", "")

        End If
        ' Replaces the text set above, padding single-digit seconds, e.g. 3 : 7 becomes 3 : 07.
        If SecLeft <= 9 Then
            TimerText.Text = MinLeft.ToString & " : 0" & SecLeft.ToString
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If
    End Sub
    Public Sub StartTiming()
        ' The five-minute warning uses this value.
        MinStarted = MinLeft
        Timer1.Enabled = True
        TimeStarted = Now
    End Sub
    Public Sub PauseTiming()
        ' On the first call this forces iPause to 0, so the first call pauses.
        If oneLoad = False Then
            iPause = 0
            oneLoad = True
        End If
        If iPause = 0 Then
            Timer1.Enabled = False
            iPause = 1
        Else
            ' Resetting TimeStarted on resume keeps the paused interval out of the count.
            TimeStarted = Now
            Timer1.Enabled = True
            iPause = 0
        End If
    End Sub
End Class
