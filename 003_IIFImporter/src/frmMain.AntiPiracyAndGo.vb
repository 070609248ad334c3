' Works out which edition the importer runs as and handles the Go button that starts an import.
' SetUpAndDOAntiPiracy sets the shared fields thisPV (an index into pvLevelsAR), pvTrial and
' iTrialDaysLeft. It gets them from CustomerSetup, DoAntiPiracy, a match against AntiPCustAR, or
' the user's own choice when a trial or sample company lets them pick. DoCmdGoClick clears the
' multi-company batch state, disables the controls, picks the file that was navigated to, and runs
' PreDoIt. It then enables the controls again.
Option Strict Off
Option Explicit On

Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

    Function SetUpAndDOAntiPiracy(Optional ByVal pName As String = "",
                                  Optional ByVal pReportErr As Boolean = True,
                                  Optional ByRef pOutReason As String = "") As Boolean

        ' The result stays False unless the Try block reaches its end. The trial-expired path
        ' leaves through Exit Try and so returns False.
        retB = 0
        pOutReason = ""
        SetUpAndDOAntiPiracy = False

        Try

            Dim i As Short
            Dim j As Short
            Dim n As Short
            Dim t As String
            Dim x As String
            Dim pv As Int16
            Dim tPV As String '1-standard 2-pro(maybe not) 3-enterprise

            fnDebug("SUADAP, Entry " & pName & " Report=" & pReportErr, 5, False, True, True, False, "")

            ' In testing mode all licensing calls are skipped. An unset edition (thisPV below
            ' zero) falls back to index 7, and no trial applies.
            If MyTesting Then
                If thisPV < 0 Then thisPV = 7
                SetUpAndDOAntiPiracy = True
                pvTrial = False
            Else
                t = qbCommon.QBCompanyName
                ' A non-empty pName overrides the open company's name as the key passed to
                ' CustomerSetup.
                If pName <> "" Then t = pName

                ' The value from CustomerSetup becomes the edition index below, but only while
                ' thisPV is still unset.
                i = CustomerSetup(t, True)
                If qbCommon.IsSampleCompany Then
                    pvTrial = False
                    If thisPV < 0 Then thisPV = 7
                    '--- its a sample company, dont bug them.
                    SetUpAndDOAntiPiracy = True
                ElseIf MyTesting Then
                    If thisPV < 0 Then thisPV = i
                    SetUpAndDOAntiPiracy = True
                Else
                    If thisPV < 0 Then thisPV = i
                    ' DoAntiPiracy is consulted only while the run is still a trial and no edition
                    ' has been fixed. In every other case the Go button is simply enabled.
                    If pvTrial = True And thisPV <= -1 Then
                        pv = 3
                        tPV = "1"

                        If Not qbCommon.IsSampleCompany Then
                            If qbCommon.QBCompanyName <> "" Then
                                i = i
                            End If

                            ' The sign of the return value selects the path: negative means a
                            ' trial with an encoded edition and days left, zero is a fatal
                            ' licensing error, and positive is handed to the registered-customer
                            ' checks. AntiPCustAR is scanned after this call.
                            i = DoAntiPiracy("IIFOE1", "T", CStr(pv), tPV, False, False, "", "", 0, Nothing, AntiPCustAR, False, False, False, "", pOutReason)

                            i = i
                            j = i

                            fnDebug("SUADAP, DAP return " & i, 5, False, True, True, False, "")

                            ' Decoding example: -10253 becomes 10253, then 253, giving 25 days
                            ' left and edition index 3. A magnitude below 10000 turns negative.
                            ' For example, -9 becomes -9991, giving -999 days and index -1, which
                            ' is treated as expired.
                            If i < 0 Then
                                i = Math.Abs(i)
                                i = i - 10000
                                iTrialDaysLeft = i \ 10
                                thisPV = i - (iTrialDaysLeft * 10)
                                If i < 0 Then
                                    ' For an expired trial the form title, the message label and
                                    ' pOutReason all get the same text. The tabbed panel is
                                    ' disabled only when errors are reported.
                                    lblMsg.Text = "Trial expired - Please activate from the Help, Activate menu above after purchase. "
                                    lblMsg.ForeColor = Color.Red
                                    Me.Text = Me.Text & " Bld " & AppVer & " " & lblMsg.Text
                                    pOutReason = lblMsg.Text

                                    fnDebug(lblMsg.Text & i, 5, False, True, True, False, "")
                                    If pReportErr Then
                                        fnDebug("Trial Expired issue message ", 5, False, True, True, False, "")
                                        MsgBox("Trial Expired.  Please activate from the Help, Activate menu above after purchase. ")
                                        SSTab1.Enabled = False
                                    End If
                                    Exit Try
                                Else
                                    Dim strAdd As String
                                    Dim dt As Date

                                    strAdd = ""
                                    If pvTrialMax > 0 Then
                                        strAdd = "Limited to " & CStr(pvTrialMax) & " imports file transactions/lists "
                                    End If
                                    dt = Today
                                    ' The end date is today plus the days left, computed with OLE
                                    ' date arithmetic.
                                    MyDate = CStr(Date.FromOADate(dt.ToOADate + iTrialDaysLeft))
                                    fnDebug("SUADAP - my date=" & MyDate, 5, False, True, True, False, "")
                                    ' If the formatted date contains a dash and no longer parses
                                    ' as a date, everything from the dash onward is cut off before
                                    ' display.
                                    i = MyDate.IndexOf("-")
                                    If i > -1 Then
                                        If Not IsDate(MyDate) Then
                                            MyDate = Microsoft.VisualBasic.Left(MyDate, i)
                                        End If
                                    End If
                                    fnDebug("SUADAP - (2) my date=" & MyDate & " i=" & i, 5, False, True, True, False, "")

                                    x = " Trial Ends in " & iTrialDaysLeft & " days (to " & MyDate & " ). Running as " & pvLevelsAR(thisPV) & " Edition " & strAdd & vbCrLf

                                    x = x & vbCrLf & "EDITION (Transactions supported)"
                                    x = x & vbCrLf & "LITE (GENERAL JOUNRAL only)"
                                    x = x & vbCrLf & "PLAIN (GENERAL JOUNRALs, INVOICEs, BILLs, DEPOSITs, CREDITs)"
                                    x = x & vbCrLf & "STANDARD (ALL)"
                                    x = x & vbCrLf & "GOLD (ALL plus advanced functions) " & vbCrLf
                                    x = x & vbCrLf & "If you have purchased a license you should activate this app from the Help, Activate menu above" & vbCrLf

                                    fnDebug(x, 5, False, True, True, False, "")

                                    MsgBox(x)
                                End If
                            ElseIf i = 0 Then
                                CloseWmsg("Unspecified error in licensing")
                            Else

                                ' Registered-customer check: both the upper-cased company name and
                                ' each non-empty AntiPCustAR entry have spaces and punctuation
                                ' stripped. A match is found when the cleaned entry occurs
                                ' anywhere inside the cleaned name. The first match sets the
                                ' edition to the return value minus 100 (for example, 105 gives 5)
                                ' and ends the trial.
                                qbCommon.ucQBCompanyName = UCase(qbCommon.QBCompanyName)
                                t = qbCommon.ucQBCompanyName

                                For j = 0 To UBound(AntiPCustAR)
                                    If AntiPCustAR(j) <> "" Then
                                        Dim s1 As String
                                        Dim s2 As String
                                        s1 = Replace(Replace(Replace(Replace(Replace(Replace(Replace(qbCommon.ucQBCompanyName, " ", ""), ",", ""), ".", ""), "\", ""), "'", ""), "#", ""), "&", "")
                                        s2 = UCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(AntiPCustAR(j), " ", ""), ",", ""), ".", ""), ".", ""), "\", ""), "'", ""), "#", ""), "&", ""))
                                        If InStr(s1, s2) > 0 Then
                                            thisPV = i - 100
                                            pvTrial = False
                                            bPVItFree = False
                                            Exit For
                                        End If
                                    End If
                                Next

                                fnDebug("SUADAP, fall thru " & i, 5, False, True, True, False, "")
                                ' A leading tilde on the first entry switches to matching the
                                ' Windows registered organization. Each entry has its first
                                ' character dropped and any tildes removed, then it is cleaned and
                                ' compared for exact equality. An empty organization never
                                ' matches, and a match sets edition index 9.
                                If Microsoft.VisualBasic.Left(AntiPCustAR(0), 1) = "~" Then
                                    fnDebug("SUADAP, ent " & i, 5, False, True, True, False, "")
                                    'check if the registered to string is before tilda
                                    t = UCase(OSCommon.RegisteredOrg)
                                    t = Replace(Replace(Replace(Replace(Replace(t, " ", ""), ",", ""), ".", ""), "\", ""), "'", "")
                                    For n = 0 To UBound(AntiPCustAR)
                                        x = Replace(UCase(Mid(AntiPCustAR(n), 2)), "~", "")
                                        x = UCase(Replace(Replace(Replace(Replace(Replace(Replace(x, " ", ""), ",", ""), ".", ""), ".", ""), "\", ""), "'", ""))
                                        If t = x _
                                                AndAlso t <> "" Then
                                            thisPV = 9

                                            pvTrial = False
                                            ' Both branches stop at the first match. The
                                            ' organization is added to the window title only when
                                            ' no QuickBooks company is open.
                                            If qbCommon.QBOpened Then
                                                Exit For ' this is it and exit loop
                                            Else
                                                Me.Text = Me.Text & " " & pvLevelsAR(thisPV) & " for " & OSCommon.RegisteredOrg
                                                Exit For ' this is it and exit loop
                                            End If
                                        End If
                                    Next
                                End If

                            End If

                            ' When no edition has been found, the user is asked whether to
                            ' continue. A No answer (result 7) ends the application through
                            ' CloseEnd. When errors are not reported, only pOutReason records the
                            ' problem.
                            If thisPV < 0 Then
                                pOutReason = "This company file / organization is not registered, continue?  " & vbCrLf & "QBO Company Name=" & qbCommon.QBCompanyName & vbCrLf & " for Windows Registered Organziation=" & OSCommon.RegisteredOrg

                                fnDebug("SUADAP, " & pOutReason, 5, False, True, True, False, "")
                                If pReportErr Then
                                    frmSplash.Close()
                                    retB = MsgBox(pOutReason, MsgBoxStyle.YesNo)
                                    If retB = 7 Then CloseEnd("")
                                    If MyComputer Then Stop
                                End If

                            End If
                        End If
                    Else
                        cmdGO.Enabled = True
                    End If
                End If
            End If

            ' The edition prompt is offered at most once per run, because AlreadyAskedEdition is
            ' set after the first ask. It is also only offered when an edition is already known.
            If pvTrial OrElse qbCommon.IsSampleCompany Then

                If Not MyTesting Then
                    If thisPV > -1 AndAlso Not AlreadyAskedEdition Then
                        retB = 0
                        x = "Running as " & pvLevelsAR(thisPV) & " Edition " & x & vbCrLf
                        x = x & vbCrLf & "Do you want to run as a different edition?"
                        retB = MsgBox(x, MsgBoxStyle.YesNo)
                        AlreadyAskedEdition = True
                        If retB = MsgBoxResult.Yes Then
                            t = pvLevelsAR(pv)
                            x = "Yes to run as LITE Edition, No to run as Gold Edition or Cancel to use PLAIN Edition " & vbCrLf
                            x = x & vbCrLf & "EDITION (Transactions supported)"
                            x = x & vbCrLf & "LITE (GENERAL JOUNRAL only)"
                            x = x & vbCrLf & "PLAIN (GENERAL JOUNRALs, INVOICEs, BILLs, DEPOSITs, CREDITs)"
                            x = x & vbCrLf & "STANDARD (ALL)"
                            x = x & vbCrLf & "GOLD (ALL plus advanced functions)"
                            x = x & vbCrLf & "DIAMOND (ALL not available as a trial)" & vbCrLf
                            x = x & vbCrLf & "If you have purchased a license for this app you should Activate it from the Help, Activate menu above" & vbCrLf
                            ' Yes, No and Cancel map to pvLevelsAR indexes 1, 7 and 2, matching
                            ' the LITE, Gold and PLAIN wording in the prompt.
                            retB = MsgBox(x, MsgBoxStyle.YesNoCancel)
                            If retB = MsgBoxResult.Yes Then
                                thisPV = 1
                            ElseIf retB = MsgBoxResult.No Then
                                thisPV = 7
                            Else
                                thisPV = 2
                            End If

                            lblMsg.Text = "Running as " & pvLevelsAR(thisPV) & " Edition "
                            lblMsg.Refresh()
                            fnDebug(lblMsg.Text, 5, False, True, True, False, "")
                        End If
                    End If

                    x = ""
                    ' The trial-limit notice appears only for a trial that has both a known
                    ' edition and a positive transaction cap.
                    If pvTrial AndAlso thisPV > -1 AndAlso pvTrialMax > 0 Then
                        x = "Trial Ends in " & iTrialDaysLeft & " days. Running as " & pvLevelsAR(thisPV) & " Edition Limited to " & pvTrialMax & " transactions "

                        x = x & vbCrLf & vbCrLf & "If you have purchased a license you should Activate this app from the Help, Activate menu above"
                    End If

                    If x <> "" Then
                        fnDebug(x, 5, False, True, True, False, "")
                        MsgBox(x)
                    End If

                End If

            End If

            ' A sample company always ends up out of trial and licensed. If no edition has been
            ' set by this point, it gets index 5.
            If qbCommon.IsSampleCompany Then
                pvTrial = False
                If thisPV < 0 Then thisPV = 5
                SetUpAndDOAntiPiracy = True
                Msg = "Sample Company, running as " & pvLevelsAR(thisPV) & " Edition"
                If Not MyTesting Then
                    MyMsgBox(Msg, MsgBoxStyle.OkOnly, "", Nothing, Nothing)
                End If
            End If

            fnDebug("Set Up AndAlso DAP " & thisPV & pvTrial, 5, False, True, True, False, "")
            SetUpAndDOAntiPiracy = True
        Catch ex As Exception
            ' The message includes the inner exception when there is one. After logging as
            ' critical, the application is always closed through CloseEnd.
            pOutReason = "SUADAP, Licensing problem Err=" & Err.Number & " " & ex.Message
            If ex.InnerException IsNot Nothing Then pOutReason = pOutReason & " " & ex.InnerException.Message

            Microsoft.VisualBasic.Right(ex.StackTrace, 10)

            If MyTesting Then Stop
            ErrLogHandling.DoErrorsNoReturn(pOutReason, "CRITICAL" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
            CloseEnd("")
        End Try

        fnDebug("SUADAP Exit " & SetUpAndDOAntiPiracy & " ndx=" & thisPV, 5, False, True, True, False, "")
    End Function

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only where it is wired up or called
    ''' elsewhere.
    ''' </summary>
    Private Sub cmdSelectAll_click()
        DoSelectAll()
    End Sub

    ''' <summary>
    ''' Passing False clears every selection instead of selecting all entries.
    ''' </summary>
    Private Sub DoSelectAll(Optional ByVal pSetTrue As Boolean = True)

        Dim i As Integer

        For i = 0 To filIIF.Items.Count - 1
            filIIF.SetSelected(i, pSetTrue)
        Next
    End Sub

    ''' <summary>
    ''' This gives outside callers the same import path as the Go button, without the grace-date
    ''' check or the control resets that DoCmdGoClick performs.
    ''' </summary>
    Function DoTheFile(Optional ByRef pOutReason As String = "") As Boolean
        ' small wrapper
        DoTheFile = PreDoIt(pOutReason)

    End Function

    Private Sub cmdGO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGO.Click
        DoCmdGoClick()
    End Sub

    Sub DoCmdGoClick()

        ' Once the grace end date has passed, only an explicit Yes lets the import go ahead. No
        ' and Cancel both return before any state is changed.
        If ProductMsgDate <> "" Then
            If ProductEndGraceDateEnd < Today Then
                retB = MsgBox(ProductMsgDate & vbCrLf & "Hit Yes to Continue otherwise will not import", MsgBoxStyle.YesNoCancel)
                If retB <> MsgBoxResult.Yes Then

                    Exit Sub

                End If
            End If
        End If

        Dim i As Integer
        Dim s As String

        ' Clearing these fields makes the import run against the current company and folder, not
        ' as part of a multi-company batch.
        MultipleQBCompanies.DoingCompanies = False
        MultipleQBCompanies.BatchCompaniesFileBol = False
        MultipleQBCompanies.DoThisRealmID = ""
        MultipleQBCompanies.DoThisQBCompanyName = ""
        MultipleQBCompanies.DoThisIIFFolder = ""
        DoingIIFFFn = ""
        ' The controls stay disabled for the whole import and are enabled again only after PreDoIt
        ' returns.
        SetCtls(False)

        ' In normal mode the file chosen by navigation is selected in the list, using a
        ' case-insensitive name match. Only the first match is selected, and any earlier
        ' selections are kept.
        If chkNormalMode.Checked = True Then

            filIIF.Refresh()
            If lblNavigateFileName.Text <> "" Then
                For i = 0 To filIIF.Items.Count - 1
                    If UCase(lblNavigateFileName.Text) = UCase(filIIF.Items(i)) Then
                        filIIF.SetSelected(i, True)
                        Exit For
                    End If
                Next i
            End If
        End If

        ' The outcome of PreDoIt is not acted on here. Its reason text comes back in s but is not
        ' displayed.
        If Not PreDoIt(s) Then L = L
        SetCtls(True)

    End Sub


End Class
