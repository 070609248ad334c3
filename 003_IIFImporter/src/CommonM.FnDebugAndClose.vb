Imports BRIRORO

Partial Module CommonM

  Public Function fnDebug(ByRef pID As String,
                          Optional ByRef pLevel As Short = 5,
                          Optional ByRef pJustData As Boolean = False,
                          Optional ByRef pOpen As Boolean = True,
                          Optional ByRef pClose As Boolean = True,
                          Optional pReset As Boolean = False,
                          Optional ByRef pOutReason As String = "",
                          Optional flgIsError As Boolean = False,
                          Optional Verbose As Short = -1) As Boolean
    Static staticStarted As Boolean                 'so we do not do multi-Start of the debug file
    Dim D2, D3, D6 As String                        'enough for 6 digit decimal secs and decimal secs
    Static staticInHere As Boolean
    Static staticTmrLast As Double
    Dim RetryCnt As Short                           'retries for errors in this call

    Dim newID2 As String
    Dim TmrD_Num As Double
    Dim UseAmtIfDiffStr As String
    On Error GoTo DoErrorMsg
    ' Verbose is the level under its other name; an error line says so first.
    If Verbose >= 0 Then pLevel = Verbose
    newID2 = pID
    ' Re-entry guard. It also blocks all logging after the give-up path has set it.
    If staticInHere Then Return False
    ThisModName = pID       'save so we can use in errcheck and other places
    ' A filtered-out level still counts as success.
    If pLevel > DebugLevel Then Return True
    TmrD_Num = DateAndTime.Timer                    'Ever 24 hrs seconds from midnite back to 0 so diff are good
    ' Timer counts seconds since midnight, so D6 is the time since the last call: 100.5 then
    ' 102.75 gives "0002.25000".
    If staticTmrLast = 0 Then D6 = "0000.00" Else D6 = Format(TmrD_Num - staticTmrLast, "0000.00000")
    UseAmtIfDiffStr = " chkUseAmtIfDiff="
    If FormMain IsNot Nothing Then UseAmtIfDiffStr &= FormMain.chkUseAmtIfDiff.Checked
    newID2 = Format(Now, "yyyy-MM-dd HH:mm:ss.ffff") & " " & D6 & "-" & If(flgIsError, "ERROR ", "") & pID & " where=" & WhereAT & "//Skip=" & SkipSPLs &
      "//AErrs=" & bAnyTransErrs & " row=" & InCntWorkingOn & " T=" & pvTrial & "/" & thisPV &
      " Main Comp=" & MainComplete & UseAmtIfDiffStr
    If aQB IsNot Nothing Then newID2 &= " Comp=" & QBAPIV3Cl.QBCompanyName
    D2 = ""
    If Not staticStarted Then
      ' Until ProdPath is known and made, lines are only buffered. The first call after that opens the file
      ' and flushes them.
      If ProdPath = "" OrElse Not IO.Directory.Exists(ProdPath) Then FnDebug_Msg2Do &= newID2 & NL : GoTo DoExit   'no paths yet, or the folder not made yet
      If MyTesting Then D2 = "" Else D2 = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
      TheDebugFN = "Debug" & D2 & ".Log"
      TheDebugFFN = ProdPath & TheDebugFN
      ' Output mode truncates the file. With MyTesting the name has no date part, so each run
      ' overwrites Debug.Log.
      FileOpen(TheDebugFileNumber, TheDebugFFN, OpenMode.Output)
      PrintLine(TheDebugFileNumber, {Now.ToString("yyyy-MM-dd HH:mm:ss.ffff") & " IIFImporter Debug Log Version " & My.Application.Info.Version.ToString & " " &
              Beta & " " & My.Application.Info.AssemblyName & " " & AppPath})
      staticStarted = True
    ElseIf pOpen Then
      On Error Resume Next                          'IF ALREADY OPEN WE'll get error which we then ignore
      FileOpen(TheDebugFileNumber, TheDebugFFN, OpenMode.Append)
    End If
    On Error GoTo DoErrorMsg
    If FnDebug_Msg2Do <> "" Then PrintLine(TheDebugFileNumber, {FnDebug_Msg2Do}) : FnDebug_Msg2Do = "" : FnDebug_MyOutCnt += 1
    If pJustData Then                               'if true, just a line of data (say for a file) else will put time and other info
      PrintLine(TheDebugFileNumber, {pID})
    Else
      D3 = ""
      If RetryCnt > 0 Then D3 &= " ---DebugRetryCnt=" & RetryCnt
      If pReset Then D3 &= "---DEBUGRESET---"
      PrintLine(TheDebugFileNumber, {newID2 & D3})
    End If
    ' With pClose False, handle 111 stays open. The next call's Append open then fails and that
    ' error is ignored.
    If pClose Then FileClose(TheDebugFileNumber)
    On Error GoTo 0
    DoEvents()
    FnDebug_staticRetryCnt = 0                                      'we are ok
