' Holds shared helpers for the importer: working out the licence level for the open company,
' building date-time stamp strings, writing control settings to the debug file, wrapping MsgBox,
' and validating numeric text. The methods share module-wide globals such as sAR, Ern, Erd, Msg,
' WhereAT, MyTesting and pvTrial, so one call can overwrite what another left in sAR.
' CustomerSetup calls GetDateTimeString and logs each stage through fnDebug. Each method uses the
' same error pattern: under MyTesting it stops and retries the failing line, otherwise it logs the
' error or closes with a message.
Imports System.Web
Imports Microsoft.VisualBasic.Compatibility

Partial Module CommonM
    'do not clear these Globals

    Public Function CustomerSetup(ByVal pCust As String, Optional ByVal pReportErr As Boolean = False) As Integer

        Dim i As Integer
        Dim j As Integer
        Dim s As String = ""
        Dim CustX As String = ""
        Dim CurVer As String = ""
        Dim OrgNameX As String = ""
        ' The negative results are progress markers. -88 means the code failed before the With
        ' block, -11 means it failed inside it, -999 means the name was blank, and -9999 means no
        ' table entry matched. A match returns the level stored for that customer.
        CustomerSetup = -88

        On Error GoTo ERP_Error

        Dim ersat As String = ""
        Dim ScndVal As Short = 5
        Dim SuppressTime As Boolean = False
        Dim CloseIt As Boolean = True
        Dim Issue As Boolean = True
        Dim AppndData As Boolean = False
        Dim DoStopLog As Boolean = False
        Dim DefaultReturnValue As String = ""
        Dim pFFN As String = ""

        ersat = "CSUP Entry " & pCust
        ScndVal = 5
        SuppressTime = False
        CloseIt = True
        Issue = True
        AppndData = False
        DoStopLog = False
        DefaultReturnValue = ""
        pFFN = ""
        fnDebug(ersat, ScndVal, SuppressTime, CloseIt, Issue, DoStopLog, DefaultReturnValue)

        With FormMain

            CustomerSetup = -11
            OrgNameX = Trim(UCase(pCust))
            If OrgNameX = "" Then
                CustomerSetup = -999

            ElseIf qbCommon.IsSampleCompany Then
                ' Sample companies skip the customer table and always get level 7.
                thisPV = 7
                CustomerSetup = 7

            Else
                ' MyCustAR, MyQBOEAR and MyCustLevelAR are parallel arrays. The loop index i found
                ' here is later used to read the other two, and the first blank entry ends the
                ' scan.
                For i = 0 To UBound(MyCustAR)
                    CustX = UCase(MyCustAR(i))
                    If Len(CustX) = 0 Then Exit For

                    ' An entry starting with "~" is matched as a prefix of RegisteredOrg, not of
                    ' the name passed in. For example, "~ABC" becomes "ABC" and matches a
                    ' RegisteredOrg of "ABC TRADING".
                    If Left(CustX, 1) = "~" Then
                        CustX = Mid(CustX, 2)
                        If UCase(Left(RegisteredOrg, Len(CustX))) = CustX Then
                            TestCustomerNmFound = True

                            DefaultReturnValue = "Registered user found in internal table " & RegisteredOrg

                            ScndVal = 5
                            SuppressTime = False
                            CloseIt = True
                            Issue = True
                            AppndData = True
                            DoStopLog = False
                            pFFN = ""
                            fnDebug(DefaultReturnValue, ScndVal, SuppressTime, CloseIt, Issue, DoStopLog, pFFN)
                            GoTo GotMatch
                        End If
                    End If

                    ' Plain entries match as a substring of the upper-cased name. If that fails,
                    ' they are tried against the QuickBooks company name, so a company whose name
                    ' was not passed in can still be recognised.
                    If InStr(OrgNameX, CustX) > 0 Then
                        TestCustomerNmFound = True
                        GoTo GotMatch
                    Else
                        If qbCommon.QBCompanyName <> "" Then
                            If InStr(UCase(qbCommon.QBCompanyName), CustX) > 0 Then  'if they open the customer name without including the customer name in the org name
                                TestCustomerNmFound = True
                                GoTo GotMatch
                            End If
                        End If
                    End If
                Next

                CustomerSetup = -9999
                ' When nothing matched, the first line of this file is compared with the date part
                ' of the current stamp joined to AppVer. An exact match sets pvTrialMax to -9. If
                ' the stamp has no "_", CustX keeps the last table entry and the comparison uses
                ' that instead.
                s = ProdPath & "LorveTorFile.dat"
                CurVer = AppVer
                If My.Computer.FileSystem.FileExists(s) Then
                    i = FreeFile()
                    FileOpen(i, s, OpenMode.Input, OpenAccess.Read, OpenShare.Shared)
                    s = LineInput(i)
                    FileClose(i)
                    sAR = Split(GetDateTimeString, "_")
                    j = UBound(sAR)
                    If j > 0 Then
                        CustX = sAR(0) & CurVer
                    End If
                    If s = CustX Then  'need to test once per machine
                        pvTrialMax = -9
                    End If
                    ersat = "CSU, PVTM" & pvTrialMax
                    ScndVal = 5
                    SuppressTime = False
                    CloseIt = True
                    Issue = True
                    AppndData = False
                    DoStopLog = False
                    pFFN = ""
                    fnDebug(ersat, ScndVal, SuppressTime, CloseIt, Issue, DoStopLog, pFFN)

                End If

                DefaultReturnValue = "CSUP N F " & CustomerSetup
                ScndVal = 5
                CloseIt = False
                Issue = True
                AppndData = True
                SuppressTime = False
                pFFN = ""
                fnDebug(DefaultReturnValue, ScndVal, CloseIt, Issue, AppndData, SuppressTime, pFFN)
                GoTo GetOUT
