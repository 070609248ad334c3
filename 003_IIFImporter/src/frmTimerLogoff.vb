Public Class frmTimerLogoff

    Private ThisTimerCntDown As Integer = 60
    Private ThisTimerCntDownInit As Integer = ThisTimerCntDown


    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim sMsg As String = ""
        '    every 1 second, this timer fires, but we want to stop it right now:
        Me.Timer1.Enabled = False

        'take 1 second off the total time
        ThisTimerCntDown -= 1

        'if the time counter isn't at zero, update the label and restart timer and exit
        If ThisTimerCntDown > 0 Then
            ' With a count of 60, the first tick shows 59 and the 60th tick closes.
            lblMsg.Text = "Will logoff from QuickBooks and close in " & ThisTimerCntDown & " secs"
            Me.Text = "IIFImporter " & lblMsg.Text
            Me.BringToFront()

            'set the timer to keep going and run on a new Tick
            Me.Timer1.Enabled = True
            Exit Sub
        Else
            ' -100 tells the caller the countdown expired; the buttons set -200 for logoff and 100
            ' for staying logged in.
            qbCommon.TimerIdleLogoff = -100

            sMsg = ("form Timer Logoff Expired " & qbCommon.TimerIdleLogoff)
            Call CommonM.fnDebug(sMsg, 5, False, True, True, False, "")
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' The countdown ticks only while the dialog is shown: closing a dialog only hides it.
    ''' </summary>
    Private Sub frmTimerLogoff_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Me.Timer1.Enabled = Me.Visible
    End Sub
    ''' <summary>
    ''' Call before the dialog is shown. A count of zero or less closes on the first tick as a
    ''' timeout.
    ''' </summary>
    Function Logical_Form_Load(Optional ByVal pCntDown As Integer = 60) As Boolean

        ThisTimerCntDown = pCntDown
        ThisTimerCntDownInit = pCntDown

        Return True

    End Function

    Private Sub cmdLogoff_Click(sender As Object, e As EventArgs) Handles cmdLogoff.Click
        qbCommon.TimerIdleLogoff = -200
        Dim sMsg As String = ""

        sMsg = ("form Timer Logoff " & qbCommon.TimerIdleLogoff)
        Call CommonM.fnDebug(sMsg, 5, False, True, True, False, "")
        Me.Close()

    End Sub

    Private Sub cmdKeepLoggedIn_Click(sender As Object, e As EventArgs) Handles cmdKeepLoggedIn.Click
        Dim sMsg As String = ""
        'reset the CntDown timer

        ThisTimerCntDown = ThisTimerCntDownInit
        qbCommon.TimerIdleLogoff = 100

        sMsg = ("form Timer Logoff Keep in " & ThisTimerCntDown & " / " & qbCommon.TimerIdleLogoff)
        Call CommonM.fnDebug(sMsg, 5, False, True, True, False, "")
        Me.Close()

    End Sub
End Class
