Imports Microsoft.VisualBasic.Compatibility.VB6

Module ErrLogHandling

    Public Const ErrLogHdrCon As String = "Date/Time,Severity,Rec#,ID,Msg"
    Public ErrLogFldsAR() As String

    'NO NEED FOR A LOC() ARRAY BECAUSE OF THE err.Raise and THE ERR TABLE IN THE ERRORLOGGING util
    Public Enum ErrLogEnum
        Sev
        RecNo
        ID
        Msg
        DocNum
        Max
    End Enum

    Public Const ErrLogSevEn As Short = 1
    Public Const ErrLogRecNoEn As Short = 2
    Public Const ErrLogIDEn As Short = 3
    Public Const ErrLogMsgEn As Short = 4
    Public Const ErrLogDocNumEn As Short = 5
    Public Const ErrLogNameEn As Short = 6
    Public Const ErrLogAmtEn As Short = 7
    Public Const ErrLogMaxEn As Short = 20

    Public Sub CloseErrLog()
        On Error GoTo ErrHandler
        If ErrLogOpened Then
            FileClose(TheErrFileNumber)
            ErrLogOpened = False
        End If
        Exit Sub
ErrHandler:
        Ern = Err.Number() : Erd = Err.Description
        Msg = "Close Err Log Err=" & Ern & " hex(" & Hex(Ern) & ") " & Erd
        ' In testing, Stop breaks into the debugger and Resume repeats the failed close.
        If MyTesting Then Stop : Resume
        ' If FileClose fails, ErrLogOpened stays True, because the reset above is skipped.
        DoErrorsNoReturn(Msg, "WARNING", MsgYesNo, MsgBoxStyle.YesNo, 7, False, False, True, True)

    End Sub
    Public Const MsgYesNo As String = "YES to continue, NO to terminate"
    Public Sub OpenErrLog(Optional ByRef pHow As String = "OUTPUT", Optional ByRef pOldLog As Boolean = True, Optional ByRef pAddDateTime As Boolean = True, Optional pFn As String = "", Optional ByRef pOutReason As String = "")
        Dim I As Integer
        Dim MyFile As String = ""
        Dim Rpt As String = ""
        Dim EndI As Integer
        Dim ReTryMax As Integer = 4
        Dim SleepTimeMS As Integer = 3000

        pOutReason = ""
        Dim ErrLogPrefix As String = ""
        Dim ErrLogPostfix As String = ""

        Dim LogFilePath As String = ProdPath
        Dim Mode As String = pHow
        Dim MyTestingEn As Boolean = MyTesting
        On Error GoTo OpenErrLog_Error
        ' Forcing this False makes the timestamp block below always run; MyTesting is still
        ' checked inside it.
        MyTestingEn = False
        'ONLY for offline testing reset MyTestingEn=True
        If FormSettingsBase.chkPutErrorFileInProgramFolder.Checked Then LogFilePath = ProdPath

        If Not MyTestingEn Then 'don't chg it if it was set before.. ErrorLogDtTimeStr is a global to track per program-run
            If pAddDateTime Then
                If Not FormSettingsBase.chkErrLogNoDateTime.Checked Then
                    ' ErrorLogDtTimeStr is set only once per run, so later OUTPUT opens reuse the
                    ' same file name. Only REOPEN takes a fresh timestamp.
                    If ErrorLogDtTimeStr = "" Then
                        'this rtn is only called once to set the dtstr
                        If Not MyTesting Then ErrorLogDtTimeStr = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
                    End If
                End If
            End If
        End If
        'fn=err.log - where to put the new fn pre/post fixes
        ' first - do the defined posfix - yyyy_mm_dd_hh_mm_ss.log
        MyFile = "Err" & ErrorLogDtTimeStr & ".log"

        If FormSettingsBase.optErrLogPrefixSuffixNone.Checked Then
            I = I
        ElseIf FormSettingsBase.optErrLogPrefixWithIIFName.Checked Then
            ErrLogPrefix = pFn
        ElseIf FormSettingsBase.optErrLogSuffixWithIIFName.Checked Then
            ErrLogPostfix = pFn
        End If

        MyFile = ErrLogPrefix & MyFile & ErrLogPostfix & ErrorLogDtTimeStr & ".LOG"

        If Mode = "REOPEN" Then
            FileClose(TheErrFileNumber) : Mode = "OUTPUT" : ErrLogOpened = False
            ' A new timestamp gives REOPEN a new file name instead of emptying the current log.
            ErrorLogDtTimeStr = "_" & GetDateTimeString(Nothing, Nothing, "", Nothing)
            MyFile = ErrLogPrefix & MyFile & ErrLogPostfix & ErrorLogDtTimeStr & ".LOG"
        ElseIf Mode = "REOPENAPPEND" Then
            FileClose(TheErrFileNumber) : Mode = "APPEND" : ErrLogOpened = False

        End If
        ' An APPEND on a log that is already named keeps TheErrFFN. Any other case, or no name
        ' yet, rebuilds it from LogFilePath and ErrorLogDtTimeStr.
        If TheErrFn = "" OrElse (UCase(Mode) <> "APPEND" AndAlso Not ErrLogOpened) Then
            TheErrFn = ErrLogPrefix & "Err" & ErrorLogDtTimeStr & ErrLogPostfix & ".Log"
            TheErrFFN = LogFilePath & TheErrFn
        End If

        fnDebug("OpenErrLog Entered " & TheErrFFN & "," & pFn, 5, False, True, True, False, "")

