''' <summary>
''' The library's example: a form holding a SimpleTimer, started from the command line as
''' MINUTES SECONDS, with the words warnings (ShowWarnings) and up (CountingUp) after them.
''' </summary>
Public Class Example
    Inherits Form
    Private SimpleTimer1 As New simpletimer.SimpleTimer With {.Dock = DockStyle.Fill}
    Private WithEvents PauseButton As New Button With {.Text = "Pause", .Dock = DockStyle.Bottom}

    Public Shared Sub Main(ByVal args As String())
        Application.Run(New Example(args))
    End Sub

    Public Sub New(ByVal args As String())
        Me.Text = "SimpleTimer " & simpletimer.SimpleTimer.SimpleTimerVer
        SimpleTimer1.MinLeft = CInt(args(0))
        SimpleTimer1.SecLeft = CInt(args(1))
        SimpleTimer1.ShowWarnings = args.Contains("warnings")
        SimpleTimer1.CountingUp = args.Contains("up")
        Me.Controls.Add(SimpleTimer1)
        Me.Controls.Add(PauseButton)
    End Sub

    Private Sub Example_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        SimpleTimer1.StartTiming()
    End Sub

    Private Sub PauseButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PauseButton.Click
        SimpleTimer1.PauseTiming()
    End Sub
End Class
