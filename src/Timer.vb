Option Explicit On
Imports System.Windows.Forms

Public Class Timer

    Public TimeStarted As DateTime
    Public MinLeft As Integer
    Public SecLeft As Integer
    Public CountingUp As Boolean
    Public MinStarted As Integer
    Public Show_Warn As Boolean
    Public Const SimpleTimerVer As String = "v1.1"
    Dim oneLoad As Boolean
    Dim iPause As Integer

    Dim DidDoFiveLeftMbox As Boolean
    Dim DidDoTenMbox As Boolean
    Dim DidDoFiveMbox As Boolean
    Dim DidDoThirtyMbox As Boolean
 

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        '----- SETUP PRIVATE VAIRABLE USED (NOT TO BE MODIFYED OR CHECKED!)
        Dim MinPassed As Integer
        '----- EVAUATE TOTAL TIME PASSED
        Dim SecPassed As Integer
        ' TimeStarted is moved forward only by the whole minutes and seconds counted here, so each
        ' tick measures from where the last one stopped and no time is counted twice.
        SecPassed = DateDiff(DateInterval.Second, TimeStarted, Now)
        '----- HOW MANY MINUTES HAVE PASSED?
        While SecPassed >= 60
            ' Splits the elapsed seconds, e.g. 125 s gives 2 min 5 s, so SecPassed stays below 60.
            MinPassed = MinPassed + 1   'ADD ONE TO MinPassed
            SecPassed = SecPassed - 60  'FORCE SecPassed TO *NOT* BE OVER 60
        End While
        '----- ADD MINUTES TO STARTED TIME
        TimeStarted = TimeStarted.AddMinutes(MinPassed)
        '----- THEN SECONDS TO STARTED TIME
        TimeStarted = TimeStarted.AddSeconds(SecPassed)

        If CountingUp = False Then
            MinLeft = MinLeft - MinPassed
            SecLeft = SecLeft - SecPassed
            'IF SECONDS *IS* LSS ZERO, RE-EVAULATE TO MAKE UP 60 SECONDS
            If SecLeft <= -1 Then
                MinLeft = MinLeft - 1 'TAKE ONE MINUTE FROM TOTAL MINUETES
                SecLeft = SecLeft + 60 'ADD 60 SECONDS TO LSS SECONDS
            End If
            '----- IF TIMER IS DONE! (A TICK THAT PASSES 0 : 00 LEAVES MinLeft BELOW ZERO)
            If MinLeft <= 0 And SecLeft <= 0 Or MinLeft < 0 Then
                ' The timer is stopped while the modal box is open, so ticks do not stack up more
                ' boxes.
                Timer1.Enabled = False
                MsgBox("Time's Up!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
                SecLeft = 0
                MinLeft = 0
                ' Overtime starts from 0 : 00, so this tick's time is not counted again below.
                MinPassed = 0
                SecPassed = 0
                TimerText.Text = MinLeft.ToString + " : " + SecLeft.ToString
                TimerText.Text = TimerText.Text.Replace(".0", "")
                CountingUp = True
                Timer1.Enabled = True
            End If
            '----- 5 MIN WARNING
            If MinLeft <= 4 And MinStarted >= 5 And DidDoFiveLeftMbox = False Then
                ' The flag is set even when Show_Warn is off, so each warning is considered only
                ' once.
                DidDoFiveLeftMbox = True
                If Show_Warn = True Then
                    MsgBox("5 Minutes Left!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
                End If
            End If
            '----- 30 SEC WARNING
            If MinLeft <= 0 And SecLeft <= 30 And DidDoThirtyMbox = False Then
                DidDoThirtyMbox = True
                If Show_Warn = True Then
                    MsgBox("30 Seconds Left!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
                End If
            End If
            TimerText.Text = MinLeft.ToString + " : " + SecLeft.ToString + "."
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If

        If CountingUp = True Then
            Me.BackColor = Color.Red
            MinLeft = MinLeft + MinPassed
            SecLeft = SecLeft + SecPassed
            If SecLeft >= 60 Then 'IF SECONDS *IS* GTR THAN 60, RE-EVAULATE
                MinLeft = MinLeft + 1 'ADD ONE MINUET TO MINUTES
                SecLeft = SecLeft - 60 'AND TAKE AWAY 60 SECONDS
            End If
            ' Overtime alerts ignore Show_Warn.
            If MinLeft >= 5 And DidDoFiveMbox = False Then
                DidDoFiveMbox = True
                MsgBox("5 Minutes Overtime!!!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
            End If
            If MinLeft >= 10 And DidDoTenMbox = False Then
                DidDoTenMbox = True
                MsgBox("10 Minutes Overtime!!!", MsgBoxStyle.Information Or MsgBoxStyle.SystemModal, "Timer")
            End If

            TimerText.Text = MinLeft.ToString + " : " + SecLeft.ToString + "."
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If

        ' Overwrites the text from either branch to pad the seconds, e.g. 2 : 5 becomes 2 : 05.
        If SecLeft <= 9 Then
            TimerText.Text = MinLeft.ToString + " : 0" + SecLeft.ToString
            TimerText.Text = TimerText.Text.Replace(".", "")
        End If
    End Sub
    ''' <summary>
    ''' TimeStarted, MinLeft and SecLeft are not reset here.
    ''' </summary>
    Public Sub StartTiming()
        Timer1.Enabled = True
    End Sub
    Public Sub PauseTiming()
        'LOAD VAR TO CHECK
        If oneLoad = False Then
            iPause = 0
            oneLoad = True
        End If
        'IF PAUSED SET TO 0, PAUSE
        If iPause = 0 Then
            Timer1.Enabled = False
            iPause = 1
            Exit Sub
        End If
        'NOT PAUSED. SET TO PAUSED.
        iPause = 0
        ' Restarting from now leaves the paused time uncounted.
        TimeStarted = Now
        Timer1.Enabled = True
    End Sub


End Class
