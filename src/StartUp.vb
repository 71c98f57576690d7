Module StartUp

    ''' <summary>
    ''' Asks for the minutes and whether to show warnings, then runs the timer window. Cancel, or
    ''' an empty entry, ends the program.
    ''' </summary>
    Public Sub Main()
        Dim StartMin As Integer
        Dim Entry As String
        Do
            Entry = InputBox("How many minutes?", "Simple Timer " & Timer.SimpleTimerVer)
            If Entry = "" Then Exit Sub
        Loop Until Integer.TryParse(Entry, StartMin) And StartMin > 0

        Dim Frm As New TimerFrm
        Frm.show_warn = MsgBox("Show warnings?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Timer") = MsgBoxResult.Yes
        Frm.StartMin = StartMin
        Frm.MinLeft = StartMin
        Frm.MinStarted = StartMin
        Frm.SecLeft = 0
        Frm.dcolor = Frm.BackColor
        Frm.TimeStarted = Now
        Application.Run(Frm)
    End Sub

End Module
