' Adds or modifies a QuickBooks vendor from the current import record, using the Intuit IPP V3
' data classes and the qbCommon wrappers. VendorAddSubIIF reads the vendor fields from the record
' and looks the vendor up, which decides between the add and modify paths and supplies the list ID
' and edit sequence. It then calls DoVendorAddModCommonIIF to build the billing address array
' BAddrAR, which both the add and the modify call take. GetCityState finds which address line
' holds the city, state and postal code. Module-level state (retB, qbCommon, Flds, BAddrAR,
' CityIn) carries prompt answers and lookup results between these steps, so the address must be
' built before the add or modify call.
Option Strict Off
Option Explicit On
Imports System.Convert
Imports DevDefined.OAuth.Framework
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.DataService
Imports Intuit.Ipp.Exception
Imports BRIRORO
Imports BRIRORO.QBAPIV3Cl
Imports BRIRORO.QBCommonCL


Partial Module aIIFImporterM
    ''' <summary>
    ''' Add or update vendor
    ''' </summary>
    ''' <param name="pNdxAR">file array to get values from</param>
    ''' <param name="pName">vendor name, blank to take it from the record</param>
    ''' <param name="pOutReason">fail reason</param>
    ''' <returns>True-added or updated, false-not</returns>
    ''' <remarks>locates the vendor and adds or updates it</remarks>
    Public Function VendorAddSubIIF(pNdxAR() As Short, Optional ByVal pName As String = "", Optional ByRef pOutReason As String = "") As Boolean
        Dim Email As String, b1099 As String
        Dim AcctNum As String
        Dim Contact1 As String
        Dim Contact2 As String
        Dim nPhone As String
        Dim nPhone2 As String
        Dim nMobile As String
        Dim nOtherPhone As String
        Dim nWorkPhone As String
        Dim nTitle As String
        Dim nFirst As String
        Dim nMid As String
        Dim nLast As String
        Dim nSuffix As String
        Dim CompName As String
        Dim Note As String, TaxId As String
        Dim Fax As String
        Dim Notepad As String
        Dim WebSite As String
        Dim TermsIn As String
        Dim VendName As String
        Dim VendRefNo As String
        Dim RetBo As Boolean
        Dim ndx As Short
        Dim cnt As Integer
        Dim SubRetID As String
        Dim CustRetry As Integer
        Dim LogMsg As String

        Const Adding As String = "Added"
        Dim Termadding As String
        Dim FailReason As String
        CustRetry = 0
        Dim s1 As String

        On Error GoTo ErrHand
        ' retB holds the answer from the shared prompt helpers, and clearing it keeps an earlier
        ' record's answer from steering this one.
        retB = 0
        pOutReason = ""
        ThisModName = "Vendor add sub iif"
        s1 = ""
        ' Opens the QuickBooks connection before any lookup or save is attempted.
        qbCommon.QBOpen(s1)

        ' Reads the vendor name from the record, using pNdxAR to map field positions to columns.
        GetIfThere(VendName, pNdxAR, pgmfNAME, Flds)
        ' VendRefNo has not been assigned yet, so it is always empty here and takes the trimmed
        ' record name before any pName override.
        If Len(VendRefNo) = 0 Then
            VendRefNo = Trim(VendName)
        End If
        ' A name passed by the caller takes precedence over the record's name for VendName.
        If Len(pName) > 0 Then VendName = pName

        ' With no name the record is skipped with a warning, and because RetBo is still False the
        ' function returns False.
        If VendName = "" Then
            pOutReason = "Vendor name is blank Record#=" & InCnt
            DoErrorsNoReturnCancel(pOutReason, "WARNING" & vbTab & CStr(InCntWorkingOn) & vbTab & vbTab & pOutReason, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
            GoTo ErrExit
        End If
        On Error GoTo ErrHand
        ' With no pName passed, the name used for lookup and saving is filled from the record
        ' field here, separately from VendName.
        If pName = "" Then GetFldSNdxIfThere(pName, pgmfNAME)

        ' Each call fills its variable from the named field of the current record.
        GetFldSNdxIfThere(nFirst, pgmfFName)
        GetFldSNdxIfThere(nLast, pgmfLName)
        GetFldSNdxIfThere(nMid, pgmFMName)
        GetFldSNdxIfThere(nTitle, pgmfSALUTATION)
        GetFldSNdxIfThere(nSuffix, pgmfSuffix)

        GetFldSNdxIfThere(CompName, pgmfCOMPANYNAME)

        GetFldSNdxIfThere(nPhone, pgmfPHONE1)
        GetFldSNdxIfThere(nPhone2, pgmfPHONE2)
        GetFldSNdxIfThere(nWorkPhone, pgmfPHONEWork)
        GetFldSNdxIfThere(nMobile, pgmFMobile)
        GetFldSNdxIfThere(Fax, pgmfFAXNUM)
        GetFldSNdxIfThere(Email, pgmfEMAIL)
        GetFldSNdxIfThere(WebSite, pgmFWebSIte)

        GetFldSNdxIfThere(Contact1, pgmfCont1)
        GetFldSNdxIfThere(Contact2, pgmfCont2)

        GetFldSNdxIfThere(Notepad, pgmfNOTEPAD)
        GetFldSNdxIfThere(TermsIn, pgmFTERMS)

        GetFldSNdxIfThere(Note, pgmfNOTE)
        GetFldSNdxIfThere(TaxId, pgmFTaxId)
        GetFldSNdxIfThere(b1099, pgmF1099)

        cnt = cnt
        ' Turns placeholder tokens in the notepad text into real CR+LF, CR, LF and tab characters,
        ' so multi-line notes keep their layout.
        Notepad = Replace(Replace(Replace(Replace(Notepad, NLc, vbCrLf), CRc, vbCr), LFc, vbLf), Tabc, vbTab)

        ' A negative index selects the add path below. The lookup is also given qbCommon.ListID
        ' and EditSequence, which the modify call later sends back.
        QBAPIV3Cl.ThisVendorNdx = QBAPIV3Cl.GetVendorNdx(pName, True, True, qbCommon.ListID, qbCommon.EditSequence, Nothing, "", "", pOutReason)

        ' Builds BAddrAR from the address columns, and it has to run before the loop because both
        ' the add and modify calls pass BAddrAR. A False result is not acted on.
        If Not DoVendorAddModCommonIIF(Nothing, "A", CommonHeaderM.sNdxAR, pName, "", Nothing, pOutReason) Then
            cnt = cnt
        End If

        ' Each pass is one save attempt. Every way out uses Exit Do: after success, after a user
        ' choice, or when the retry cap is reached.
        Do 'Add loop until sub doesnt retrn you need to ask for help

            ' With the ignore-invalid option checked, a bad email is logged and blanked. Otherwise
            ' the user chooses to re-enter it, blank it or cancel.
            If Email <> "" Then
                If Not isEmailValid(Email, pOutReason) Then
                    pOutReason = "Vendor Email address is invalid. Input correct email (" & Email & ")  Name=" & TheName & " Record#=" & InCntWorkingOn & " " & pOutReason
                    If FormMain.chkEmailIgnoreIfInvalid.Checked Then
                        WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & pOutReason, False, False, "", "", "", "", "", "", "")
                        Email = ""
                    Else
                        DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to enter new email, NO to use BLANK, Cancel to cancel import ", vbYesNoCancel, -4, False, False, True, 1, False, "")
                        If retB = vbCancel Then
                            Exit Do
                        ElseIf retB = vbYes Then
                            ' Reprompts until the entry is valid or blank. The Exit Do inside
                            ' leaves only this inner loop, not the attempt loop.
                            Do While Email <> ""
                                Email = InputBox("Enter a valid email address for " & TheName & " blank to not use an email address", , Email)
                                If Email = "" Then
                                    WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "Email address invalid using blank " & pOutReason, False, False, "", "", "", "", "", "", "")
                                Else
                                    If isEmailValid(Email, pOutReason) Then Exit Do
                                End If
                            Loop
                        Else
                            WriteLog("INFO" & vbTab & InCntWorkingOn & vbTab & TheName & vbTab & "Email address invalid using blank ", False, False, "", "", "", "", "", "", "")
                            Email = ""
                        End If
                    End If

                End If
            End If
            ' Termadding holds the action word written to the log, "Added" for a new vendor or
            ' "Changed" for a modified one.
            Termadding = Adding
            If QBAPIV3Cl.ThisVendorNdx < 0 Then
                RetBo = qbCommon.aQBCom.VendorAddSub(pName, nLast, nFirst, nMid, nTitle, nSuffix, "", CompName, Nothing, Nothing,
                         nPhone, nPhone2, nMobile, nOtherPhone, Fax, BAddrAR,
                         Email, WebSite, Nothing, Contact1, Contact2, Nothing, Nothing,
                         Notepad, False, Nothing, Nothing, TermsIn, AcctNum, Nothing,
                         TaxId, Note, "", Date.MinValue, b1099, "", "",
                         qbCommon.VendorRet, "", "", Nothing, "", "", "", Nothing, False, pOutReason)
            Else
                ' With the don't-modify option set, an existing vendor is left as it is and the
                ' function returns False with an explanation.
                If FormMain.chkDONTModListIfThere.Checked Then
                    pOutReason = "Vendor does exist but not settings is not to modify " & pName
                    Exit Do
                End If
                Termadding = "Changed"

                ' ListID identifies the vendor and EditSequence its version. A stale EditSequence
                ' is what the re-query below refreshes before a retry.
                RetBo = qbCommon.aQBCom.VendorModSub(qbCommon.ListID, qbCommon.EditSequence, pName, nLast, nFirst, nMid, nTitle, nSuffix, "", CompName, Nothing, Nothing,
                                            nPhone, nPhone2, nMobile, nOtherPhone, Fax, BAddrAR,
                                            Email, WebSite, Nothing, Contact1, Contact2, Nothing, Nothing,
                                            Notepad, False, Nothing, Nothing, TermsIn, AcctNum, Nothing,
                                            TaxId, Note, "", Date.MinValue, b1099, "", "",
                                            qbCommon.VendorRet, "", FailReason, Nothing,
                                            "", "", "", Nothing, False, pOutReason)
            End If

            If RetBo Then
                ' VendorRet is filled by the add or modify call, and its Id is written to the log.
                SubRetID = qbCommon.VendorRet.Id
                LogMsg = "INFO" & vbTab & InCntWorkingOn & vbTab & pName & vbTab & "Terms" & pName & " " & Termadding & " via ref=" & TheRefNo & " Rec#=" & InCntWorkingOn
                DoWriteLog(pName, "", "", "", "Vendor", SubRetID, qbCommon.VendorRet, Termadding, "", "")
                Exit Do
            Else
                ' CustRetry counts failed attempts. With the cap of 5 below, the fifth failure
                ' (CustRetry = 5) ends the loop, so at most five attempts are made.
                CustRetry = CustRetry + 1
                pOutReason = "Failed to add/modify Vendor (" & VendName & ") " & pOutReason

                ' A sync-conflict message skips the prompt and sets retB to vbYes, so the
                ' vendor is queried again and retried without asking the user.
                If Not pOutReason.Contains("were working on this at the same time") Then
                    DoErrorsNoReturnStdCancel(pOutReason, "ERROR", vbCrLf & vbCrLf & "Retry? Hit Yes to RETRY, No to SKIP, Cancel to abort import" & vbCrLf, vbYesNoCancel, -5, False, False, True, 1, True, "")
                Else
                    fnDebug(pOutReason, 5, False, True, True, False, "")
                    retB = vbYes
                End If


                If retB = vbYes Then
                    If CustRetry < 5 Then
                        ' Re-queries the vendor so the next attempt carries the current
                        ' EditSequence. If the query fails, the user is prompted and the loop
                        ' ends.
                        If Not qbCommon.aQBCom.VendorQuerySub(pName, "", qbCommon.ListID, 1, Nothing, Nothing, True, 100, "", "", "", "", Nothing, "", qbCommon.EditSequence, False, True, "", "", Nothing, FailReason) Then 'failed
                            pOutReason = "Failed to query vendor to get new Sync Token " & vbNewLine & vbNewLine & pOutReason & vbNewLine & vbNewLine &
                                         FailReason
                            DoErrorsNoReturnStdCancel(pOutReason, "ERROR", "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNoCancel, 7, False, False, True, 1, True, "")
                            Exit Do

                        End If
                        ' Keeps the cached sync token for this vendor in step with the refreshed
                        ' EditSequence.
                        QBAPIV3Cl.VendorSyncTokenAR(QBAPIV3Cl.ThisVendorNdx) = qbCommon.EditSequence
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            End If
        Loop
' Common exit for success, skips and handled errors. It logs the outcome and decrements ndx.
ErrExit:
        fnDebug("Vendor Add Sub IIF Exit " & RetBo & " " & pOutReason & " level=" & CStr(ndx), 5, False, True, True, False, "")
        ndx = ndx - 1
        Return RetBo
ErrHand:
        Ern = Err.Number
        Erd = Err.Description
        Msg = "Vendor Add Sub IIF err=" & Ern & " " & Erd
        fnDebug(Msg, 5, False, True, True, False, "")
        ' A COM error with this exact number is only logged, and execution continues at the next
        ' statement.
        If Ern = -2147220725 Then
            Resume Next
        End If
        ' In testing mode, Stop breaks into the debugger and Resume re-runs the failing statement.
        If MyTesting Then
            Stop
            Resume
        End If
        ' Otherwise the error text is returned in pOutReason and the user is prompted. The
        ' function then returns RetBo as last set.
        pOutReason = Msg
        ndx = -3
        DoErrorsNoReturnCancel(Msg, "ERROR" & vbTab & Msg, "YES to continue, NO to terminate, Cancel to cancel operation", vbYesNo, 7, False, False, True, True)
        Resume ErrExit

    End Function

    ''' <summary>
    ''' This is init and will control the insertion of the flds
    ''' </summary>
    ''' <param name="pObj">The object the data goes in</param>
    ''' <param name="pType">Type A to add M to modify</param>
    ''' <param name="pNdxAR">Array points to data if -1 for an item it was not in sheet</param>
    ''' <param name="pName">The vendor name</param>
    ''' <param name="pParent">The Parent name</param>
    ''' <param name="pTrnsFlds">sometimes we send in a array to be used instead</param>
    ''' <param name="pOutReason">fail reason</param>
    Public Function DoVendorAddModCommonIIF(pObj As Vendor, pType As String, ByRef pNdxAR() As Short, Optional ByRef pName As String = "", Optional ByRef pParent As String = "", Optional ByRef pTrnsFlds() As String = Nothing, Optional ByRef pOutReason As String = "") As Boolean
        Dim AryFlds() As String
        Dim AryNdx() As Short
        Dim i1 As Integer
        Dim s As String
        Dim s1 As String
        Dim RetBo As Boolean

        On Error GoTo ErrHand
        retB = 0
        pOutReason = ""
        ' Works on copies of the header index array and the field array so the shared originals
        ' are not changed here.
        AryNdx = CommonHeaderM.sNdxAR.Clone()
        AryFlds = CommonM.VB6CopyArray(Flds)

        On Error Resume Next
        If Not IsNothing(pTrnsFlds) Then
            'for Split Auto Entries
            i1 = i1
            If pTrnsFlds Is Nothing Then
            Else
                Ern = Err.Number
                Erd = Err.Description
                On Error GoTo ErrHand
                If Ern = 0 Then
                Else
                End If
            End If
        End If
        ' An index array from the caller replaces the header copy.
        If Not IsNothing(pNdxAR) Then AryNdx = CommonM.VB6CopyArray(pNdxAR)

        Dim IsMod As Boolean = False
        ' Any pType beginning with "M" or "m" selects modify mode, which is passed to the address
        ' builder as IsMod.
        If pType.ToUpper.StartsWith("M") Then IsMod = True
        GetFldSNdxIfThere(s1, pgmfNAME)
        s1 = Replace(Replace(s1, " :", ":"), ": ", ":")
        GetFldSNdxIfThere(s1, pgmfCOMPANYNAME)
        GetIfThere(s, CommonHeaderM.sNdxAR, pgmF1099, Flds)
        s1 = CStr(False)
        ' s1 becomes "True" only when the 1099 field is exactly "Y", so "y" or "Yes" leave it
        ' "False".
        If Len(s) > 0 Then
            If s = "Y" Then s1 = CStr(True)
        End If
        'City stuff
        qbCommon.City = ""
        qbCommon.State = ""
        qbCommon.PostalCode = ""
        CityIn = 0
        If GetCityState(Flds, pNdxAR, pgmfADDR5) Then
            CityIn = pgmfADDR5
        ElseIf GetCityState(Flds, pNdxAR, pgmfADDR4) Then
            CityIn = pgmfADDR4
        ElseIf GetCityState(Flds, pNdxAR, pgmfADDR3) Then
            CityIn = pgmfADDR3
        ElseIf GetCityState(Flds, pNdxAR, pgmfADDR2) Then
            CityIn = pgmfADDR2
        End If
        i1 = i1
        SetAddressFromCityInCreateAddrArray(Nothing, "T", "B", BAddrAR, pgmfADDR5, pgmfADDR4, pgmfADDR3, pgmfADDR2, pgmfADDR1, Flds, pNdxAR, IsMod, pOutReason)

        ' Reaching this point returns True, even if the address builder left a message in
        ' pOutReason.
        RetBo = True
ErrExit:
        fnDebug("Do Vendor Add Mod Common IIF Exit " & RetBo & " " & pOutReason, 5, False, True, True, False, "")
        Return RetBo
ErrHand:
        Ern = Err.Number 'already inside of an error 
        Erd = Err.Description
        Msg = "Do Vendor Add Mod Commong IIF Err=" & Ern & " " & Erd
        If MyTesting Then
            Stop
            Resume
        End If
        ' VB error 438 (object does not support the property or method) is logged and skipped, and
        ' execution continues at the next statement.
        If Ern = 438 Then
            fnDebug(Msg, 5, False, True, True, False, "")
            Resume Next
        End If

        ' Other errors raise a CRITICAL prompt. RetBo is still False unless the error came after
        ' it was set.
        pOutReason = Msg
        DoErrorsNoReturnStd(Msg, "CRITICAL", "YES to continue, NO to terminate", vbYesNo, 7, False, False, True, 1, True, "")
        Resume ErrExit
    End Function

    Public Function GetCityState(ByRef pFlds() As String, ByRef pNdAR() As Short, ByRef pX As Short, Optional ByRef pOutReason As String = "") As Boolean
        ' A negative index means the column is not in the sheet, so False is returned without
        ' reading any field. Otherwise GetCityStateC parses the field's text.
        If pNdAR(pX) < 0 Then Return False
        Return GetCityStateC(pFlds(pNdAR(pX)), pOutReason)
    End Function


End Module
