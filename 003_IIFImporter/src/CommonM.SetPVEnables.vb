' Applies product-level, testing and internal-use gating to the controls of a form and, for the
' main form, to its menu items. The form name picks a stored control list in CtlCollectionAR. Each
' control's tag, tooltip and the tag text after a backslash are joined into one marker string. An
' edition or version word in parentheses is mapped to its index in pvLevelsAR and compared with
' thisPV to disable and clear controls above the current level. Testing and internal markers, a
' braced DESKTOP tag and the MyTesting and DoingQBOE flags then show, hide, enable or disable the
' control. CtlCollectionAR and pvLevelsAR must be filled before the call, and the control loop
' works through the shared CTL, CHK and OPT variables.
Imports VB = Microsoft.VisualBasic

Partial Module CommonM
#Region "Declarations"

    'for PVs
#End Region

    ''' <summary>
    ''' Returns True after every control and menu item has been visited. Returns False when the form
    ''' has no entry in the collection or its index is past the array end. An error that ends in the
    ''' error handler also leaves the function's default of False.
    ''' </summary>
    Public Function SetPVEnables(ByRef pForm As Form, pToolTip As System.Windows.Forms.ToolTip, Optional ByRef pTesting As String = "for testing", Optional ByRef pSetOff As Boolean = True, Optional ByRef pVisibleTesting As Boolean = False, Optional ByRef pVisibleInternal As Boolean = False, Optional ByRef pInternal As String = "internal use") As Boolean
        'called with the form as a parameter
        'loops thru the controls
        'incoming pForm

        Dim n As Int16
        Dim nn As Int16
        Dim i As Int16
        Dim j As Int16
        Dim k As Int16
        Dim y As String
        Dim ToolT As String
        Dim FullToolTip As String
        Dim cName As String
        Dim VerEd As Object
        Dim rsStr As String
        Dim VerEdBit As String
        Dim VerEdTagU As Object
        Dim NowLevel As Int16
        Dim OurTag As String
        Dim SCCn As Short
        Dim QVerEditionScope As String

        ' Any error outside the tag-reading block jumps to ErrorHandler, which records the error
        ' in Ern, Erd and Msg.
        On Error GoTo ErrorHandler
        fnDebug("Set PV Enables " & pForm.Name & ", thisPV=" & CStr(thisPV), 5, False, True, True, False, "")
        WhereAT = "SetPVE,  Entry "
        ' A result of 0 means the form name was not found, so real entries are 1-based and are
        ' turned into zero-based indexes as SCCn - 1 below.
        SCCn = GetARCollNdxFromFormName(pForm.Name, "")

        If SCCn = 0 Then
            Msg = "Set PV Enables Cannot find name in collection " & pForm.Name
            fnDebug(Msg, 5, False, True, True, False, "")
            retB = 0
            Return False
        End If
        ' With three stored lists (UBound 2), an SCCn of 4 gives 3 > 2 and is rejected before the
        ' array is indexed.
        If (SCCn - 1) > UBound(CtlCollectionAR) Then
            Msg = "Set PV Enables Cannot Index > collection count " & pForm.Name
            fnDebug(Msg, 5, False, True, True, False, "")
            retB = 0
            Return False
        End If

        ' Only controls stored for this form are visited, so controls added to the form later are
        ' not gated.
        For Each CTL In CtlCollectionAR(SCCn - 1)

            ' Per-control state is reset here so nothing from the previous control carries over.
            ' NowLevel -2 means that no level was matched.
            y = ""
            cName = ""
            Dim foundTag As Boolean
            foundTag = True
            Dim ctlVisible As Boolean
            Dim ctlTag As String
            Dim Qannotation As String
            Dim u As String
            QVerEditionScope = ""
            ctlTag = ""
            OurTag = ""
            ctlVisible = True
            VerEd = ""
            NowLevel = -2
            VerEdTagU = ""

            '************************* D A N G E R   W i l l   R o b i n s on the controls loop
            On Error Resume Next

            ' The On Error Resume Next just above covers the reads of Tag, Name, Visible and the
            ' tooltip, so a failing read is skipped and the value reset above is kept.
            y = ""

            u = VB.UCase(CTL.Tag)
            ' Text after the first backslash in the upper-cased tag is trimmed and appended again
            ' at the end of the marker string.
            n = InStr(u, "\")
            If n > 0 Then
                y = Trim(Mid$(u, n + 1))
            End If

            ToolT = ""    'get the combo tooltip stored in the CT field - concatenate it to the end of X
            If Not pToolTip Is Nothing Then ToolT = pToolTip.GetToolTip(CTL).ToString

            ' Tag "abc\ Desktop" with tooltip "Pro (PRO EDITION)" gives "ABC\ DESKTOPPro (PRO
            ' EDITION)DESKTOP". The tag part is upper-cased and the tooltip part is not, and a "("
            ' in the tag is found before one in the tooltip.
            FullToolTip = u & ToolT & y
            y = FullToolTip

            Qannotation = y

            cName = CTL.Name
            ctlTag = CTL.Tag
            ctlVisible = CTL.Visible

            ' Normal error handling is restored so that failures in the parsing and level code
            ' reach ErrorHandler.
            On Error GoTo ErrorHandler   '*** D A N G E R   W i l l   R o b i n s on the controls loop  ******************************************
            'recheck the VERSION  stuff again here because we are storing it in the ctl.tag
            If cName = "ssTab1" Then
                n = n
            End If
            ' Skipped controls still go to ILP, so the testing and internal markers below apply to
            ' them too.
            If Len(y) = 0 Then
                GoTo ILP
            End If
            If cName = "opts" Then GoTo ILP
            If cName = "chks" Then GoTo ILP
            If cName = "dtps" Then GoTo ILP
            If cName = "cmds" Then GoTo ILP
            If cName = "cbos" Then GoTo ILP
            If cName = "lbls" Then GoTo ILP
            If cName = "updowns" Then GoTo ILP

            If cName = "chkAddItem" Then
                n = n
            End If

            WhereAT = "SetPVE,  aaaaaaaa "
            ' For "(PRO EDITION)", n=1 and i becomes 6. No space follows, so j is the ")" at 13,
            ' and Mid(y,6,7) gives "EDITION". VerEd is then Mid(y,2,4) trimmed to "PRO". Any word
            ' other than EDITION or VERSION skips the level check.
            n = InStr(y, "(") : If n > 0 Then 'edition is identified inside ( )
                i = InStr(n + 1, y, " ")
                If i = 0 Then GoTo ILP
                i = i + 1
                j = InStr(i, y, " ") : If j = 0 Then
                    j = InStr(i, y, ")")
                End If
                VerEdBit = VB.UCase(Trim(Mid(y, i, j - i)))
                If VerEdBit <> "EDITION" Then
                    If VerEdBit <> "VERSION" Then GoTo ILP
                End If
                n = n
                VerEd = Trim(Mid(y, n + 1, i - n - 1))
            Else
                ' The braced form is only parsed when the string has no "(". For "{DESKTOP}" there
                ' is no space, so k=Len(y)=9 lands on the closing brace, and Mid(y,2,7) gives
                ' "DESKTOP".
                n = InStr(y, "{") : If n > 0 Then '  11/27/2013  has the pv coded in the ctl.text field... identified inside {}
                    k = InStr(n + 1, y, " ")
                    If k = 0 Then k = Len(y)
                    VerEdTagU = VB.UCase(Trim(Mid(y, n + 1, k - n - 1)))
                End If
            End If

            If Len(y) = 0 Then GoTo ILP

            OurTag = VB.UCase(VerEd)

            'compare the toolTip value with the global Selected pv value

            nn = UBound(pvLevelsAR)
            ' The lookup compares case-insensitively and keeps the first matching index. Empty
            ' entries are skipped, and an edition equal to pvLevelsAR(1) is never matched, so it
            ' stays at -2.
            For n = 0 To nn
                QVerEditionScope = VB.UCase(pvLevelsAR(n))
                If Len(QVerEditionScope) > 0 Then
                    If Len(y) > 0 Then
                        If Len(VerEd) > 0 Then
                            If VB.UCase(VerEd) <> VB.UCase(pvLevelsAR(1)) Then
                                If QVerEditionScope = OurTag Then
                                    NowLevel = n : Exit For : End If
                            End If
                        End If
                    End If
                End If
            Next
            WhereAT = "SetPVE,  bbbbbbbbb "
            ' With thisPV 1 and a match at index 3, the control is disabled. A checkbox is
            ' unchecked only when pSetOff is set, while a radio button is always unchecked. The -1
            ' check stops an unmatched -2 from counting even if thisPV is negative.
            If NowLevel > thisPV Then
                If NowLevel > -1 Then
                    CTL.Enabled = False
                    If TypeOf CTL Is System.Windows.Forms.CheckBox Then
                        CHK = CTL  'use this instead of ctl because we dont store the values in the quainte, we only store them ni ctl.tag
                        If pSetOff Then
                            CHK.Checked = False
                        End If
                    ElseIf TypeOf CTL Is System.Windows.Forms.RadioButton Then
                        OPT = CTL
                        OPT.Checked = False
                    End If
                End If
            End If
' The marker checks run after the level gate, so in testing mode a control marked for testing or
' internal use is enabled again even if its level disabled it.
ILP:
            If Len(pTesting) > 0 Then
                'NEXT thing we need to do, is see it this is a testing thing marked in the control Text.
                If InStr(VB.UCase(y), VB.UCase(pTesting)) > 0 Then
                    If MyTesting Then
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        CTL.Enabled = False
                        CTL.Visible = pVisibleTesting
                    End If
                End If
            End If
            ' The internal marker follows the same rule as the testing marker, with its own
            ' visibility flag for non-testing mode.
            If Len(pInternal) > 0 Then
                'NEXT thing we need to do, is see it this is a testing thing marked in the control Text.
                If InStr(VB.UCase(y), VB.UCase(pInternal)) > 0 Then
                    If MyTesting Then
                        CTL.Enabled = True
                        CTL.Visible = True
                    Else
                        CTL.Enabled = False
                        CTL.Visible = pVisibleInternal
                    End If
                End If
            End If
            'NOW DESCIDE  HOW TO HANDLE THIS
            If Len(VerEdTagU) > 0 Then
                ' When DoingQBOE is set and MyTesting is not, a DESKTOP-tagged control is disabled
                ' and cleared, whatever the level and marker checks decided.
                If VerEdTagU = "DESKTOP" Then
                    If DoingQBOE Then
                        If Not MyTesting Then
                            CTL.Enabled = False
                            If TypeOf CTL Is System.Windows.Forms.RadioButton Then
                                OPT = CTL : OPT.Checked = False
                            ElseIf TypeOf CTL Is System.Windows.Forms.CheckBox Then
                                CHK = CTL : CHK.Checked = False
                            End If
                            ' Continue For moves on to the next control once a desktop-only
                            ' control is switched off while working online.
                            Continue For
                        End If
                    End If
                End If
            End If
        Next
        Dim MyMenu As Object = Nothing
        Dim drpitem As Object = Nothing
        ' Menu gating only runs for the main form, and uses the tooltips of MainMenu1 items
        ' instead of the stored control list.
        If pForm.Name = FormMain.Name Then
            If Not FormMain.MainMenu1 Is Nothing Then
                For Each MyMenu In FormMain.MainMenu1.Items
                    cName = MyMenu.Name
                    If Not MyMenu.ToolTipText Is Nothing Then
                        rsStr = LCase(MyMenu.ToolTipText)

                        ' LCase on both sides makes the marker match case-insensitive. A marked
                        ' top-level item is shown only in testing mode.
                        If (Len(pTesting) > 0 AndAlso InStr(rsStr, LCase(pTesting)) > 0) OrElse (Len(pInternal) > 0 AndAlso InStr(rsStr, LCase(pInternal)) > 0) Then
                            MyMenu.Visible = MyTesting : End If
                    End If

                    If Not MyMenu.DropDownItems Is Nothing Then
                        'we must visit each of these controls, too
                        For Each drpitem In MyMenu.DropDownItems
                            ToolT = drpitem.Name
                            rsStr = LCase(drpitem.ToolTipText)
                            ' The drop-down items get the same marker rule as the top-level items,
                            ' and then the same parentheses and brace parsing as controls.
                            If (Len(pTesting) > 0 AndAlso InStr(rsStr, LCase(pTesting)) > 0) OrElse (Len(pInternal) > 0 AndAlso InStr(rsStr, LCase(pInternal)) > 0) Then
                                drpitem.Visible = MyTesting : End If
                            If Not drpitem.ToolTipText Is Nothing Then
                                n = n
                                y = drpitem.ToolTipText.ToString
                                VerEd = ""
                                NowLevel = -2

                                n = InStr(y, "(") : If n > 0 Then 'edition is identified inside ( )
                                    i = InStr(n + 1, y, " ")
                                    If i = 0 Then GoTo GetNextDropdownItem
                                    i = i + 1
                                    j = InStr(i, y, " ") : If j = 0 Then
                                        j = InStr(i, y, ")")
                                    End If
                                    VerEdBit = VB.UCase(Trim(Mid(y, i, j - i)))
                                    If VerEdBit <> "EDITION" Then
                                        If VerEdBit <> "VERSION" Then GoTo GetNextDropdownItem
                                    End If
                                    n = n
                                    VerEd = Trim(Mid(y, n + 1, i - n - 1))
                                Else
                                    n = InStr(y, "{") : If n > 0 Then '  11/27/2013  has the pv coded in the ctl.text field... identified inside {}
                                        k = InStr(n + 1, y, " ")
                                        If k = 0 Then k = Len(y)
                                        VerEdTagU = VB.UCase(Trim(Mid(y, n + 1, k - n - 1)))
                                    End If
                                End If

                                If y = "" Then GoTo GetNextDropdownItem
                                k = 0
                                ' Array.IndexOf needs an exact, case-sensitive match. When it
                                ' fails, the scan starts at 0, and the case-insensitive loop below
                                ' can still find the level.
                                k = Array.IndexOf(pvLevelsAR, VerEd)
                                If k < 0 Then k = 0
                                OurTag = VB.UCase(VerEd)
                                For n = k To UBound(pvLevelsAR)
                                    QVerEditionScope = VB.UCase(pvLevelsAR(n))
                                    If Len(QVerEditionScope) > 0 Then
                                        If Len(y) > 0 Then
                                            If Len(VerEd) > 0 Then
                                                If VB.UCase(VerEd) <> VB.UCase(pvLevelsAR(1)) Then
                                                    If QVerEditionScope = OurTag Then
                                                        NowLevel = n : Exit For
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                Next
                                WhereAT = "SetPVE,  bbbbbbbbb "
                                ' A drop-down item above the current level is only hidden. It is
                                ' not disabled, and nothing is unchecked.
                                If NowLevel > thisPV Then
                                    If NowLevel > -1 Then
                                        drpitem.visible = False
                                    End If
                                End If
GetNextDropdownItem:
                                n = n
                            End If
                        Next
                    Else
                        n = n
                    End If
                Next
            End If


        End If
        ' The explicit Return True keeps the normal path from falling through into ErrorHandler.
        fnDebug("Set PV Enables Exit " & pForm.Name & ", thisPV=" & CStr(thisPV), 5, False, True, True, False, "")
        Return True
ErrorHandler:
        'self debug code
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Set PV Enables Err=" & Ern & " " + Erd
        If (MyTesting = True) Then
            Debugger.Break()
            ' In testing mode, execution stops in the debugger and Resume runs the failing
            ' statement again.
            Resume
        End If
        ' Outside testing, the error goes to the shared error handler. The function then ends and
        ' returns its default of False.
        ErrLogHandling.DoErrorsNoReturn(Msg, "INFO" & vbTab & Msg, "YES to continue, NO to terminate", MsgBoxStyle.YesNo, 7, False, False, True, True)
    End Function

End Module