L0:     If Not ErrLogOpened Then
            ' The five header names become tab-separated, then seven more tabs push the mode,
            ' version and company text into the twelfth column, clear of the data columns.
            Rpt = Replace(ErrLogHdrCon, ",", vbTab) & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & Mode & " Err Log BldIIFImporter " &
                My.Application.Info.Version.ToString() & " " & AppPath & " Company=" & QBCompanyName

            If UCase(Mode) = "OUTPUT" Then
                ' Output empties an existing file of the same name, while Append keeps it. File
                ' number 122 is shared with WriteErr and CloseErrLog.
                FileOpen(TheErrFileNumber, TheErrFFN, OpenMode.Output)
                PrintLine(TheErrFileNumber, Rpt)
                ErrLogOpened = True
            ElseIf UCase(Mode) = "APPEND" Then
                FileOpen(TheErrFileNumber, TheErrFFN, OpenMode.Append)
                PrintLine(TheErrFileNumber, Rpt)
                ErrLogOpened = True
            Else
                retB = MyMsgBox("Program err - invalid log open " & Mode, MsgBoxStyle.Critical, "IIFImporter", Nothing, Nothing)
            End If

        End If

        ' The note about errors before the log was open is written once, and the flag is then
        ' cleared. ErrLogOpened is already True, so WriteErr does not reopen.
        If ErrLogOpened AndAlso ErrorB4LogOpen Then WriteErr("INFO" & vbTab & "Errors before log open check debug file", False) : ErrorB4LogOpen = False
        ErrorLogSavepFn = pFn


L1:     Exit Sub

