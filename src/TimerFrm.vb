''' <summary>
''' Counts down from a starting number of minutes, shows the time as "M : SS", and after zero counts
''' overtime upward on a red background. Each Timer1 tick measures whole seconds since TimeStarted,
''' moves TimeStarted forward by that amount and applies it to MinLeft and SecLeft, so those fields
''' hold a running remainder. Warning boxes appear once per run, guarded by the DidDo flags, which
''' Button2 clears when it restarts the count. Load does not set MinLeft, SecLeft or TimeStarted, so
''' they must already hold the start values.
''' </summary>
Public Class TimerFrm
    Public TimeStarted As DateTime
    Public MinLeft As Integer
    Public SecLeft As Integer
    Public CountingUp As Boolean
    Public MinStarted As Integer
    Public show_warn As Boolean
    Public StartMin As Integer
    Public dcolor As Color
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim TempMin As Integer
        Dim TempSec As Integer

        ' Seconds since the last applied point; the loop splits them into minutes and seconds,
        ' e.g. 75 becomes 1 minute and 15 seconds.
        TempSec = DateDiff(DateInterval.Second, TimeStarted, Now)
        While TempSec >= 60
            TempMin = TempMin + 1
            TempSec = TempSec - 60
        End While

        ' Moving TimeStarted forward by exactly what is applied means the next tick counts only
        ' time not yet counted.
        TimeStarted = TimeStarted.AddMinutes(TempMin)
        TimeStarted = TimeStarted.AddSeconds(TempSec)

        If CountingUp = False Then
            MinLeft = MinLeft - TempMin
            SecLeft = SecLeft - TempSec

            ' TempSec is under 60, so one borrow is enough: 3 : 00 minus 1 second gives 3 and -1,
            ' which becomes 2 : 59.
            If SecLeft <= -1 Then
                MinLeft = MinLeft - 1
                SecLeft = SecLeft + 60
            End If

            ' A tick that passes 0 : 00 leaves MinLeft below zero, and that is time up too.
            If MinLeft <= 0 And SecLeft <= 0 Or MinLeft < 0 Then
                Timer1.Enabled = False
                MsgBox("Time's Up!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
                SecLeft = 0
                MinLeft = 0
                ' Overtime starts from 0 : 00, so this tick's seconds are not counted again below.
                TempMin = 0
                TempSec = 0
                TimerText.Text = MinLeft.ToString & " : " & SecLeft.ToString
                TimerText.Text = TimerText.Text.Replace(".0", "")
                CountingUp = True
                Timer1.Enabled = True
            End If
            ' Needs a run of at least five minutes, so a short count gets no five-minute box.
            If MinLeft <= 4 And MinStarted >= 5 And DidDoFiveLeftMbox = False Then
                DidDoFiveLeftMbox = True
                If Me.show_warn Then
                    MsgBox("5 Minutes Left!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
                End If
            End If

            ' MinLeft is 0 during the last minute, so this fires once at 30 seconds or less.
            If MinLeft <= 0 And SecLeft <= 30 And DidDoThirtyMbox = False Then
                DidDoThirtyMbox = True
                If Me.show_warn Then
                    MsgBox("30 Seconds Left!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
                End If
            End If
            TimerText.Text = MinLeft.ToString & " : " & SecLeft.ToString & "."
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If

        ' After time up, this also runs in the same tick, but with TempMin and TempSec zeroed it
        ' only sets the overtime look.
        If CountingUp = True Then
            Me.BackColor = Color.Red
            Button1.Enabled = False
            MinLeft = MinLeft + TempMin
            SecLeft = SecLeft + TempSec

            ' Carry one minute, e.g. 4 : 58 plus 3 seconds gives 4 and 61, shown as 5 : 01.
            If SecLeft >= 60 Then
                MinLeft = MinLeft + 1
                SecLeft = SecLeft - 60
            End If

            If MinLeft >= 5 And DidDoFiveMbox = False Then
                DidDoFiveMbox = True
                MsgBox("5 Minutes Overtime!!!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer - Overtime!!!")
            End If
            If MinLeft >= 10 And DidDoTenMbox = False Then
                DidDoTenMbox = True
                MsgBox("10 Minutes Overtime!!!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer - Overtime!!!")
            End If
            If MinLeft >= 15 And DidDoFifteenMbox = False Then
                DidDoFifteenMbox = True
                MsgBox("15 Minutes Overtime!!!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer - Overtime!!!")
            End If

            TimerText.Text = MinLeft.ToString & " : " & SecLeft.ToString & "."
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If

        ' Pads a single-digit second for either branch, e.g. 2 and 5 show as "2 : 05".
        If SecLeft <= 9 Then
            TimerText.Text = MinLeft.ToString & " : 0" & SecLeft.ToString
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If

    End Sub
    ''' <summary>
    ''' Each flag keeps its message to one showing until Button2 clears it.
    ''' </summary>
    Private DidDoTenMbox As Boolean
    Private DidDoFifteenMbox As Boolean
    Private DidDoFiveLeftMbox As Boolean
    Private DidDoFiveMbox As Boolean
    Private DidDoThirtyMbox As Boolean

    Private Sub TimerFrm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing this form ends the whole application.
        Application.Exit()
    End Sub

    Private Sub TimerFrm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        TimerText.Text = StartMin.ToString & " : 00"
        Timer1.Enabled = True
        CountingUp = False
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If Button1.Text = "Pause" Then
            Timer1.Enabled = False
            Button1.Text = "Resume"
            Me.Text = "Paused"
        Else
            ' Resetting TimeStarted on resume keeps the paused time out of the count.
            TimeStarted = Now
            Timer1.Enabled = True
            Button1.Text = "Pause"
            Me.Text = "Timing"
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The timer stays off while the count, flags and display are reset, so no tick sees a
        ' half-reset state.
        Timer1.Enabled = False
        Me.BackColor = dcolor
        CountingUp = False
        Button1.Enabled = True
        Button1.Text = "Pause"
        Me.Text = "Timing"
        DidDoFiveLeftMbox = False
        DidDoThirtyMbox = False
        DidDoFiveMbox = False
        DidDoTenMbox = False
        DidDoFifteenMbox = False
        TimerText.Text = StartMin.ToString & " : 00"
        MinLeft = StartMin
        SecLeft = 0
        TimeStarted = Now
        Timer1.Enabled = True
    End Sub
End Class
