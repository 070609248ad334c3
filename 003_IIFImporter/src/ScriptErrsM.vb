Module ScriptErrsM
    Public Sub ScriptErrs()
        'this sub looks for script error windows and clicks yes on them.  this is really stupid and would rather get the error windows and read them and act accord9ingly.  anyway
        Dim LEye As Integer, os As String = ""
        If MyTesting Then
            Stop
        End If
        For LEye = 1 To 2000 'i think i do this a couple times to make sure there's not a page error box first which is harmless but blocks the script error click
ocn:
            ' Always False, so the Webpage Error step never runs.
            If False = True Then
                os = "Webpage Error" 'gets rid of webpage error but i disabled because it was breaking other instances
                Call Sleep(200)
                On Error Resume Next
                AppActivate(os)
                Dim ea1 As Integer = Err.Number
                Erd = Err.Description
                On Error GoTo 0
                Call Sleep(400)
                If ea1 = 0 Then
                    My.Computer.Keyboard.SendKeys("N", True)
                    GoTo ocn
                End If
            End If
bo:
            os = "Script Error"
            On Error Resume Next
            AppActivate(os)
            ' Read Err before On Error GoTo 0 clears it; zero means a Script Error window was
            ' activated.
            Dim ea As Integer = Err.Number
            Erd = Err.Description
            On Error GoTo 0
            ' Repeat until AppActivate fails, i.e. no Script Error window remains.
            If ea = 0 Then
                My.Computer.Keyboard.SendKeys("Y", True)
                GoTo bo
            End If
            Dim cn As Integer = 0
gh:
            ' Returns on the third check, during the first For pass.
            If cn > 1 Then Exit Sub
            cn = cn + 1
            GoTo gh
        Next
    End Sub
End Module