OpenErrLog_Error:
        Ern = Err.Number() : Erd = Err.Description
        Msg = "Open Err Log err=" & Ern & " " & Erd & " The Err FFN=" & TheErrFFN
        EndI += 1
        ' EndI counts every failure in this call and is never reset, so a share violation (error
        ' 70 or the "cannot access the file" text) is retried silently up to ReTryMax (4) times at
        ' 3000 ms each, about 12 seconds, before the user is asked.
        If Ern = 70 OrElse Erd.Contains("The process cannot access the file") Then
            'SHARE VIOLATION

            If EndI <= ReTryMax Then
                'We can retry!...!
                fnDebug("Open Err Log Retry Sleeping Retry=" & EndI, 5, False, True, True, False, "")
                Sleep(SleepTimeMS)
                ' Resume runs the failing FileOpen again after the sleep.
                Resume
            End If
            Msg = TheErrFFN & " is held by another process, retry?"
            retB = MyMsgBox(Msg, vbYesNo, "IIFImporter", Nothing, Nothing)
            If retB = MsgBoxResult.No Then CloseEnd("")
            ' Resume L0 retries the open, but EndI is already above ReTryMax, so any further share
            ' violation prompts at once with no sleep.
            Resume L0 'give the user a choice again
        End If
        If MyTesting Then Stop
        retB = MsgBox(Msg & vbCrLf & vbCrLf & "Yes to retry, No to terminate, Cancel to continue and not open the err log", MsgBoxStyle.YesNoCancel)
        ' Yes runs the failing statement again; a No falls through to CloseEnd.
        If retB = vbYes Then Resume
        ' Cancel leaves ErrLogOpened False, so the next WriteErr tries to open the log again.
        If retB = MsgBoxResult.Cancel Then Resume L1
        CloseEnd("")
        Exit Sub
    End Sub
    Public Const MsgYesNoCancel As String = "YES to continue, NO to terminate, Cancel to cancel operation"
    Public Const MsgYesNoCancelFix As String = "YES to Fix, NO to Skip, Cancel to STOP Import"
    Public Const MsgYesNoCancelSkip As String = "YES to Continue, No to Skip, Cancel to cancel import"
    Public Const MsgYesNoCancelStop As String = "YES to continue, NO to terminate, Cancel to cancel operation"
    Public Const MsgYesToRetry As String = "Yes to Retry, No to TERMINATE"
    Public Const MsgYesToRetryCancel As String = "Yes to Retry, No to TERMINATE, Cancel to cancel QuickBooks connection"
    Public Const MsgYesNoRetrySkip As String = "Yes to Retry, No to Skip, Cancel to stop import"
    Public Function DoErrorsNoReturnStdFix(ByRef pMsg As String, ByRef pErrCode As String,
                         Optional ByRef pMsgYesNo As String = MsgYesNoCancel, Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNoCancel,
                         Optional ByRef pTermOn As Short = CShort(DialogResult.No), Optional ByRef pForce As Boolean = False,
                         Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Short = DialogResult.Yes,
                         Optional ByRef pSetSkip As Boolean = True) As Boolean
        Dim Msg2File As String
        ' add name and put refn in msg command
        pMsg &= vbCrLf & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        Msg2File = pErrCode & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & vbTab & pMsg
        ' DoErrors reads the severity from the first tab-separated field, so pErrCode must come
        ' first.
        Return DoErrorsNoReturn(pMsg, Msg2File, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)

    End Function
    Public Function DoErrorsNoReturnStd(ByRef pMsg As String, ByRef pErrCode As String,
                        Optional ByRef pMsgYesNo As String = MsgYesNo, Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo,
                        Optional ByRef pTermOn As Short = CShort(DialogResult.No), Optional ByRef pForce As Boolean = False,
                        Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Object = 1,
                        Optional ByRef pSetSkip As Boolean = True, Optional pName As String = "") As Boolean
        Dim Msg2File As String
        ' pName falls back to TheName only for the log row. The text shown to the user always uses
        ' TheName.
        If pName = "" Then pName = TheName
        ' add name and put refn in msg command
        pMsg &= vbCrLf & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        ' Column layout: code, record number, name, an empty column, then the message. WriteErr
        ' puts the time in front.
        Msg2File = pErrCode & vbTab & InCntWorkingOn & vbTab & pName & vbTab & vbTab & pMsg
        Return DoErrorsNoReturn(pMsg, Msg2File, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)

    End Function
    Public Function DoErrorsNoReturnStdCancel(ByRef pMsg As String, ByRef pErrCode As String,
                       Optional ByRef pMsgYesNo As String = MsgYesNoCancel, Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNoCancel,
                       Optional ByRef pTermOn As Short = CShort(DialogResult.No), Optional ByRef pForce As Boolean = False,
                       Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True, Optional ByRef pRetBDefault As Short = DialogResult.Yes,
                       Optional ByRef pSetSkip As Boolean = True, Optional pName As String = "") As Boolean
        Dim Msg2File As String
        If pName = "" Then pName = TheName
        ' add name and put refn in msg command
        pMsg &= vbCrLf & "Rec#=" & InCntWorkingOn & ", Name=" & TheName & " "
        ' This layout has one tab fewer than DoErrorsNoReturnStd, so the message lands one column
        ' earlier.
        Msg2File = pErrCode & vbTab & InCntWorkingOn & vbTab & pName & vbTab & pMsg
        Return DoErrorsNoReturn(pMsg, Msg2File, pMsgYesNo, pVbYesNo, pTermOn, pForce, pUseMyBox, True, pSetSkip)

    End Function

    Public Function DoErrorsNoReturnCancel(ByRef pMsg1 As String, ByRef pMsg2 As String,
                       Optional ByRef pMsgYesNo As String = MsgYesNoCancel, Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo,
                       Optional ByRef pTermOn As Short = CShort(DialogResult.No), Optional ByRef pForce As Boolean = False,
                       Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                       Optional ByRef pSetSkip As Boolean = True) As Boolean
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, MsgBoxStyle.YesNoCancel, pTermOn, pForce, False, True, pSetSkip)

    End Function
    Public Function DoErrorsNoReturnCancelStop(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = MsgYesNoCancel,
                       Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = CShort(DialogResult.No), Optional ByRef pForce As Boolean = False,
                       Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                       Optional ByRef pSetSkip As Boolean = True) As Boolean
        Return DoErrorsNoReturn(pMsg1, pMsg2, pMsgYesNo, MsgBoxStyle.YesNoCancel, pTermOn, pForce, False, True, pSetSkip)

    End Function
    Public Function DoErrorsNoReturn(ByRef pMsg1 As String, ByRef pMsg2 As String, Optional ByRef pMsgYesNo As String = MsgYesNo,
                       Optional ByRef pVbYesNo As MsgBoxStyle = MsgBoxStyle.YesNo, Optional ByRef pTermOn As Short = CShort(DialogResult.No), Optional ByRef pForce As Boolean = False,
                       Optional ByRef pUseMyBox As Boolean = False, Optional ByRef pDoDontAsk As Boolean = True,
                       Optional ByRef pSetSkip As Boolean = True) As Boolean

        fnDebug("Do Errors No Return Entered " & pMsg2, 5, False, True, True, False, "")