GotMatch:
                ' At this point i still indexes the matching entry, because every jump here comes
                ' from inside the loop.
                ersat = "CSUP GC " & i
                ScndVal = 5
                SuppressTime = False
                CloseIt = True
                Issue = True
                AppndData = False
                DoStopLog = False
                DefaultReturnValue = ""
                fnDebug(ersat, ScndVal, SuppressTime, CloseIt, Issue, DoStopLog, DefaultReturnValue)

                MyDate = ""
                pvTrial = False

                If MyQBOEAR(i) Then
                    qbCommon.DoingQBOE = True
                    FormMain.chkOnlineEdition.Checked = True
                End If

                ' The level is stored as text in MyCustLevelAR, and CInt raises an error if it is
                ' not numeric, which sends control to ERP_Error.
                CustomerSetup = CInt(MyCustLevelAR(i))

                ' Testing mode overrides the table and always grants level 9.
                If MyTesting Then
                    MyDate = ""
                    pvTrial = False
                    CustomerSetup = 9
                End If

                ' Level 1 adds the "(LE EDITION)" marker to the add-and-replace tooltip, unless
                ' the journals tooltip already contains it.
                If CustomerSetup = 1 Then
                    If InStr(.ToolTip1.GetToolTip(.chkDoJournals), "(LE EDITION)") = 0 Then
                        .ToolTip1.SetToolTip(.chkAddAndReplaceLists, .ToolTip1.GetToolTip(.chkAddAndReplaceLists) & "(LE EDITION)")
                    End If
                End If

                If (Not pvTrial AndAlso Not qbCommon.IsSampleCompany) Then ' we are not in a trial period not in sample co set other to true
                    ' Paid levels below 7 that use the online edition set AccntAP to "QuickBooks".
                    If CustomerSetup < 7 Then
                        If qbCommon.DoingQBOE Then AccntAP = "QuickBooks"
                    End If
                End If

                If pvTrial Then
                    FormMain.chkOnlineEdition.Visible = True
                    FormMain.chkOnlineEdition.Enabled = True
                End If

            End If
        End With
GetOUT:
        DefaultReturnValue = "CSUP Exit " & CustomerSetup & pvTrial & " " & qbCommon.IsSampleCompany & " TestCustomerNmFound=" & TestCustomerNmFound

        ScndVal = 5
        CloseIt = False
        Issue = True
        AppndData = True
        SuppressTime = False
        pFFN = ""
        fnDebug(DefaultReturnValue, ScndVal, CloseIt, Issue, AppndData, SuppressTime, pFFN)

        Exit Function
ERP_Error:
        ' Under MyTesting, Stop breaks into the debugger and Resume re-runs the failing line.
        ' Otherwise CloseWmsg shows the message, which includes the current WhereAT context.
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Customer Set up Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop
            Resume
        Else
            CloseWmsg(Msg)
        End If
    End Function

    Public Function PutAddrIntoAR(ByRef pS As Object, ByRef pAR As Object) As Boolean
        Dim s As String

        On Error GoTo ERR_Renamed

        s = Trim(pS)
        ' ReDim gives the caller's reference a fresh array with slots 0 to 20, even when the input
        ' is blank.
        ReDim pAR(20)
        If s = "" Then
            Return False
        End If
        ' The address lines go into the shared sAR, split on NL, and not into pAR.
        sAR = Split(pS, NL)


        Exit Function
