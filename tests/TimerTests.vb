Imports System.Reflection
Imports Xunit

' One class, so that the tests run one at a time on one thread, as the program's forms do.
Public Class TimerTests

    ' Runs Work while a timer on this thread closes each modal box that opens, or hands it to
    ' Answer, and returns each box's message (a form's title where it has none) in order.
    Private Shared Function Boxes(Work As Action, Optional Answer As Action(Of Form) = Nothing) As List(Of String)
        ' Each visible box's message or title, in the order the boxes were first handled.
        Dim Seen As New List(Of String)
        ' Forms already handled. The timer fires every 10 ms while a box may still be open, so
        ' without this list a box could be recorded or answered twice.
        Dim Done As New List(Of Form)
        ' A Windows Forms timer ticks on this thread. Its ticks still arrive while Work blocks,
        ' because a modal box runs its own message loop.
        Dim Closer As New System.Windows.Forms.Timer With {.Interval = 10}
        AddHandler Closer.Tick,
            Sub()
                ' The open forms are copied to an array first, because closing a box changes
                ' Application.OpenForms during the loop.
                For Each Box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    ' Without an Answer, only modal boxes are taken. With one, every visible form
                    ' is taken, such as the window shown by Application.Run, which is not modal.
                    If Box.Visible And (Box.Modal Or Answer IsNot Nothing) And Not Done.Contains(Box) Then
                        Done.Add(Box)
                        ' A box whose type has a private msgbox_text field is recorded by that
                        ' field's value. Any other form, such as an input box, is recorded by its
                        ' title.
                        Dim Message = Box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        Seen.Add(If(Message Is Nothing, Box.Text, Message.GetValue(Box)))
                        If Answer Is Nothing Then Box.Close() Else Answer(Box)
                    End If
                Next
            End Sub
        Closer.Start()
        Try
            Work()
        Finally
            ' Disposing the timer in Finally stops it even when Work throws, so it cannot reach
            ' into a later test's boxes.
            Closer.Dispose()
        End Try
        Return Seen
    End Function

    ' Sets the form up as the program's start does.
    Private Shared Function NewTimerFrm(Minutes As Integer, Warn As Boolean) As TimerFrm
        Dim Frm As New TimerFrm
        Frm.show_warn = Warn
        Frm.StartMin = Minutes
        Frm.MinLeft = Minutes
        Frm.MinStarted = Minutes
        Frm.SecLeft = 0
        Frm.dcolor = Frm.BackColor
        Frm.TimeStarted = Now
        Return Frm
    End Function

    ' One tick of the form's or control's own Timer1, SecondsPassed after the time it counts from.
    Private Shared Function Tick(Owner As Object, SecondsPassed As Integer) As List(Of String)
        ' Moving TimeStarted back makes the handler see that many seconds passed. The tests show
        ' each tick takes them off the current count: 10 : 00, then 9 : 05 after 55, then 8 : 00
        ' after 65 more.
        Owner.TimeStarted = Now.AddSeconds(-SecondsPassed)
        ' The private handler is invoked directly, so a test need not wait for Timer1's interval.
        Dim Handler = Owner.GetType().GetMethod("Timer1_Tick", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Boxes(Sub() Handler.Invoke(Owner, {Nothing, EventArgs.Empty}))
    End Function

    Private Shared Function Timer1(Owner As Object) As System.Windows.Forms.Timer
        ' Reads the non-public Timer1 property, so a test can stop real ticks from changing the
        ' count between its own.
        Return Owner.GetType().GetProperty("Timer1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Owner)
    End Function

    <Fact>
    Public Sub StartAsksForWholeMinutesThenRunsTheTimerWindow()
        Dim Main = GetType(TimerFrm).Assembly.EntryPoint
        ' "abc" fails the parse and "0" fails the check for more than zero, so three input boxes
        ' open before 2 is taken.
        Dim Entries As New Queue(Of String)({"abc", "0", "2"})
        ' Cancel ends the program with no window.
        Dim Seen = Boxes(Sub() Main.Invoke(Nothing, Nothing), Sub(Box) Box.DialogResult = DialogResult.Cancel)
        ' Cancel makes the input box give back an empty entry, so Main returns after a single box,
        ' recorded by its title.
        Assert.Equal({"Simple Timer v1.1"}, Seen)

        Dim Shown As TimerFrm = Nothing
        Dim Started = Now, StartedAt As Date
        ' Answers each input box from the queue, says Yes to the warnings question, then checks
        ' and closes the timer window.
        Seen = Boxes(Sub() Main.Invoke(Nothing, Nothing),
            Sub(Box)
                If TypeOf Box Is TimerFrm Then
                    Shown = Box
                    StartedAt = Shown.TimeStarted
                    ' The window was recorded as "Timing" before its title is changed here.
                    Box.Text &= " at " & Box.Controls("TimerText").Text
                    Tick(Shown, 1)
                    Box.Text &= ", then " & Box.Controls("TimerText").Text
                    ' Closing the window ends Application.Run, so Main.Invoke returns.
                    Box.Close()
                ElseIf Box.Controls.OfType(Of TextBox).Any() Then
                    Box.Controls.OfType(Of TextBox).First().Text = Entries.Dequeue()
                    Box.DialogResult = DialogResult.OK
                Else
                    Box.DialogResult = DialogResult.Yes
                End If
            End Sub)
        Assert.Equal({"Simple Timer v1.1", "Simple Timer v1.1", "Simple Timer v1.1", "Show warnings?", "Timing"}, Seen)
        Assert.Equal("Timing at 2 : 00, then 1 : 59", Shown.Text)
        Assert.InRange(StartedAt, Started, Now)
        Assert.True(Shown.show_warn)
        Assert.Equal(2, Shown.MinStarted)
        ' Takes the quit that closing the window left queued, as the program's end would.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub CountdownTakesThePassedSecondsOffAndPadsTheSeconds()
        Dim Frm = NewTimerFrm(10, False)
        ' Without warnings no box opens. 55 seconds off 10 : 00 leaves 9 : 05, with the seconds
        ' padded to two digits.
        Assert.Empty(Tick(Frm, 55))
        Assert.Equal("9 : 05", Frm.Controls("TimerText").Text)
        Tick(Frm, 65)
        Assert.Equal("8 : 00", Frm.Controls("TimerText").Text)
        Tick(Frm, 1)
        Assert.Equal("7 : 59", Frm.Controls("TimerText").Text)
    End Sub

    <Fact>
    Public Sub WarningsShowOnceAndOnlyWhenAskedFor()
        Dim Frm = NewTimerFrm(5, True)
        ' With 5 minutes and warnings on, the first second gone brings the five-minute warning.
        ' The next tick does not repeat it.
        Assert.Equal({"5 Minutes Left!"}, Tick(Frm, 1))
        Assert.Empty(Tick(Frm, 1))
        ' From 4 : 58, 268 more seconds reach 0 : 30.
        Assert.Equal({"30 Seconds Left!"}, Tick(Frm, 268))
        Assert.Empty(Tick(Frm, 1))

        ' A start below five minutes never shows the five-minute warning.
        Assert.Empty(Tick(NewTimerFrm(4, True), 1))
        Frm = NewTimerFrm(5, False)
        Assert.Empty(Tick(Frm, 1))
        Assert.Empty(Tick(Frm, 270))
    End Sub

    <Fact>
    Public Sub TimesUpThenCountsOvertimeInRed()
        Dim Frm = NewTimerFrm(1, False)
        ' 59 seconds off 1 : 00 leaves 0 : 01, so the next tick of 2 goes past zero.
        Tick(Frm, 59)
        ' A tick that passes 0 : 00 is time up too.
        Assert.Equal({"Time's Up!"}, Tick(Frm, 2))
        Assert.Equal(0, Frm.MinLeft)
        ' Stops real ticks, so that only this test's ticks change the count.
        Timer1(Frm).Enabled = False
        Assert.Equal(Color.Red, Frm.BackColor)
        Assert.False(Frm.Controls("Button1").Enabled)
        Dim Before = Frm.MinLeft * 60 + Frm.SecLeft
        Assert.Empty(Tick(Frm, 61))
        ' After time up the count grows: 61 more seconds add 61 to the total.
        Assert.Equal(Before + 61, Frm.MinLeft * 60 + Frm.SecLeft)
        Assert.Equal({"5 Minutes Overtime!!!"}, Tick(Frm, 300))
        Assert.Equal({"10 Minutes Overtime!!!"}, Tick(Frm, 300))
        Assert.Equal({"15 Minutes Overtime!!!"}, Tick(Frm, 300))
        ' Past 15 minutes of overtime no further box opens.
        Assert.Empty(Tick(Frm, 300))
    End Sub

    <Fact>
    Public Sub PauseStopsTheCountAndResumeLeavesThePausedTimeOut()
        Dim Frm = NewTimerFrm(5, False)
        Frm.Show()
        Try
            Dim Pause As Button = Frm.Controls("Button1")
            Pause.PerformClick()
            Assert.False(Timer1(Frm).Enabled)
            Assert.Equal("Resume", Pause.Text)
            Assert.Equal("Paused", Frm.Text)
            ' The 3 minutes spent paused must not count, so resuming moves TimeStarted to the
            ' moment of resume.
            Frm.TimeStarted = Now.AddMinutes(-3)
            Dim Resumed = Now
            Pause.PerformClick()
            Assert.True(Timer1(Frm).Enabled)
            Assert.Equal("Pause", Pause.Text)
            Assert.Equal("Timing", Frm.Text)
            Assert.InRange(Frm.TimeStarted, Resumed, Now)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ResetTimeStartsTheCountdownAgain()
        Dim Frm = NewTimerFrm(1, True)
        Frm.Show()
        Try
            Dim Pause As Button = Frm.Controls("Button1"), Reset As Button = Frm.Controls("Button2")
            Timer1(Frm).Enabled = False
            ' With 1 minute and warnings on, 30 seconds give the 30-second warning and 30 more
            ' give time up.
            Assert.Equal({"30 Seconds Left!"}, Tick(Frm, 30))
            Assert.Equal({"Time's Up!"}, Tick(Frm, 30))
            Reset.PerformClick()
            ' Reset restores the start minutes, the saved colour and the Pause button.
            Assert.Equal("1 : 00", Frm.Controls("TimerText").Text)
            Assert.Equal(Frm.dcolor, Frm.BackColor)
            Assert.True(Pause.Enabled)
            ' Reset while paused restarts from now, and the count runs again.
            Pause.PerformClick()
            Frm.TimeStarted = Now.AddMinutes(-3)
            Dim ResetAt = Now
            Reset.PerformClick()
            ' The reset leaves Timer1 running, so it is stopped again before the test ticks.
            Timer1(Frm).Enabled = False
            Assert.InRange(Frm.TimeStarted, ResetAt, Now)
            Assert.Equal("Pause", Pause.Text)
            Assert.Equal("Timing", Frm.Text)
            Assert.Equal({"30 Seconds Left!"}, Tick(Frm, 30))
            Assert.Equal("0 : 30", Frm.Controls("TimerText").Text)
        Finally
            Frm.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TimerControlCountsDownPausesAndCountsOvertime()
        ' The control keeps its own minutes and Timer1, so it is counted the same way as the form.
        Dim TimerControl As New simpletimer.Timer With {.MinLeft = 1, .MinStarted = 1}
        TimerControl.StartTiming()
        Tick(TimerControl, 5)
        Assert.Equal("0 : 55", TimerControl.Controls("TimerText").Text)
        TimerControl.PauseTiming()
        Assert.False(Timer1(TimerControl).Enabled)
        TimerControl.TimeStarted = Now.AddMinutes(-3)
        Dim Resumed = Now
        ' A second PauseTiming resumes, with the paused time left out.
        TimerControl.PauseTiming()
        Assert.True(Timer1(TimerControl).Enabled)
        Assert.InRange(TimerControl.TimeStarted, Resumed, Now)
        Tick(TimerControl, 54)
        ' 54 seconds after 0 : 55 leaves 0 : 01, so a tick of 2 passes zero and brings time up.
        Assert.Equal({"Time's Up!"}, Tick(TimerControl, 2))
        Timer1(TimerControl).Enabled = False
        Assert.Equal(Color.Red, TimerControl.BackColor)
        Dim Before = TimerControl.MinLeft * 60 + TimerControl.SecLeft
        Tick(TimerControl, 10)
        Assert.Equal(Before + 10, TimerControl.MinLeft * 60 + TimerControl.SecLeft)
    End Sub

End Class