Startover:
        If DoingIIFFFn <> "" Then
            ' The "file=" test ignores case, so going back to Startover does not add the file name
            ' twice.
            If Not pMsg1.ToLower.Contains("file=") Then pMsg1 = pMsg1 & vbCrLf & vbCrLf & "File=" & DoingIIFFFn & vbCrLf
            If Not pMsg2.ToLower.Contains("file=") Then pMsg2 = pMsg2 & vbCrLf & vbCrLf & "File=" & DoingIIFFFn & vbCrLf
        End If

        frmMain.lblMsg.Text = Replace(pMsg1, vbCrLf, " ")
        ' CRLFs in the file text become tabs, so one message stays one log row.
        DoErrorsNoReturn = DoErrors(pMsg1 & vbCrLf & pMsgYesNo, pVbYesNo, Replace(pMsg2, vbCrLf, vbTab), pForce, pUseMyBox, pDoDontAsk, True, True, pSetSkip)
        ' The answer is read from the global retB set by DoErrors, not from the return value.
AskAgain:
        If retB <> pTermOn Then Exit Function
        retB = MsgBox("Are you sure you want to terminate?", MsgBoxStyle.YesNo)
        If retB = MsgBoxResult.Yes Then
            Dim NoRAFiles As String = ""
            CloseEnd(NoRAFiles)
        End If
        ' Declining termination shows the same prompt again. It is shown directly, so the row
        ' is not logged or counted again.
        retB = MsgBox(pMsg1 & vbCrLf & pMsgYesNo, pVbYesNo, "IIFImporter")
        GoTo AskAgain
    End Function
    Public Function WriteLogFormated(ByRef pName As String, ByRef pRefNo As String, ByRef pRow As Integer, ByRef pMsg As String, ByRef pType As String, Optional ByRef pErrCode As String = "INFO",
                                Optional ByRef pListID As String = "", Optional ByRef pTxnID As String = "", Optional ByRef pEditSequence As String = "",
                                Optional ByRef pDisplay As Boolean = False) As Boolean
        'FMT ID, REC#, NAME, REFNUM
        Dim F As String
        Dim LogMsg As String

        If pListID <> "" Then
            F = "ListID=" & pListID
        ElseIf pTxnID <> "" Then
            F = "TxnIDID=" & pListID
        End If
        ' Columns: code, row, name, reference number, then type and message joined by a space.
        LogMsg = pErrCode & vbTab & pRow & vbTab & pName & vbTab & pRefNo & vbTab & pType & " " & pMsg

        WriteLog(LogMsg, pDisplay) : WriteLogFormated = True
    End Function
    Public Sub WriteNew2Log(ByVal pMsg As String, Optional pDisplay As Boolean = True,
                            Optional pName As String = "", Optional pAmtStr As String = "", Optional pRefNo As String = "",
                            Optional pDoingTrns As String = "", Optional pDate As String = "", Optional pType As String = "", Optional pTrns As String = "")
        Dim PForce As Boolean = False
        ' Unlike WriteLog, pDisplay defaults to True here and pForce is always False.
        WriteLog(pMsg, pDisplay, PForce, pName, pAmtStr, pRefNo, pDoingTrns, pDate, pType, pTrns)
        Exit Sub


    End Sub
    Public Sub WriteLog(ByRef pMsg As String, Optional ByRef pDisplay As Boolean = False, Optional ByRef pForce As Boolean = False,
                        Optional ByRef pName As String = "", Optional ByRef pAmtStr As String = "", Optional ByRef pRefNo As String = "",
                        Optional ByRef pDoingTrns As String = "", Optional ByRef pDate As String = "", Optional pType As String = "", Optional pTrns As String = "")


        Dim I As Integer
        Dim Msg1 As String
        Dim Msg2 As String
        Dim WhereAt As String = ""

        Dim TNameAr() As String
        Dim TNameARU As Short
        Dim SkipId As Integer 'which tab should we skip?
        Dim IIFName As String
        Dim IIFAmt As String
        Dim IIFRefNo As String
        Dim IIFDate As String
        Dim TransName As String

        Try
            ' DEFAULT THE PARAMS THAT ARE NOT IN ALL WRITE LOG CALLS
            IIFName = TheName
            IIFAmt = TheAmt
            IIFRefNo = TheRefNo
            IIFDate = TheDate
            TransName = DoingTrns
            If pTrns <> "" Then TransName = pTrns ' For Auth: discrepancy. Second set one for REFUND

            If pName <> "" Then IIFName = pName
            If pAmtStr <> "" Then IIFAmt = pAmtStr
            If pRefNo <> "" Then IIFRefNo = pRefNo
            ' pDoingTrns is applied after pTrns, so it wins when both are given.
            If pDoingTrns <> "" Then TransName = pDoingTrns
            If pDate <> "" Then IIFDate = pDate
            'write log does all the message ordering and transposition
            '=====================================================================================================
            'REORDER THE DATE FOR SORTS FOR THE LOG
            FixDate(Msg1, IIFDate, False, "")
            IIFDate = Msg1
            'SAVE THE ERR LOG
            WhereAt = "WLog Entry"
            ' The row is written to the log before any routing, so it is logged even when routing
            ' fails or exits early.
            WriteErr(pMsg, pDisplay)
            'put the right err msg on the view page
            WhereAt = "WLog 1111"
            'DETERMINE DESTINATION FOR THE ERR MSG =========================================================================
            With frmImportResults
                TNameAr = Split(pMsg, vbTab) ' SPLIT THE TAB DATA SO COLS ARE IN ARRAY
                TNameARU = UBound(TNameAr)
                WhereAt = "WLog 1111 " & CStr(TNameARU) & " " & pMsg
                If TNameARU > 0 Then ' THERE IS A TAB IN THE MSG
                    ' Columns are scanned from last to first, and the first one (from the end)
                    ' holding " ADDED" or " CHANGED" decides the tab. The tests run in order, so
                    ' "TRANS"/"TRNS" wins over "CUSTOMER", which wins over "ITEM", e.g. "CUSTOMER
                    ' ITEM ADDED" goes to tab 1.
                    For I = TNameARU To 0 Step -1

                        ' Only rows whose first column is exactly INFO are routed to a results
                        ' tab; any other code leaves the Sub here, after the row was already
                        ' written to the log file.
                        If TNameAr(0) <> "INFO" Then Exit Sub 'exit if not info
                        Msg1 = UCase(TNameAr(I))
                        If InStr(Msg1, " ADDED") > 0 OrElse InStr(Msg1, " CHANGED") > 0 Then
                            If InStr(Msg1, "TRANS ") > 0 OrElse InStr(Msg1, "TRNS ") > 0 Then
                                SkipId = 0 'SHOW IIF NAME
                                Exit For
                            End If
                            If InStr(Msg1, "CUSTOMER") > 0 Then
                                SkipId = 1 : Exit For
                            End If
                            If InStr(Msg1, "VENDOR") > 0 Then
                                ' VENDORCREDIT leaves SkipId at its starting value of 0, so such a
                                ' row goes to the transaction view.
                                If InStr(Msg1, "VENDORCREDIT") > 0 Then
                                    I = I
                                    Exit For
                                Else
                                    SkipId = 4
                                    Exit For
                                End If
                            End If
                            If InStr(Msg1, "EMPLOYEE") > 0 Then
                                SkipId = 6 : Exit For
                            End If
                            If InStr(Msg1, "OTHERNAME") > 0 Then
                                SkipId = 5 : Exit For
                            End If
                            If InStr(Msg1, "ITEM") > 0 Then
                                SkipId = 2 : Exit For
                            End If
                            If InStr(Msg1, "ACCOUNT") > 0 OrElse InStr(Msg1, "ACCNT") > 0 Then
                                SkipId = 7 : Exit For
                            End If
                            If InStr(Msg1, "DEPARTMENT") > 0 OrElse InStr(Msg1, "CLASS") > 0 OrElse InStr(Msg1, "LIST") > 0 Then
                                SkipId = 5 : Exit For
                            End If
                            SkipId = 3
                            Exit For
                        End If
                    Next
                    WhereAt = "WLog 2 " & I & " i2=" & SkipId
                    If I > 0 Then

                        Select Case SkipId
                            Case 0
                                ' Every view gets the full message after five leading tabs.
                                If Not .DoViewAddTrans(TNameAr(0), IIFName, IIFRefNo, IIFAmt, IIFDate, TransName, New String(ControlChars.Tab, 5) & pMsg, "", "") Then
                                    I = I
                                End If
                            Case 1
                                ' SkipId is also the index into SSTab1.TabPages, so the tab order
                                ' on the form must match these case numbers.
                                If Not .DoViewAddCustomers(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, .SSTab1.TabPages.Item(SkipId).Text, New String(ControlChars.Tab, 5) & pMsg, "added") Then
                                    I = I
                                End If
                            Case 2
                                If Not .DoViewAddItems(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, .SSTab1.TabPages.Item(SkipId).Text, New String(ControlChars.Tab, 5) & pMsg) Then
                                    I = I
                                End If
                            Case 3
                                Msg2 = .SSTab1.TabPages.Item(SkipId).Text
                                If UBound(TNameAr) > 3 Then Msg2 = TNameAr(4) 'use sub name if there is one
                                If Not .DoViewAddOther(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, Msg2, New String(ControlChars.Tab, 5) & pMsg) Then
                                    I = I
                                End If

                            Case 4
                                If Not .DoViewAddVendors(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, .SSTab1.TabPages.Item(SkipId).Text, New String(ControlChars.Tab, 5) & pMsg, "added") Then
                                    I = I
                                End If
                            Case 5 'othernames
                                If Not .DoViewAddOtherNames(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, pType, New String(ControlChars.Tab, 5) & pMsg) Then
                                    I = I
                                End If
                            Case 6
                                If Not .DoViewAddEmployees(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, .SSTab1.TabPages.Item(SkipId).Text, New String(ControlChars.Tab, 5) & pMsg, "added") Then
                                    I = I
                                End If
                            Case 7
                                If Not .DoViewAddAccounts(TNameAr(0), IIFName, IIFRefNo, TheAmt, TheDateStrOurFormat, .SSTab1.TabPages.Item(SkipId).Text, New String(ControlChars.Tab, 5) & pMsg, "added", "") Then
                                    I = I
                                End If
                            Case Else
                                Msg2 = "MethodElse"
                                If UBound(TNameAr) > 3 Then Msg2 = TNameAr(4)
                                If Not .DoViewAddOther(TNameAr(0), TNameAr(2), IIFRefNo, TheAmt, TheDateStrOurFormat, Msg2, New String(ControlChars.Tab, 5) & pMsg) Then
                                    I = I
                                End If
                        End Select

                    End If
                End If
            End With
            'COME Here when Done
            WhereAt = "WLog end " & CStr(I) & " i2=" & SkipId

        Catch ex As Exception
            ' Errors here go only to the debug output and are not raised again. WhereAt shows how
            ' far the routing got.
            Msg = "Write Log Err=" & Err.Number() & " " & ex.Message
            If Not ex.InnerException Is Nothing Then Msg &= " " & ex.InnerException.Message
            Msg &= " whereat=" & WhereAt
            If MyTesting Then Stop
            fnDebug(Msg, 5, False, True, True, False, "")
        End Try

    End Sub

    Public Sub WriteErr(pMsg As String, Optional pDisplay As Boolean = False, Optional pJustData As Boolean = False)
        Dim msg1 As String
        On Error GoTo err_
        fnDebug("Write Err Entered " & pMsg, 5, False, True, True, False, "")

        pMsg = Replace(pMsg, vbCrLf, vbTab)
        ' The log opens on the first write. If that open was cancelled, the PrintLine below is
        ' skipped without notice.
        If Not ErrLogOpened Then OpenErrLog("OUTPUT", True, True, "", "")
        msg1 = ""
        ' With pJustData the time column is empty, but the leading tab keeps the columns aligned.
        If Not pJustData Then msg1 = Now.ToString("yyyy-MM-dd HH:mm:ss")


        If ErrLogOpened Then PrintLine(TheErrFileNumber, msg1 & vbTab & pMsg)
        If pDisplay Then MsgBox(pMsg)

        Exit Sub