ERR_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Put Addr Into AR Err=" & Ern & " " & Erd & " " & WhereAT
        If MyTesting Then
            Stop
            Resume
        Else
            CloseWmsg(Msg)
            Return False
        End If
    End Function


    ''' <summary>
    ''' Returns a stamp of the form yyyyMMdd_HHmmss, using the given date and time or today's date
    ''' and the current time. Through ByRef outputs it also returns "yyyy-MM-dd" and "HH:mm:ss". For
    ''' example, the time 9:07:02 gives "090702" in the stamp and "09:07:02" in pOutTime.
    ''' </summary>
    Public Function GetDateTimeString(Optional ByRef pDt As Object = Nothing,
                                      Optional ByRef pTm As Object = Nothing,
                                      Optional ByRef pOutDate As String = "",
                                      Optional ByRef pOutTime As Object = Nothing) As String

        On Error GoTo ERR_Renamed
        Dim d, t As String
        Dim tmAR() As String
        Dim sh, sn, ss As Short

        ' The outputs are cleared first, so a caller whose argument fails IsDate gets empty
        ' outputs and no stamp.
        pOutDate = ""
        pOutTime = ""
        If Not IsNothing(pDt) Then
            If Not IsDate(pDt) Then
                Exit Function
            End If
        End If
        If Not IsNothing(pTm) Then
            If Not IsDate(pTm) Then
                Exit Function
            End If
        End If

        Dim dt1 As Date = Today
        If Not IsNothing(pDt) Then
            dt1 = CDate(pDt)
        End If

        Dim tm1 As Date = TimeOfDay 'CurTime
        If Not IsNothing(pTm) Then
            tm1 = CDate(pTm)
        End If

        ' Assigning the Date to a string uses the current culture's time format. Hour, Minute and
        ' Second then parse that text back, so the parts come out the same whatever the format.
        t = tm1

        ' Year is padded to four digits, and month and day to two, so the date part is always
        ' eight characters. The dashes in pOutDate rely on this fixed width.
        d = (VB6.Format(Val(CStr(Year(dt1))), "0000") &
            VB6.Format(Val(CStr(Month(dt1))), "00") &
            VB6.Format(Val(CStr(Microsoft.VisualBasic.DateAndTime.Day(dt1))), "00"))

        tmAR = Split(t, ":")
        Dim j As Integer = UBound(tmAR)
        sh = Hour(t)
        sn = Minute(t)
        ss = Second(t)
        t = VB6.Format(sh, "00") & VB6.Format(sn, "00") & VB6.Format(ss, "00")

        GetDateTimeString = d & "_" & t
        pOutDate = Left(d, 4) & "-" & Mid(d, 5, 2) & "-" & Right(d, 2)
        pOutTime = Left(t, 2) & ":" & Mid(t, 3, 2) & ":" & Right(t, 2)

        Exit Function
ERR_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Get Date time String Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            ' In testing, the Exit Function after Stop means the Resume below is never reached, so
            ' a failed call returns nothing.
            Exit Function
            Resume
        Else
            CloseWmsg(Msg)
        End If
    End Function

    Public Function LogAllCtls(Optional ByRef pOutReason As String = "") As Boolean
        '++++++++++++++++++

        Dim i As Integer = 0

        Dim pX As String = ""
        Dim ScndVal As Short
        Dim SuppressTime As Boolean
        Dim CloseIt As Boolean
        Dim Issue As Boolean
        Dim AppndData As Boolean
        Dim DoStopLog As Boolean
        Dim pFFN As String

        ' Outside testing the method does nothing and reports success.
        If MyTesting = False Then Return True


        On Error GoTo ERP_Error

        pX = "Log All Ctls Entered " & FormSettingsBase.chkDontLogAllCtls.Checked
        ScndVal = 5
        SuppressTime = False
        CloseIt = True
        Issue = True
        AppndData = False
        DoStopLog = False
        pFFN = ""
        fnDebug(pX, ScndVal, SuppressTime, CloseIt, Issue, AppndData, pFFN)

        Return True

ERP_Error:
        ' i counts errors so that Resume Next keeps going through at most nine failures. After
        ' that the method ends, returning False.
        i += 1

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Log All Ctls Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        Else
            fnDebug(Msg, 5, False, True, True, False, "")
        End If
        If i < 10 Then
            Resume Next
        End If
    End Function
    Public Function DoLogCtl(ByVal pCtl As Control) As Boolean
        '++++++++++++++++++

        Dim i As Integer

        If MyTesting = False Then Return True


        On Error GoTo Err_Renamed

        i = 0
        ' iniFFn is pointed at the debug file only for the duration of SaveSettings, so the
        ' settings are written there instead of the normal ini. If SaveSettings fails outside
        ' testing, Resume Next continues at the restore line, so the normal ini path is still put
        ' back.
        saveINIFFn = iniFFn
        iniFFn = TheDebugFFN

        SaveSettings(Nothing, False, "", "", True, True, "")
        iniFFn = saveINIFFn

        Return True

Err_Renamed:
        i += 1

        Ern = Err.Number
        Erd = Err.Description
        Msg = "Do Log Ctl Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        Else
            fnDebug(Msg, 5, False, True, True, False, "")
        End If
        If i < 10 Then
            Resume Next
        End If
    End Function
    Public Function MyMsgBox(ByRef Prompt As String, Optional ByRef Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef Title As String = "", Optional ByRef HelpFile As Object = Nothing, Optional ByRef Context As Object = Nothing) As MsgBoxResult

        Dim DoStopLog As Boolean

        On Error GoTo ERR_Renamed
        ' The title is passed only when one is given, so that MsgBox otherwise uses its own
        ' default caption.
        If Title = "" Then
            Return MsgBox(Prompt, Buttons)
        Else
            Return MsgBox(Prompt, Buttons, Title)
        End If

ERR_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "My Msg Box ErrX=" & Erd & " " & Ern
        If MyTesting Then
            Stop
            Resume
        End If

        ' After an error outside testing, the failure is logged and the function returns the zero
        ' value of MsgBoxResult, which matches no button.
        DoStopLog = False
        fnDebug(Msg, 5, False, True, True, DoStopLog, "")

    End Function

    ''' <summary>
    ''' Returns True when pS holds a number within pLow to pHi. pS is passed ByRef and can be
    ''' rewritten. The default pMaxDec of -5 turns the decimal check off, and a pHi of 0 removes the
    ''' upper limit.
    ''' </summary>
    Public Function CheckNumerics(ByRef pS As String, Optional ByRef pLow As Double = 0, Optional ByRef pHi As Double = 99999, Optional ByRef pBlankOK As Boolean = False, Optional ByRef pDecimalOk As Boolean = False, Optional ByRef pFixVal As Boolean = True, Optional ByRef pMaxDec As Short = -5, Optional ByRef pMaxDecIsErr As Boolean = False, Optional ByRef pOutReason As String = "") As Boolean

        Dim i As Integer
        Dim ws As String
        Dim sNN As Integer
        Dim dnn As Double

        On Error GoTo ERR_Renamed
        WhereAT = "Check Numerics "

        pOutReason = ""

        If pS = "" Then

            ' Blank input is valid only when pBlankOK is set, and the reason is filled in only
            ' when it is not.
            CheckNumerics = pBlankOK
            If pBlankOK = False Then pOutReason = "Is Blank"

        Else
            If pFixVal Then

                ' Because pS is ByRef, the caller's text is changed too. For example, "$1,234.50"
                ' becomes "1234.50" before the numeric test.
                pS = Trim(Replace(Replace(pS, ",", ""), "$", ""))

            End If
            If IsNumeric(pS) = False Then
                'the value passed is not numeric
                pOutReason = "Not numeric"
                GoTo NotNumericExit

            Else
                If pDecimalOk Then
                    dnn = Val(pS)

                Else

                    ' Without pDecimalOk the value is rounded to a whole number before the range
                    ' test, so "2.6" is checked as 3. CInt rounds halves to the nearest even
                    ' number.
                    sNN = CInt(Val(pS))
                    dnn = sNN

                End If

                If dnn < pLow OrElse (dnn > pHi AndAlso pHi <> 0) Then
                    pOutReason = "Out of valid Range"
                    GoTo NotNumericExit
                End If

                If pMaxDec > -1 Then

                    'establish max allowable decimals
                    sAR = Split(pS, ".")
                    sarCnt = UBound(sAR)
                    If sarCnt > 0 Then 'decimals are used
                        ' Formatting to five decimals and trimming trailing zeros gives a
                        ' normalised form. For example, "12.345" becomes "12.34500" and then
                        ' "12.345".
                        ws = Format(Val(pS), "0.00000")
                        sNN = Len(ws) 'strip off zeros at end
                        For i = sNN To 1 Step -1
                            If Mid(ws, i, 1) <> "0" Then Exit For
                        Next
                        ws = Left(ws, i)

                        ' The decimal count comes from the text as typed after the dot, not from
                        ' the normalised form. So "1.50" counts as 2 decimals.
                        i = Len(sAR(1)) 'get decimals in passed values
                        If i > pMaxDec Then
                            pOutReason = "Exceed Max Decimals"
                            pS = ws
                            ' When there are too many decimals, pS is replaced with the normalised
                            ' text. The call fails only if pMaxDecIsErr is set; otherwise it
                            ' passes but pOutReason still explains why.
                            Return If(pMaxDecIsErr, False, True)
                        End If

                    End If

                End If
                CheckNumerics = True


            End If

        End If

        Exit Function
ERR_Renamed:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Item Parse EDI Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        Else
            ' Outside testing the error is reported and execution falls through to NotNumericExit,
            ' so the function returns False unless the result was already set.
            DoErrorsNoReturn(Msg, "ERROR" & t & t & t & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
        End If
NotNumericExit:
        Exit Function
    End Function
End Module