DoExit:
    ' This is also updated when the line was only buffered, so the next gap is measured from this
    ' call.
    staticTmrLast = TmrD_Num
    Return True
DoErrorMsg:
    Ern = Err.Number : Erd = Err.Description
    RetryCnt += 1
    retB = MsgBox("Error in FnDebug " & Ern & " " & Erd, MsgBoxStyle.YesNo)
    ' CloseEnd ends the process, so No never returns here.
    If retB = vbNo Then CloseEnd()
    Dim Ml1 As Integer = CInt(Val(aIIFImporterM.FormSettingsBase.txtDebugErrMaxRetryPer.Text))      'max wait possible
    Dim Ml2 As Integer = CInt(Val(aIIFImporterM.FormSettingsBase.txtDebugErrMaxRetrySec.Text))      'easier to do sleep in secs w/o as much adj

    If Ml1 > 30 Then Ml1 = 30                      '30* 1000 secs= ok
    If Ml2 > 10 Then Ml2 = 10                              '10 secs good
    If Ml2 < 0 Then Ml2 = 10                                'errs actually less than 10 secs
    Msg = "fnDebug Err=" & Err.Number & " " & Erd & " The Debug FFN=" & TheDebugFFN
    If MyTesting Then Stop                            'caught when debugging
    ' Err 70 and 75 retry the same write with Resume. The wait grows with each try: with Ml2=2 the
    ' third retry sleeps 2*1000*3 = 6000 ms. At most Ml1 tries are made.
    If Ern = ErrFileLockedEn AndAlso RetryCnt < Ml1 Then        'file is locked - try to sleep  (but only 30 times regardless)
      Msg = "Debug File is locked " & Msg
      Dim Sav1 As String = FormMain.lblMsg.Text
      FormMain.lblMsg.Text = "Debug file locked - sleep " & RetryCnt & " seconds then will retry"
      FormMain.lblMsg.Refresh()
      Sleep(Ml2 * 1000 * RetryCnt)
      FormMain.lblMsg.Text = Sav1
      FormMain.lblMsg.Refresh()
      Resume                                          'see if we got out of file locking
    ElseIf Ern = ErrFileInUseEn AndAlso RetryCnt < Ml1 Then        'file is in use - try to sleep  (but only 30 times regardless)
      Msg = "Debug File is in use " & Msg
      Dim Sav1 As String = FormMain.lblMsg.Text
      FormMain.lblMsg.Text = "Debug file in use - sleep " & RetryCnt & " seconds then will retry"
      FormMain.lblMsg.Refresh()
      Sleep(Ml2 * 1000 * RetryCnt)
      FormMain.lblMsg.Text = Sav1
      FormMain.lblMsg.Refresh()
      Resume
    End If
    ' Once the retries are used up, the line and the error are kept in FnDebug_Msg2Do and written
    ' ahead of the next successful line. After 30 failed calls in a row, logging is cut back.
    FnDebug_staticRetryCnt += 1
    FnDebug_Msg2Do &= newID2 & "===" & Msg & NL         'in case data has a crlf or someone put a msg2do in fn in error
    If FnDebug_staticRetryCnt < 30 Then Return False
    'after 30 times failing give up: if debug level less than 4 then turn off the debugging, else lower it to 2 and continue
    If DebugLevel < 4 Then
      ' From now on every call returns False at the staticInHere check, so nothing more is logged
      ' for the rest of the run.
      staticInHere = True
      WriteLog(Info & vbTab & vbTab & vbTab & "Errors to debug log has forced logging to stop " & Ern & " " & Erd,
               False, False, "", "", "", "", "", "", "")
    Else
      ' At level 2, calls made with the default pLevel of 5 are skipped. Only calls with pLevel 2
      ' or lower still write.
      DebugLevel = 2         'warning in case they have it off completely - can't log errors. tell them
      WriteLog(Info & vbTab & vbTab & vbTab & "Errors to debug log has forced reduction to level=" & DebugLevel & " (much less debug logging " &
               Ern & " " & Erd, False, False, "", "", "", "", "", "", "")
    End If
    Return False
  End Function

  '===================================================================================
  ''' <summary>
  ''' Tells the user why the program must stop, logs it, then closes through CloseEnd.
  ''' </summary>
  Public Sub CloseWmsg(pMsg As String)
    fnDebug("Close With Msg " & pMsg, 1, flgIsError:=True)
    MyMsgBox(pMsg, MsgBoxStyle.Critical)
    CloseEnd("")
  End Sub

  Public Sub CloseEnd(Optional ByRef pOutReason As String = "")
    ' Each close step may fail. Shutdown goes on regardless.
    On Error Resume Next                                  'if loaded all don't worry
    ' fnDebug's error handler can call CloseEnd, and CloseEnd logs through fnDebug. The flag stops
    ' that loop.
    If CloseEnd_InHere Then Exit Sub                      'do only once
    CloseEnd_InHere = True
    fnDebug("Close End Entered ")
    CloseAll()
    FormMain.Close()
    FormSplash.Close()

    For Each FRM In My.Application.OpenForms  'close rest of forms
      FRM.Close()
    Next

    CloseEnd_InHere = False
    End
    Application.Exit()
  End Sub

  Public Sub CloseAll()
    fnDebug("Close All Entered ")
    ' Set after the log call, so a failing QBClose still lets CloseSS run.
    On Error Resume Next
    QBClose(False, "", "")
    CloseSS()
  End Sub

  Public Sub CollectionClear(ByRef pCol As Collection)
    Dim I As Integer = 0
    ' Reset so a leftover error from earlier code does not stop the loop at once.
    Ern = 0
    On Error GoTo DoErrorMsg
    If pCol IsNot Nothing Then
      ' The count is fixed before the loop starts, and VB Collections are 1-based, so removing
      ' item 1 each pass empties the collection. A stored error in Ern stops the loop early.
      For I = 0 To pCol.Count - 1
        If Ern Then Exit For
        pCol.Remove(1)
        If Ern Then Exit For
      Next
    End If
    On Error GoTo 0   'reset to normal
    ' The caller always gets a new empty Collection back, even when Nothing was passed in.
    pCol = New Collection
    Exit Sub
DoErrorMsg:
    Ern = Err.Number : Erd = Err.Description
    Resume Next
  End Sub

  Public Sub CollectionClearOld(ByRef pCol As Object)
    Dim I As Short
    On Error GoTo DoErrorMsg
    For I = 0 To pCol.count - 1
      pCol.Remove(1)        'always remove first
    Next
    On Error GoTo 0   'reset to normal
    ' This runs even when the removals failed, because errors resume past them.
    pCol = New Collection
    Exit Sub
DoErrorMsg:
    Resume Next
  End Sub

  Public Sub WriteIni()
    SaveSettings()
  End Sub

  Public Function B4DLM(ByVal pS As String, Optional ByVal pDLM As String = "",
                        Optional ByRef pOutPrice As String = "", Optional ByRef pOutIsGroup As Boolean = False,
                        Optional ByRef pOutAfter As String = "") As String
    Dim Dlm As String
    Dim Test1, J As Short
    ' With an empty input or no delimiter, the trimmed input is returned whole.
    B4DLM = Trim(pS)        'will be whole thing if no delimiter like by name for sub/description
    On Error GoTo DoErrorMsg
    pOutIsGroup = False
    Dlm = AccntDlm
    If pDLM <> "" Then Dlm = pDLM
    If pS = "" Then Exit Function
    J = InStr(pS, Dlm)
    If J > 0 Then
      ' Only one character after J is skipped. "Sales      - 12.50" gives "Sales", and pOutPrice
      ' becomes "- 12.50".
      B4DLM = Trim(Left(pS, J - 1)) : pOutPrice = Trim(Mid(pS, J + 1))
      Test1 = InStr(J + 1, pS, " ")               ' do we have a space at least after
      If Test1 > 0 Then
        For Test1 = Test1 To Len(pS)
          If Mid(pS, Test1, 1) <> " " Then Exit For
        Next
        pOutAfter = Trim(Mid(pS, Test1))
      End If
    End If
DoExit:
    Exit Function
DoErrorMsg:
    Ern = Err.Number : Erd = Err.Description
    Msg = "B4 DLM err=" & Ern & " " & Erd
    If MyTesting Then Stop : Resume DoExit : Resume
    DoErrorsNoReturn(Msg, "CRITICAL" & vbTab & vbTab & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7,
                     False, False, True, True)
    Resume DoExit
  End Function

  Public Sub SaveSettings(Optional ByRef pForm As Form = Nothing, Optional ByRef pJustDump As Boolean = False, Optional ByRef pFFn As String = "",
                          Optional pOpenHow As String = "",
                          Optional ByVal pDOFndebug As Boolean = True, Optional ByVal pDoNormal As Boolean = True, Optional ByRef pOutReason As String = "")
    ' Minutes to milliseconds: 15 becomes 900000.
    TimerIdleLogoff = Val(aIIFImporterM.FormSettingsBase.nupQBLogoff.Value) * 60000        'change minutes to milliseconds
    iniChanged = True                                     'we updated and probably changed something
    ' The forms saved below are loaded (their ini sections read) as LoadOtherForms does, also when the start ended before it.
    frmInternal.Logical_Form_Load() : frmSettings.Logical_Form_Load() : frmListMappings.Logical_Form_Load()
    If Not frmQBFiles.iniRead Then frmQBFiles.Logical_load()
    If thisPV >= 8 AndAlso Not frmFTPSettings.iniRead Then frmFTPSettings.Logical_Form_Load()
    If thisPV >= 8 Then frmHTTPSettings.Logical_Form_Load(-1, "")
    SaveSettingsDoIt(FormMain, True, False, pJustDump, pFFn, "")                             'MDI parent first .Else we get an error. This open main
    SaveSettingsDoIt(frmInternal, False, False, pJustDump, pFFn, "")
    If MyTesting Then SaveSettingsDoIt(FormMainDelExp, False, False, pJustDump, pFFn, "")
    ' The FTP and HTTP forms are saved only when thisPV is 8 or more.
    If thisPV >= 8 Then
      SaveSettingsDoIt(frmFTPSettings, False, False, pJustDump, pFFn, "")                            'v4.19 REALLY need to do this now that save qbo keys
      SaveSettingsDoIt(frmHTTPSettings, False, False, pJustDump, pFFn, "")                            'v4.19 REALLY need to do this now that save qbo keys
    End If
    SaveSettingsDoIt(frmListMappings, False, False, pJustDump, pFFn, "")
    SaveSettingsDoIt(frmQBFiles, False, False, pJustDump, pFFn, "")
    SaveSettingsDoIt(aIIFImporterM.FormSettingsBase, False, False, pJustDump, pFFn, "")
    SaveSettingsDoIt(frmSettings, False, True, pJustDump, pFFn, "")
    FileClose(9)                                                 'in case never got updated - normally not generated so...
    FormMain.WriteCTLFile(pOutReason)

  End Sub

End Module