err_:

        Ern = Err.Number() : Erd = Err.Description
        Msg = "Write Err Err=" & Ern & " " & Erd
        If MyTesting Then Stop : Resume

        retB = MsgBox(Msg & vbCrLf & "Continue?", MsgBoxStyle.YesNo)
        ' No ends the program through CloseEnd and then End. Yes returns without writing the row.
        If retB = DialogResult.No Then CloseEnd("") : End
    End Sub


    Public Function DoErrors(Msg2user As String, Vb As MsgBoxStyle, Msg2File As String, Optional pForce As Boolean = False,
                             Optional pUseMyBox As Boolean = False, Optional pDoDontAsk As Boolean = True, Optional pAddToErrCnt As Boolean = True,
                             Optional pDoMessageLookUP As Boolean = True,
                             Optional ByVal pSetSkip As Boolean = True) As Boolean
        Dim I As Integer
        Dim Msg1 As String

        Dim RowAr() As String

        Dim RowARU As Integer

        Dim Comp As String = ""
        ' The company name goes on both the user text and the file text only when thisPV >= 9 and
        ' a company name is known.
        If thisPV >= 9 Then
            If QBCompanyName <> "" Then
                Comp = vbCrLf & "Company=" & QBCompanyName
                Msg2user &= Comp
                Msg2File &= Comp
            End If
        End If

        Msg1 = ""
        Dim ErrRetB As Boolean

        fnDebug("Do Errors Entered " & Msg2user, 5, False, True, True, False, "")

        Dim Msg2dots As String
        Dim Err2file As String
        Dim ErrCode As String

        'systemerror, warn, info
        'expect errs in both styles here
        'error	warning	info	
        'trans	customer customer; vendor;item
        Msg2dots = Msg2user
        Err2file = Msg2File
        ErrCode = ""
        'each new tab has Err in col 1
        RowAr = Split(Msg2File, vbTab)
        RowARU = UBound(RowAr)
        If RowARU >= 0 Then
            ErrCode = RowAr(0)
        End If

        ' The counters match the first four letters without regard to case, but the level and stop
        ' tests below need the exact code. For example, "Error" adds to TheCountsAR(TCErrCntEn) but sets no
        ' iErrLvl and does not trigger optStopOnError.
        If UCase(Left(Msg2File, 4)) = "ERRO" Then
            If pAddToErrCnt Then TheCountsAR(TCErrCntEn) = TheCountsAR(TCErrCntEn) + 1
        ElseIf UCase(Left(Msg2File, 4)) = "WARN" Then
            If pAddToErrCnt Then TheCountsAR(TCWarnCntEn) = TheCountsAR(TCWarnCntEn) + 1
        End If

        Msg1 = Replace(Msg2File, vbCrLf, vbTab)
        If MyTesting Then
            I = InStr(Msg2File, vbTab)
            If I > 0 AndAlso Mid(Msg1, I + 1, 1) = "=" Then
                Msg = CStr(False)
                fnDebug(Msg, 5, False, True, True, False, "")
                MsgBox("Pgm Error " & Msg)
                Dim NoRAFiles As String = ""
                CloseEnd(NoRAFiles)
            End If
        End If
        'WRITE THE ERRLOG IF ITS OPEN
        If ErrLogOpened Then
            WriteErr(Replace(Err2file, vbCrLf, vbTab))
        Else
            'IF THE LOG IS NOT OPEN DO IT HERE
            OpenErrLog("OUTPUT", True, True, "", "")
            WriteErr(Replace(Err2file, vbCrLf, vbTab))
            fnDebug("Error log closed and msg =" & Msg2File, 5, False, True, True, False, "")
        End If
        ' retB 1 is MsgBoxResult.Ok. When no prompt is shown it never equals the default pTermOn
        ' of No (7), so callers carry on.
        retB = MsgBoxResult.Ok
        'LOOK IN THE TEXT TO FIND THE DISPLAY LEVEL

        If ErrCode = "ERROR" Then
            ' SkipSPLs is set only for ERROR rows, from the caller's pSetSkip.
            SkipSPLs = pSetSkip
            iErrLvl = 9
        ElseIf ErrCode = "WARNING" Then

            iErrLvl = 6
        ElseIf ErrCode = "INFO" Then
            iErrLvl = 2
        End If
        retB = MsgBoxResult.Ok


        ReDim RowAr(0)
        RowAr(0) = Msg1


        ' optStopOnAll and pForce prompt for any code. The other options prompt only for the exact
        ' codes listed.
        If pForce OrElse FormMain.optStopOnAll.Checked OrElse
             (FormMain.optStopOnInfo.Checked AndAlso (ErrCode = "ERROR" OrElse ErrCode = "WARNING" OrElse ErrCode = "INFO")) OrElse
             (FormMain.optStopOnWarning.Checked AndAlso (ErrCode = "ERROR" OrElse ErrCode = "WARNING")) OrElse
             (FormMain.optStopOnError.Checked AndAlso ErrCode = "ERROR") Then
            ErrRetB = True

            If Vb < 0 Then
                If frmBox.Logical_Form_Load() Then
                    CMD = frmBox.cmds(0) : CMD.Text = "Yes" : CMD.Visible = True : CMD.Tag = MsgBoxResult.Yes
                    CMD = frmBox.cmds(1) : CMD.Text = "No" : CMD.Visible = True : CMD.Tag = MsgBoxResult.No
                    CMD = frmBox.cmds(1) : CMD.Text = "OK" : CMD.Visible = True : CMD.Tag = MsgBoxResult.Ok
                    CMD = frmBox.cmds(1) : CMD.Text = "CANCEL" : CMD.Visible = True : CMD.Tag = MsgBoxResult.Cancel
                    retB = MyBox(Msg2dots, Vb, "IIFImporter " & ErrCode, 0, 0, RowAr, pDoDontAsk, FormShowConstants.Modal, False)

                Else
                    retB = MsgBox(Msg2dots, Vb, "IIFImporter " & ErrCode)

                End If

            ElseIf pUseMyBox Then

                retB = MyBox(Msg2dots, Vb, "IIFImporter " & ErrCode, 0, 0, RowAr, pDoDontAsk, FormShowConstants.Modal, False)
            Else
                ' With RunSilent no box is shown and the row is written to the log a second time;
                ' retB stays 1.
                If Not RunSilent Then
                    retB = MsgBox(Msg2dots, Vb, "IIFImporter " & ErrCode)
                Else
                    WriteErr(Err2file)
                End If
            End If

        End If

        If QBOpened Then TestIfRefreshRequired(False, "", "")

        ' The result is True only when one of the stop conditions above was met, whatever the user
        ' answered.
        Return ErrRetB

    End Function

End Module
